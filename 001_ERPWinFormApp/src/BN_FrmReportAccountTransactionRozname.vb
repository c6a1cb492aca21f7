Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary

''' <summary>
''' Builds a daily bank-journal report from the date, user and transaction-type filters. Fill_Grid
''' loads the transaction rows into dt_ and GridEX1, saves the current RowID first so the matching
''' row can be searched for again, and hands the toolbar a trimmed, captioned copy along with a
''' one-row table of filter values. It then calls Fill_Grid_2, which fills GridEX2 with the daily
''' summary for the same dates and user. FormLoadEvents must run first because it sets connection
''' strings, default filters and WhereCondition_. WhereCondition_ is "and (0=1)" for the initial
''' fill and "and (1=1)" for every later search. The situation button opens a modal detail form for
''' the current GridEX1 row.
''' </summary>
Public Class BN_FrmReportAccountTransactionRozname

#Region " Variables "
    ''' <summary>
    ''' RowID of the GridEX1 row that was current before a refresh; -1 means no row was current.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest DaftarRozname result; bound directly to GridEX1 and copied for the toolbar's reports.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so a caller must set it before the form loads for it to take
    ''' effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra condition text passed to both queries; FormLoadEvents overwrites it, so a value set
    ''' through WhereCondition before load never reaches them.
    ''' </summary>
    Dim WhereCondition_ As String
#End Region

#Region " Properties "
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region " Form Events "
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so Escape closes the form even while a child control has focus.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                Me.Close()
            Case System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Insert
            Case System.Windows.Forms.Keys.F3
        End Select
    End Sub
    ''' <summary>
    ''' The RowCount checks keep Home and End from moving on an empty grid.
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
    ''' <summary>
    ''' All four controls are disabled first and re-enabled only when the box is checked, so one
    ''' path sets both states; checking also moves focus to the start date.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        If chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        End If
    End Sub
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Fill_Grid()
    End Sub


    ''' <summary>
    ''' Does nothing when there are no rows, no current row, or a current row with a negative index;
    ''' otherwise opens the situation form modally with the row's RowID, or -1 if the cell is not
    ''' numeric.
    ''' </summary>
    Private Sub btnSitvasion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSitvasion.Click
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim frmSitvasion As New BN_FrmReportAccountTransactionSitvasion()

        With frmSitvasion
            .IsShowMaximized = False
            .BN_AccountTransaction_ID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            .ShowDialog()
        End With
        frmSitvasion.Dispose()
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Order matters: selectors need connection strings before Fill_Grid, and the date box is
    ''' checked, which fires the CheckedChanged handler and enables the dates, before the first
    ''' search. It is then disabled, so every search is limited to the date range. The defaults are
    ''' the server date for both ends and the logged-in user with the user filter on.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If
        Set_ucf_Properties()
        With UcGridToolBar1
            ' The key combines form name and user RowID, so toolbar settings are stored per user,
            ' while the report key is shared by all users of the form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        WhereCondition_ = "and (0=1)"
        UcFarsiDate1.Value = PublicVariables.FDate_Server
        UcFarsiDate2.Value = PublicVariables.FDate_Server
        chkFilter_FDateOrDocNo.Checked = True
        chkFilter_FDateOrDocNo.Enabled = False

        ucfSC_UserInfo.ID = PublicVariables.CurrentUserInfo_.RowID
        chkFilterSC_UserInfo.Checked = True
        Call Fill_Grid()
        WhereCondition_ = "and (1=1)"
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' The user selector lists only rows with IsActive=1; the transaction-type selector has no
    ''' extra condition.
    ''' </summary>
    Private Sub Set_ucf_Properties()
        Dim WhereClause As String
        With ucfBN_Fix_AccountTransactionType
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfSC_UserInfo
            .ConnectionString = PublicVariables.CnString
            WhereClause = "(1=1)"
            WhereClause += "AND (IsActive=1)" & vbCrLf

            .WhereClause = WhereClause
        End With
    End Sub


    ''' <summary>
    ''' Each call re-queries with the current filter values; the type filter sends its check state
    ''' and ReturnId, and the query receives the ReturnId whether or not the box is checked.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim objSelect As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
        Dim SearchDocs As Enums.SearchDocs = Enums.SearchDocs.IsReadyForQuery
        If chkFilter_FDateOrDocNo.Checked Then
            SearchDocs = Enums.SearchDocs.MabnaDarFDate
        End If

        dt_ = objSelect.DaftarRozname(Enums.IsActive.All, _
                                    SearchDocs, UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                    chkFilterSC_UserInfo.Checked, ucfSC_UserInfo.ReturnId, _
                                    chkFilterBN_Fix_AccountTransactionType.Checked, ucfBN_Fix_AccountTransactionType.ReturnId, _
                                                    WhereCondition_)
        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        ' Searches RowID for the value saved by Set_current_RowID, so the previously current
        ' record can be found in the new result.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
        ' Whenever the result has rows, the current row finishes on the last record.
        If GridEX1.RowCount > 0 Then
            Me.GridEX1.MoveLast()
        End If

        ' Runs last so the summary grid reflects the same filters as the detail grid.
        Me.Fill_Grid_2()
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so any guard that exits leaves "no row" rather than a value from an
    ''' earlier refresh.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub

    ''' <summary>
    ''' Works on a copy so the removed columns stay in dt_ and GridEX1. Every named column must
    ''' exist in the DaftarRozname result: Remove throws for an absent name, and Item returns
    ''' Nothing, which fails on .Caption.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt_Report As DataTable
        dt_Report = dt_.Copy
        With dt_Report.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("BN_Account_ID")
            .Remove("BN_Fix_AccountTransactionType_ID")
            .Remove("BN_Fix_AccountTransactionType2_ID")
            .Remove("TR_Coffer_ID")

            .Remove("TR_BankAccountPOS_ID")
            .Remove("TR_BankAccount_ID")

            .Remove("TR_ChequePayD_ID")
            .Remove("TR_ChequeRecD_ID")

            .Remove("PayToWage1Type")
            .Remove("PayToWage2Type")
            .Remove("PayToBankAccountOrCoffer")

            .Item("FDate").Caption = "تاریخ تراکنش"
            .Item("FTime").Caption = "زمان تراکنش"
            .Item("InPrice").Caption = "واریز"
            .Item("OutPrice").Caption = "برداشت"
            .Item("RemainedPrice").Caption = "مانده"

            .Item("DocSerial").Caption = "شماره سند"

            .Item("PayerOrReceiverName").Caption = "نام پرداخت کننده/دریافت کننده"
            .Item("PayerOrReceiverAdrs").Caption = "نشانی پرداخت کننده/دریافت کننده"
            .Item("PayerOrReceiverPhoneNumber").Caption = "تلفن پرداخت کننده/دریافت کننده"
            .Item("PayerOrReceiverMoreInfo").Caption = "اطلاعات بیشتر پرداخت کننده/دریافت کننده"

            .Item("POS_Bank").Caption = "نام بانک پوز"
            .Item("POS_CardNo").Caption = "شماره کارت پوز"
            .Item("POS_AccountOwnerName").Caption = "نام صاحب حساب پوز"

            .Item("DraftBank").Caption = "نام بانک حواله"
            .Item("DraftBranch").Caption = "نام شعبه حواله"
            .Item("DraftNo").Caption = "شماره حواله"
            .Item("DraftFDate").Caption = "تاریخ حواله"
            .Item("DraftPersonName").Caption = "حواله کننده"

            .Item("PayToBank").Caption = "نام بانک در انتقالی"
            .Item("PayToBranch").Caption = "نام شعبه در انتقالی"
            .Item("PayToAccountNo").Caption = "شماره حساب در انتقالی"
            .Item("PayToPersonName").Caption = "صاحب حساب در انتقالی"
            .Item("PayToNo").Caption = "شماره حواله در انتقالی"
            .Item("PayToFDate").Caption = "تاریخ در انتقالی"

            .Item("PayToWage1").Caption = "کارمزد دریافتی در انتقالی"
            .Item("PayToWage2").Caption = "کارمزد پرداختی در انتقالی"


            .Item("BN_Fix_AccountTransactionType_ID_C").Caption = "کد عملیات"
            .Item("BN_Fix_AccountTransactionType_ID_N").Caption = "شرح عملیات"

            .Remove("IsActive")
            .Item("RowDesc").Caption = "توضیحات"

            .Remove("InsertedBy")
            .Remove("UpdatedBy")

            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"

            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"
            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

            .Remove("UniqueIdentifierValue")
        End With
        ' The same trimmed table feeds both fast reports and charts.
        UcGridToolBar1.DataTableFastReport = dt_Report
        UcGridToolBar1.DataTableChart = dt_Report

        UcGridToolBar1.DataTableFastReportParams = Me.ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds one row of filter values for the report header. The dates are blank when the date
    ''' filter is off. The user and type descriptions are taken from the selectors even when their
    ''' filter boxes are unchecked. Any exception is swallowed, so the table returned may have its
    ''' columns but no row.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt_FastReportParams As New DataTable
        Try
            With dt_FastReportParams
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("InsertedBy_N")
                .Columns.Add("BN_Fix_AccountTransactionType_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("InsertedBy_N").Caption = "کاربر"
                .Columns("BN_Fix_AccountTransactionType_N").Caption = "عملیات"

                If chkFilter_FDateOrDocNo.Checked Then
                    .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, ucfSC_UserInfo.ReturnDesc.Trim, ucfBN_Fix_AccountTransactionType.ReturnDesc.Trim)
                Else
                    .Rows.Add("", "", ucfSC_UserInfo.ReturnDesc.Trim, ucfBN_Fix_AccountTransactionType.ReturnDesc.Trim)
                End If
            End With
        Catch ex As Exception

        End Try

        Return dt_FastReportParams
    End Function

    ''' <summary>
    ''' Uses the same date, user and WhereCondition_ inputs as Fill_Grid but no transaction-type
    ''' filter, and binds a new table to GridEX2 on each call.
    ''' </summary>
    Public Sub Fill_Grid_2()
        Dim objSelect As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
        Dim SearchDocs As Enums.SearchDocs = Enums.SearchDocs.IsReadyForQuery
        If chkFilter_FDateOrDocNo.Checked Then
            SearchDocs = Enums.SearchDocs.MabnaDarFDate
        End If

        Dim dt As New DataTable

        dt = objSelect.DailySummurize(Enums.IsActive.All, _
                                     SearchDocs, UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                    chkFilterSC_UserInfo.Checked, ucfSC_UserInfo.ReturnId, _
                                                    WhereCondition_)
        GridEX2.DataSource = dt
    End Sub

    ''' <summary>
    ''' Styles only GridEX1, and any styling error is ignored so the form still opens.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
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
#End Region


End Class
