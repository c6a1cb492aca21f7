Imports ERP_Common

''' <summary>
''' Shows one bank account's ledger. SHOW_INFO_ turns the typed account number into BN_Account_ID_.
''' Fill_Grid loads that account's transactions into dt_, which then feeds the grid, the report copy
''' built by SetFastReportDataTable and the two calculation buttons. DeleteRecord removes the
''' selected transactions inside one SQL transaction and then reloads everything through SHOW_INFO_.
''' </summary>
Public Class BN_FrmReportAccountTransaction
    '===================================
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the rows currently bound to GridEX1. The day and loan calculations write into this
    ''' table directly, and SetFastReportDataTable copies it for printing, so the grid and the
    ''' report always share one source.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Account key found by SHOW_INFO_. It is -1 until a lookup runs, and it is overwritten on
    ''' every lookup, even when the account is not found.
    ''' </summary>
    Dim BN_Account_ID_ As Long = -1
    ''' <summary>
    ''' Set by the calling form before the form is shown. FormLoadEvents copies it into
    ''' txtAccountNo, and that change runs the lookup at once.
    ''' </summary>
    Public AccountNo_From_Other_Forms_ As String = ""
    '===================================
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' When True, the form opens maximized. FormLoadEvents reads this once, so it must be set
    ''' before the form loads.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    '==============================================================
    Private WhereCondition_ As String
    ''' <summary>
    ''' SQL fragment passed as the last argument of Select_All. FormLoadEvents sets it to an
    ''' always-false condition for the first fill and to an always-true one afterwards. A caller
    ''' that sets it before Load has its value overwritten there.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    '==============================================================
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' SaveSettings has an empty body, so closing the form stores nothing.
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' KeyPreview is True in the designer, so this handler sees Escape even while a child control
    ''' has focus, and it closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Insert, Keys.F2
            Case Keys.F3

        End Select
    End Sub
    '==============================================================
#Region "GridEX1"
    ''' <summary>
    ''' Home and End jump to the first and last grid rows. The RowCount guard stops the move calls
    ''' on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub
#End Region
    '==============================================================
#Region "GridToolbar events"
    ''' <summary>
    ''' Toolbar delete goes straight to DeleteRecord, which does its own selection, permission and
    ''' confirmation checks.
    ''' </summary>
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
    End Sub


#End Region
    '==============================================================
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
    End Sub
    ''' <summary>
    ''' Resets all four date controls to disabled first, so unchecking needs no separate branch.
    ''' When checked, it re-enables them and puts focus on the start date. The checkbox state also
    ''' decides the search mode used in Fill_Grid.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        If chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        End If
    End Sub
    '==============================================================
    Private Sub txtAccountNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccountNo.TextChanged
        ' Fires on every change to the text, including each keystroke and programmatic
        ' assignments. Each firing repeats the whole account lookup and grid reload.
        SHOW_INFO_()
    End Sub
    '==============================================================
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SHOW_INFO_()
    End Sub
    '==============================================================
    Private Sub btnSelectAccountNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAccountNo.Click
        Try
            Dim _Form As New BN_FrmReturnAccountOwner
            With _Form
                .ShowDialog()
                If .IsSelected = True Then
                    txtAccountNo.Text = .ReturnAccountNo
                End If
                .Dispose()
            End With
        Catch ex As Exception
        End Try
    End Sub
    '==============================================================
    Private Sub btnCalcRemainedDays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcRemainedDays.Click
        ' Writes into each row's RemainedPrice_Days how many days that row's balance stood,
        ' counting to the next row's date. The last row counts to the server date. The inner Catch
        ' swallows any error, and the outer Finally always hides the progress bar.
        Try
            Try
                GridEX1.CurrentTable.Columns("RemainedPrice_Days").Visible = True
                ' Highest row index, not the row count. The loop and the next-row test below both
                ' depend on this.
                Dim _Count As Integer = dt_.Rows.Count - 1
                With ProgressBarItem1
                    .Maximum = _Count
                    .Value = 0
                    .Visible = True
                End With
                For i = 0 To _Count
                    Dim _FDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(i).Item("FDate"), "")
                    ' Defaults to today's server date, so the last row measures its balance up to
                    ' now.
                    Dim _FDate_Next As String = PublicVariables.FDate_Server
                    ' True for every row except the last, which keeps the read of row i + 1 inside
                    ' the table.
                    If _Count >= i + 1 Then
                        _FDate_Next = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(i + 1).Item("FDate"), "")
                    End If
                    Dim _EnDate As Date = WelmeviaLibrary.FarsiDate.En_Date(_FDate)
                    Dim _EnDate_Next As Date = WelmeviaLibrary.FarsiDate.En_Date(_FDate_Next)
                    '========================
                    Dim RemainedPrice_Days_ As Integer = DateDiff(DateInterval.Day, _EnDate, _EnDate_Next)
                    '========================
                    dt_.Rows(i).BeginEdit()
                    dt_.Rows(i).Item("RemainedPrice_Days") = RemainedPrice_Days_
                    dt_.Rows(i).EndEdit()
                    ProgressBarItem1.Value += 1
                    ' Lets the form repaint and the progress bar advance while the loop runs on
                    ' the UI thread.
                    My.Application.DoEvents()
                Next
                '''''''''''''''
                dt_.AcceptChanges()
                ' The report copy is rebuilt so that printing and charts include the new column
                ' values.
                SetFastReportDataTable()
            Catch ex As Exception
            End Try
        Finally
            ProgressBarItem1.Visible = False
        End Try
    End Sub
    '==============================================================
    Private Sub btnCalcAllocatedLoan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcAllocatedLoan.Click
        Try
            Try
                GridEX1.CurrentTable.Columns("RemainedPrice_Days").Visible = True
                GridEX1.CurrentTable.Columns("AllocatedLoan").Visible = True
                GridEX1.CurrentTable.Columns("Coefficient").Visible = True
                Dim _Count As Integer = dt_.Rows.Count - 1
                With ProgressBarItem1
                    .Maximum = _Count
                    .Value = 0
                    .Visible = True
                End With
                For i = 0 To _Count
                    Dim _FDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(i).Item("FDate"), "")
                    Dim _FDate_Next As String = PublicVariables.FDate_Server
                    If _Count >= i + 1 Then
                        _FDate_Next = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(i + 1).Item("FDate"), "")
                    End If
                    Dim _EnDate As Date = WelmeviaLibrary.FarsiDate.En_Date(_FDate)
                    Dim _EnDate_Next As Date = WelmeviaLibrary.FarsiDate.En_Date(_FDate_Next)
                    '=======================================
                    Dim RemainedPrice_Days_ As Integer = DateDiff(DateInterval.Day, _EnDate, _EnDate_Next)
                    '=======================================
                    Dim AllocatedLoan_ As Decimal = 0
                    ' Balance after this row's transaction, falling back to 0 when the cell is not
                    ' numeric.
                    Dim RemainedPrice_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(i).Item("RemainedPrice"), 0)
                    '======================================= AllocatedLoan
                    Dim _RemainedPrice_Days As Integer = RemainedPrice_Days_
                    ' The day count is capped only for the product below. The uncapped value is
                    ' still stored in the row and passed to Get_Coefficient.
                    If _RemainedPrice_Days > 180 Then
                        _RemainedPrice_Days = 180
                    End If
                    Dim _RemainedPrice As Decimal = RemainedPrice_
                    ' Example: a balance of 150,000,000 held for 200 days gives 120,000,000 × 180
                    ' = 21,600,000,000. With a coefficient of 100, the allocated loan is
                    ' 216,000,000.
                    If _RemainedPrice > 120000000 Then
                        _RemainedPrice = 120000000
                    End If
                    Dim Total As Decimal = _RemainedPrice * _RemainedPrice_Days
                    '======================================= Coefficient
                    Dim BN_AccountBalanceCoefficient_ As New ERP_DatabaseLayer.Banking.BN_AccountBalanceCoefficient
                    ' The lookup receives the uncapped balance and day count, so the coefficient
                    ' can vary beyond the limits applied to Total.
                    Dim Coefficient_Value As Integer = BN_AccountBalanceCoefficient_.Get_Coefficient(RemainedPrice_, RemainedPrice_Days_)
                    '=======================================
                    If Total > 0 Then
                        AllocatedLoan_ = Total / Coefficient_Value
                    End If
                    '=======================================
                    dt_.Rows(i).BeginEdit()
                    dt_.Rows(i).Item("RemainedPrice_Days") = RemainedPrice_Days_
                    dt_.Rows(i).Item("Coefficient") = Coefficient_Value
                    dt_.Rows(i).Item("AllocatedLoan") = AllocatedLoan_
                    dt_.Rows(i).EndEdit()
                    ProgressBarItem1.Value += 1
                    My.Application.DoEvents()
                Next
                '''''''''''''''
                dt_.AcceptChanges()
                SetFastReportDataTable()
            Catch ex As Exception
            End Try
        Finally
            ProgressBarItem1.Visible = False
        End Try
    End Sub
    '==============================================================
    Private Sub btnSitvasion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSitvasion.Click
        ' These three guards make sure a real data row is current before its RowID is read.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        '==============================================================
        Dim _Form As New BN_FrmReportAccountTransactionSitvasion
        With _Form
            .IsShowMaximized = False
            ' Passes the current transaction's RowID, or -1 if the cell cannot be read as a
            ' number, and opens the dialog modally.
            .BN_AccountTransaction_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .ShowDialog()
            .Dispose()
        End With
    End Sub
    '==============================================================
    Private Sub FormLoadEvents()
        '==================================
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            ' Adding the user's RowID to the form name gives each user a separate toolbar key,
            ' while the report key stays per form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        '==================================
        WhereCondition_ = "and (0=1)"
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        UcFarsiDate1.Value = PublicVariables.FDate_Server
        ' Both date boxes default to today's server date, so turning on the date filter first
        ' shows only today's transactions.
        UcFarsiDate2.Value = PublicVariables.FDate_Server
        Fill_Grid()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        WhereCondition_ = "and (1=1)"
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        txtAccountNo.Text = AccountNo_From_Other_Forms_
        '''''''''''''''''''''''''''''''''
        UcGridToolBar1.UserControl_Load()
        ' SetUserAccess has an empty body, so no toolbar items are restricted here.
        SetUserAccess()
        '''''''''''''''''''''''''''''''''''
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Reloads dt_ for BN_Account_ID_ using the current filter. It also hides the three calculated
    ''' columns, because a fresh table carries no computed values. The report table is rebuilt, and
    ''' the grid tries to return to the row that was current before the reload.
    ''' </summary>
    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, while the old current row still exists.
        Set_current_RowID()
        '==================================
        Dim BN_AccountTransaction_ As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
        GridEX1.CurrentTable.Columns("RemainedPrice_Days").Visible = False
        GridEX1.CurrentTable.Columns("AllocatedLoan").Visible = False
        GridEX1.CurrentTable.Columns("Coefficient").Visible = False
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim _SearchDocs As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.DocNoRange
        If chkFilter_FDateOrDocNo.Checked = True Then
            _SearchDocs = ERP_Common.Enums.SearchDocs.FDateRange
        End If
        dt_ = BN_AccountTransaction_.Select_All(ERP_Common.Enums.IsActive.All, BN_Account_ID_, _SearchDocs, UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        Me.GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Searches for the saved RowID and selects it if found. Only when no row matches does it
        ' move to the last row, provided any rows exist.
        If GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1) = False Then
            If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End If
    End Sub
    ''' <summary>
    ''' Records the current row's RowID. It resets to -1 first, so any early return leaves -1 and
    ''' the later Find matches nothing.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' A non-numeric or empty RowID cell also yields -1.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    '==============================================================
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing key columns and renaming captions here never changes the
        ' grid's own table. Every column named below must exist in the table returned by
        ' Select_All, or Remove and Item throw.
        Dim table As DataTable = dt_.Copy()
        With table.Columns
            ' Internal key and type columns are dropped so that they do not reach the printed
            ' report or the chart.
            .Remove("RowID")
            '===================================
            .Remove("GN_Company_ID")
            .Remove("BN_Account_ID")
            .Remove("BN_Fix_AccountTransactionType_ID")
            .Remove("BN_Fix_AccountTransactionType2_ID")
            '===================================
            .Remove("TR_Coffer_ID")
            .Remove("TR_BankAccountPOS_ID")
            .Remove("TR_BankAccount_ID")
            '===================================
            .Remove("TR_ChequePayD_ID")
            .Remove("TR_ChequeRecD_ID")
            '===================================
            .Remove("PayToWage1Type")
            .Remove("PayToWage2Type")
            .Remove("PayToBankAccountOrCoffer")
            '===================================
            .Item("FDate").Caption = "تاریخ تراکنش"
            .Item("FTime").Caption = "زمان تراکنش"
            .Item("InPrice").Caption = "واریز"
            .Item("OutPrice").Caption = "برداشت"
            .Item("RemainedPrice").Caption = "مانده"
            .Item("DocSerial").Caption = "شماره سند"
            '===================================
            .Item("PayerOrReceiverName").Caption = "نام پرداخت کننده/دریافت کننده"
            .Item("PayerOrReceiverAdrs").Caption = "نشانی پرداخت کننده/دریافت کننده"
            .Item("PayerOrReceiverPhoneNumber").Caption = "تلفن پرداخت کننده/دریافت کننده"
            .Item("PayerOrReceiverMoreInfo").Caption = "اطلاعات بیشتر پرداخت کننده/دریافت کننده"
            '===================================
            .Item("POS_Bank").Caption = "نام بانک پوز"
            .Item("POS_CardNo").Caption = "شماره کارت پوز"
            .Item("POS_AccountOwnerName").Caption = "نام صاحب حساب پوز"
            '===================================
            .Item("DraftBank").Caption = "نام بانک حواله"
            .Item("DraftBranch").Caption = "نام شعبه حواله"
            .Item("DraftNo").Caption = "شماره حواله"
            .Item("DraftFDate").Caption = "تاریخ حواله"
            .Item("DraftPersonName").Caption = "حواله کننده"
            '===================================
            .Item("PayToBank").Caption = "نام بانک در انتقالی"
            .Item("PayToBranch").Caption = "نام شعبه در انتقالی"
            .Item("PayToAccountNo").Caption = "شماره حساب در انتقالی"
            .Item("PayToPersonName").Caption = "صاحب حساب در انتقالی"
            .Item("PayToNo").Caption = "شماره حواله در انتقالی"
            .Item("PayToFDate").Caption = "تاریخ در انتقالی"
            '''''''''''''''''''''''''''''''''''''''''''''''
            .Item("PayToWage1").Caption = "کارمزد دریافتی در انتقالی"
            .Item("PayToWage2").Caption = "کارمزد پرداختی در انتقالی"
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            .Item("BN_Fix_AccountTransactionType_ID_C").Caption = "کد عملیات"
            .Item("BN_Fix_AccountTransactionType_ID_N").Caption = "شرح عملیات"
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            .Item("RemainedPrice_Days").Caption = "تعداد روزهای مانده"
            .Item("Coefficient").Caption = "ضریب"
            .Item("AllocatedLoan").Caption = "وام تعلق گرفته"
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            .Remove("IsActive")
            .Item("RowDesc").Caption = "توضیحات"
            '''''''''''''''
            .Remove("InsertedBy")
            .Remove("UpdatedBy")
            '''''''''''''''
            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"
            '''''''''''''''
            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
            '''''''''''''''
            .Remove("UniqueIdentifierValue")
        End With
        ' The same stripped table is handed to the toolbar for both the report and the chart,
        ' along with a one-row parameter table.
        Me.UcGridToolBar1.DataTableFastReport = table
        Me.UcGridToolBar1.DataTableChart = table
        Me.UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds one header row for the report: the date range, the account number, the selected owner
    ''' and the balance text, all read from the form's controls. The dates are left empty when the
    ''' date filter is off, because the search then used document numbers.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim table As New DataTable
        Try
            With table
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("AccountNo")
                .Columns.Add("BN_AccountOwner")
                .Columns.Add("RemainedPrice")
                '================================
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("AccountNo").Caption = "شماره حساب"
                .Columns("BN_AccountOwner").Caption = "نام صاحب حساب"
                .Columns("RemainedPrice").Caption = "موجودی"
                '================================
                If chkFilter_FDateOrDocNo.Checked = True Then
                    ' Values are added in the same order as the columns above.
                    .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, txtAccountNo.Text.Trim, _
                              cboBN_AccountOwner.Text.Trim, txtRemainedPrice.Text.Trim)
                Else
                    .Rows.Add("", "", txtAccountNo.Text.Trim, cboBN_AccountOwner.Text.Trim, txtRemainedPrice.Text.Trim)
                End If
            End With
        Catch ex As Exception
        End Try
        ' On failure the table may have columns but no row, and it is returned either way.
        Return table
    End Function
    '======================================================
    Private Sub SHOW_INFO_()
        Dim _Res As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            ' Clearing first means a number that matches no account leaves the screen empty
            ' instead of showing the previous account's data.
            cboBN_AccountOwner.DataSource = Nothing
            GridEX1.DataSource = Nothing
            '''''''''''''''''''''''''''''''
            lblFoundAccountNo.BackColor = Color.Transparent
            lblFoundAccountNo.Text = ""
            '''''''''''''''''''''''''''''''
            lblBN_AccountOwner_Count.Text = ""
            txtRemainedPrice.Text = ""
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim BN_Account_ As New ERP_DatabaseLayer.Banking.BN_Account
            Dim BN_AccountTransaction_ As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
            ' Must run before Fill_Combo_BN_AccountOwner and Fill_Grid, which both read
            ' BN_Account_ID_.
            BN_Account_ID_ = BN_Account_.Get_RowID_By_AccountNo(txtAccountNo.Text)
            ' The balance shown is the remaining amount stored on the account's last transaction,
            ' not a sum over the rows in the grid.
            Dim BN_AccountTransaction_ID_Last As Long = BN_Account_.Get_BN_AccountTransaction_ID_Last(BN_Account_ID_)

            Dim table As New DataTable
            table = BN_Account_.Select_By_RowID(BN_Account_ID_)
            If table.Rows.Count > 0 Then
                Fill_Combo_BN_AccountOwner()
                lblFoundAccountNo.Text = txtAccountNo.Text.Trim
                lblFoundAccountNo.BackColor = Color.Green
                ' Formatted with thousands separators. For example, 1234567 shows as 1,234,567.
                txtRemainedPrice.Text = BN_AccountTransaction_.Get_RemainedPrice(BN_AccountTransaction_ID_Last).ToString("#,##0")
                Fill_Grid()
            End If

            ' Reached even when the account was not found, so an unknown number clears the screen
            ' without an error message.
            _Res = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If _Res = False Then
            PublicVariables.Err_.MsgErr()
        End If
    End Sub
    '======================================================
    Private Sub Fill_Combo_BN_AccountOwner()
        Try
            Dim BN_AccountOwner_ As New ERP_DatabaseLayer.Banking.BN_AccountOwner
            ' Loads every owner of the current account, whether active or not, binding RowID as
            ' the value and the person name as the displayed text.
            Dim table As DataTable = BN_AccountOwner_.Select_All(ERP_Common.Enums.IsActive.All, BN_Account_ID_, "")
            With cboBN_AccountOwner
                .DataSource = table
                .ValueMember = "RowID"
                .DisplayMember = "GN_Person_ID_N"
            End With
            ' The count label is filled only when an account has more than one owner. A single
            ' owner leaves it blank.
            If table.Rows.Count > 1 Then
                lblBN_AccountOwner_Count.Text = table.Rows.Count.ToString
            End If
        Catch ex As Exception
        End Try
    End Sub
    '======================================================
    Private Sub DeleteRecord()
        '==================================
        Dim selectedItemsCount As Integer = GridEX1.SelectedItems.Count
        ' With nothing selected, there is nothing to check or confirm.
        If selectedItemsCount = 0 Then Return
        '==================================
        If ERP_WinFormApp.General.GN_Validation.CanDelete(True) = False Then Return
        '===================================
        For Each Row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim BN_AccountTransaction_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.GetRow.Cells("RowID").Value, -1)
            Dim BN_AccountTransaction_ As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
            If BN_AccountTransaction_.CanDelete(BN_AccountTransaction_ID, True) = False Then
                GridEX1.MoveTo(Row.GetRow)
                Return
            End If
        Next
        '===================================
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Return
        '==================================================================
        Dim Res As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        ' One connection and one SQL transaction are shared by every data-layer object below, so
        ' all the deletes commit together or not at all.
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim counter As Integer = 0
        '================================
        With ProgressBarItem1
            .Visible = True
            .Maximum = selectedItemsCount
            .Minimum = 0
            .Value = 0
        End With
        '================================
        Try
            cn.Open()
            Dim _Transaction As SqlClient.SqlTransaction = cn.BeginTransaction()
            Dim BN_AccountTransaction_ As New ERP_DatabaseLayer.Banking.BN_AccountTransaction(_Transaction, cn)
            Dim BN_AccountTransactionSitvasion_ As New ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion(_Transaction, cn)
            Dim BN_Account_ As New ERP_DatabaseLayer.Banking.BN_Account(_Transaction, cn)
            Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD(_Transaction, cn)
            '================================
            For Each Row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim BN_AccountTransaction_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.GetRow.Cells("RowID").Value, -1)
                Dim BN_Fix_AccountTransactionType_ID As Integer = BN_AccountTransaction_.Get_BN_Fix_AccountTransactionType_ID(BN_AccountTransaction_ID)
                Dim BN_Account_ID As Long = BN_AccountTransaction_.Get_BN_Account_ID(BN_AccountTransaction_ID)

                ' Each branch removes the treasury record and the automatic accounting line that
                ' were created for that transaction type. Any False result exits the Try block
                ' before Commit, so none of the deletes in the batch are committed.
                Select Case BN_Fix_AccountTransactionType_ID
                    Case ERP_Common.Enums.BN_Fix_AccountTransactionType.PayTo_Other
                        Dim TR_Cash_ As New ERP_DatabaseLayer.Treasury.TR_Cash(_Transaction, cn)
                        Dim RowID As Long = TR_Cash_.Get_RowID_By_BN_AccountTransaction_ID(BN_AccountTransaction_ID)
                        If TR_Cash_.Delete_(RowID) = False Then
                            Exit Try
                        End If
                        If AC_DocD_.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_4, BN_AccountTransaction_ID) = False Then
                            Exit Try
                        End If
                    Case ERP_Common.Enums.BN_Fix_AccountTransactionType.PayTo_POS
                        Dim TR_POSTransaction_ As New ERP_DatabaseLayer.Treasury.TR_POSTransaction(_Transaction, cn)
                        Dim RowID As Long = TR_POSTransaction_.Get_RowID_By_BN_AccountTransaction_ID(BN_AccountTransaction_ID)
                        If TR_POSTransaction_.Delete_(RowID) = False Then
                            Exit Try
                        End If
                        If AC_DocD_.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_2, BN_AccountTransaction_ID) = False Then
                            Exit Try
                        End If
                    Case ERP_Common.Enums.BN_Fix_AccountTransactionType.PayTo_Draft
                        Dim TR_Draft_ As New ERP_DatabaseLayer.Treasury.TR_Draft(_Transaction, cn)
                        Dim RowID As Long = TR_Draft_.Get_RowID_By_BN_AccountTransaction_ID(BN_AccountTransaction_ID)
                        If TR_Draft_.Delete_(RowID) = False Then
                            Exit Try
                        End If
                        If AC_DocD_.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_3, BN_AccountTransaction_ID) = False Then
                            Exit Try
                        End If
                    Case ERP_Common.Enums.BN_Fix_AccountTransactionType.ReceiveFrom_Other
                        Dim TR_Cash_ As New ERP_DatabaseLayer.Treasury.TR_Cash(_Transaction, cn)
                        Dim RowID As Long = TR_Cash_.Get_RowID_By_BN_AccountTransaction_ID(BN_AccountTransaction_ID)
                        If TR_Cash_.Delete_(RowID) = False Then
                            Exit Try
                        End If
                        If AC_DocD_.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_1, BN_AccountTransaction_ID) = False Then
                            Exit Try
                        End If
                    ' The cheque branch must keep its order. The cheque detail id is read before
                    ' the link is cleared, the header id is read before the detail is deleted, and
                    ' the header is deleted after its detail.
                    Case ERP_Common.Enums.BN_Fix_AccountTransactionType.PayToWithPayMakePaid_Cheque
                        Dim TR_ChequePayD_ID As Long = BN_AccountTransaction_.Get_TR_ChequePayD_ID(BN_AccountTransaction_ID)
                        If BN_AccountTransaction_.Update_TR_ChequePayD_ID(BN_AccountTransaction_ID, -1) = False Then
                            Exit Try
                        End If
                        Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(_Transaction, cn)
                        Dim TR_ChequePayH_ID As Long = TR_ChequePayD_.Get_TR_ChequePayH_ID(TR_ChequePayD_ID)
                        If TR_ChequePayD_.Delete_(TR_ChequePayD_ID) = False Then
                            Exit Try
                        End If
                        Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(_Transaction, cn)
                        If TR_ChequePayH_.Delete_(TR_ChequePayH_ID) = False Then
                            Exit Try
                        End If
                        If AC_DocD_.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_5, BN_AccountTransaction_ID) = False Then
                            Exit Try
                        End If

                    ' This Case has no body, and Visual Basic does not fall through into the next
                    ' Case. A wage-only transaction therefore skips the cleanup below and goes
                    ' straight to the shared steps.
                    Case ERP_Common.Enums.BN_Fix_AccountTransactionType.PayToWageOnly
                    ' A wage transfer owns a second, companion transaction. Its cash and bank
                    ' treasury rows are removed, then the companion's cash row, then the link to
                    ' the companion is cleared before the companion itself is deleted.
                    Case ERP_Common.Enums.BN_Fix_AccountTransactionType.PayToWageWithPayTransfer
                        Dim TR_Cash_ As New ERP_DatabaseLayer.Treasury.TR_Cash(_Transaction, cn)
                        If TR_Cash_.Delete_By_BN_AccountTransaction_ID(BN_AccountTransaction_ID) = False Then
                            Exit Try
                        End If
                        Dim TR_BankTransaction_2_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2(_Transaction, cn)
                        If TR_BankTransaction_2_.Delete_By_BN_AccountTransaction_ID(BN_AccountTransaction_ID) = False Then
                            Exit Try
                        End If
                        Dim _BN_AccountTransaction_ID_PayToWage1 As Long = BN_AccountTransaction_.Get_BN_AccountTransaction_ID_PayToWage1(BN_AccountTransaction_ID)
                        If TR_Cash_.Delete_By_BN_AccountTransaction_ID(_BN_AccountTransaction_ID_PayToWage1) = False Then
                            Exit Try
                        End If
                        If BN_AccountTransaction_.Update_BN_AccountTransaction_ID_PayToWage1(BN_AccountTransaction_ID, -1) = False Then
                            Exit Try
                        End If
                        If BN_AccountTransaction_.Delete_(_BN_AccountTransaction_ID_PayToWage1) = False Then
                            Exit Try
                        End If
                        If AC_DocD_.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_7, BN_AccountTransaction_ID) = False Then
                            Exit Try
                        End If
                End Select
                '=========================================================================
                Dim BN_AccountBookPage_ID As Long = BN_AccountTransaction_.Get_BN_AccountBookPage_ID(BN_AccountTransaction_ID)
                If BN_AccountBookPage_ID > -1 Then
                    Dim BN_AccountBookPage_ As New ERP_DatabaseLayer.Banking.BN_AccountBookPage(_Transaction, cn)
                    If BN_AccountBookPage_.Update_IsUsed(BN_AccountBookPage_ID, False) = False Then Exit Try
                    Dim BN_AccountBook_ID As Long = BN_AccountBookPage_.Get_BN_AccountBook_ID(BN_AccountBookPage_ID)
                    Dim BN_AccountBook_ As New ERP_DatabaseLayer.Banking.BN_AccountBook(_Transaction, cn)
                    If BN_AccountBook_.Update_IsFinished(BN_AccountBook_ID) = False Then Exit Try
                End If
                '=========================================================================
                If BN_AccountTransactionSitvasion_.Delete_By_BN_AccountTransaction_ID(BN_AccountTransaction_ID) = False Then Exit Try
                If BN_AccountTransaction_.Delete_(BN_AccountTransaction_ID) = False Then Exit Try
                ' After the row is gone, the account's last-transaction pointer and the stored
                ' remaining balances are recomputed. These steps run once per deleted row.
                If BN_Account_.Update_BN_AccountTransaction_ID_Last_2(BN_Account_ID) = False Then Exit Try
                If BN_AccountTransaction_.Update_RemainedPrice_AfterDelete(BN_AccountTransaction_ID, BN_Account_ID) = False Then Exit Try
                '=========================================================================
                counter += 1
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Keeps the progress bar repainting during a long batch.
                My.Application.DoEvents()
            Next
            ' Reached only when every selected row went through all of its steps.
            _Transaction.Commit()
            Res = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on both success and failure. After an early exit, the
        ' transaction has not been committed.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        '================================
        If Res = True Then
            ' After a successful delete, the account is reloaded so the grid, balance and owners
            ' reflect the removed rows, and the number of deleted rows is reported.
            If counter > 0 Then
                SHOW_INFO_()
                WelmeviaLibrary.Msg.Info("تعداد " & counter.ToString & " رکورد حذف گردید ", "توجه")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
    '==============================================================
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid styling. Any failure is ignored, so the form still opens.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub

End Class
