' Lists bank transactions of one fixed type, either cash box to bank or bank to cash box, and lets
' the user search, view, edit and delete them. The caller sets the public type and GN_Person_ID_
' fields before the form loads, because Load uses them to pick the title and to preset the bank
' account filter. Fill_Grid is the single reload path. The search panels, the delete routine and
' the edit form (through CalledForm_) reach it, and it keeps the grid's current row selected
' across reloads by its RowID. Deletion runs every selected row inside one SQL transaction, so all
' of them commit together or none do.
Imports WelmeviaLibrary.WelmeviaValidation
Public Class TR_FrmSelectBankTransaction

    ''' <summary>
    ''' RowID of the row that was current before the last reload. It is -1 when no row was current,
    ''' so the Find after rebinding can restore the user's position.
    ''' </summary>
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable
    Public GN_Person_ID_ As Long = -1
    Dim IsShowMaximized_ As Boolean = True
    Dim WhereCondition_ As String
    ''' <summary>
    ''' Must be set before Show. It chooses the title, the permission codes and the accounting
    ''' auto-document kind used when editing and deleting.
    ''' </summary>
    Public TR_Fix_BankTransactionType_ID_ As ERP_Common.Enums.TR_Fix_BankTransactionType = 0


    Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the popup search panel if it is open, so a second Escape is needed to
    ''' close the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.F2
                ' F2 and F3 act only when the toolbar currently shows the matching button, so the
                ' keys never bypass a hidden button.
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.Insert
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select


    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown

        ' Home and End jump to the first or last grid row, and are ignored on an empty grid where
        ' there is nothing to move to.
        Select Case e.KeyCode
            Case Keys.Home
                If (Me.GridEX1.RowCount <= 0) Then Exit Sub
                GridEX1.MoveFirst()
            Case Keys.End
                If (Me.GridEX1.RowCount <= 0) Then Exit Sub
                GridEX1.MoveLast()
            Case Else : Exit Sub
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click goes through the same Edit path as the toolbar, so it gets the same
        ' permission and link checks.
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Me.DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        Me.ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Me.ShowViewForm()

    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click

        ucWhere2.Visible = Not ucWhere2.Visible

    End Sub
    ''' <summary>
    ''' The inline search panel replaces the stored condition instead of adding to it, so each
    ''' search starts from the unfiltered set.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()

    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The popup panel is hidden only after the grid has been refilled with the new condition.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button stays disabled while every row index is added to the selection. Any
            ' exception is swallowed, and Finally re-enables the button either way.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
#Region "FormEvents"
    Private Sub FormLoadEvents()
        If IsShowMaximized Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Select Case TR_Fix_BankTransactionType_ID_
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromCofferToBank
                Me.Text = "واریز به حساب بانکی - از صندوق"
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromBankToCoffer
                Me.Text = "برداشت از حساب بانکی - به صندوق"
        End Select


        ' Both date filters start at today's Persian calendar date, so the first load shows only
        ' today's transactions.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Combo()

        With UcGridToolBar1
            ' The toolbar's unique name combines the form name with the current user's RowID,
            ' while the report name uses the form name alone.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        With ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim str_ As String = ""
            ' The bank account picker offers only accounts of the current company and is preset to
            ' GN_Person_ID_.
            str_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = str_
            .ID = GN_Person_ID_
        End With

        ' This condition starts with "and" and matches every row. It is what Select_All receives
        ' until a search panel supplies a clause.
        WhereCondition_ = "and (1=1)"
        ' The grid is filled before the search panels and toolbar are initialised, and before the
        ' grid style is applied in LoadSettings.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()


        SetUserAccess()

        LoadSettings()
    End Sub

#End Region
#Region "FillGrid"
    Public Sub Fill_Grid()
        ' The current RowID is captured before the data source is replaced, because rebinding
        ' resets the grid's current row.
        Set_current_RowID()
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
        ' Rows are filtered by transaction type, the chosen bank account, the two Persian date
        ' bounds and the accumulated where clause, all in one call.
        dt_ = obj.Select_All(TR_Fix_BankTransactionType_ID_, CLng(ucfTR_BankAccount.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Searches the RowID column for the remembered id to restore the previous selection. When
        ' current_RowID is -1, no row is matched.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        ' Reset first, so every early exit below leaves -1, meaning no row to restore.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy so that the grid's own table keeps RowID and the other key columns that
        ' edit and delete read.
        Dim dt_FastReport As DataTable = dt_.Copy
        With dt_FastReport.Columns
            ' Each Remove and Item call here throws if Select_All stops returning that column, so
            ' this list must match the query's column set.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_Coffer_ID")
            .Remove("TR_BankAccount_ID")
            .Remove("TR_Fix_BankTransactionType_ID")
            .Remove("TR_RecPayH_ID")

            .Item("DocNo").Caption = "شماره برگه"
            .Item("Tot").Caption = "مبلغ"
            .Item("FDate").Caption = "تاریخ ثبت"
            .Item("Babat").Caption = "بابت"
            .Item("FDate2").Caption = "تاریخ سند بانکی"
            .Item("FishNo").Caption = "شماره سند بانکی"
            .Item("TR_Coffer_ID_N").Caption = "صندوق"
            .Item("TR_BankAccount_ID_C").Caption = "شماره حساب"
            .Item("TR_BankAccount_ID_N").Caption = "نام حساب"
            .Item("TR_RecPayH_DocNo").Caption = "شماره اعلامیه پرداحت/رسید دریافت"
            .Remove("AC_DocH_ID")
            .Item("AC_FinancialYear_ID_N").Caption = "دوره مالی"
            .Remove("AC_FinancialYear_ID")
            .Item("DocH_DocNo").Caption = "شماره سند حسابداری"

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
        UcGridToolBar1.DataTableFastReport = dt_FastReport
        ' The chart uses the same trimmed, captioned table as the report.
        UcGridToolBar1.DataTableChart = dt_FastReport
    End Sub

#End Region
#Region "EditRecord"
    Private Sub ShowEditForm()
        ' Each transaction type needs its own edit permission code. For a type matching neither
        ' case, no permission is checked here.
        Select Case TR_Fix_BankTransactionType_ID_
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromCofferToBank
                If Not ERP_DatabaseLayer.General.Functions.IsAccess(12014, True) Then Exit Sub

            Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromBankToCoffer
                If Not ERP_DatabaseLayer.General.Functions.IsAccess(12015, True) Then Exit Sub
        End Select


        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim row_id As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
        ' CanEdit gets the final say and is passed True, the same flag the other validation calls
        ' here pass.
        If Not obj.CanEdit(row_id, True) Then Exit Sub

        ' A transaction created from a payment notice or receipt is linked to that header, which
        ' is returned as other than -1. Such rows must be edited from that document, so editing
        ' here is refused.
        Dim TR_RecPayH_ID As Long = obj.Get_TR_RecPayH(row_id)
        If TR_RecPayH_ID <> -1 Then
            WelmeviaLibrary.Msg.Err("این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & "امکان ویرایش از این قسمت وجود ندارد", "خطا")
            Exit Sub
        End If

        Dim frm As New TR_FrmNewBankTransaction
        With frm
            ' Passing this form as CalledForm_ lets the edit form refer back to this list.
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
            .RowID_ = row_id
            .Show()
        End With


    End Sub
    Private Sub ShowViewForm()
        ' Viewing checks neither permissions nor the payment link. It needs only a current row,
        ' and a RowID that cannot be read becomes -1.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim frm As New TR_FrmNewBankTransaction
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewMode
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
#End Region
#Region "Delete"
    Private Sub DeleteRecord()
        ' Delete permissions are separate codes from the edit ones, one for each transaction type.
        Select Case TR_Fix_BankTransactionType_ID_
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromCofferToBank
                If Not ERP_DatabaseLayer.General.Functions.IsAccess(13014, True) Then Exit Sub
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromBankToCoffer
                If Not ERP_DatabaseLayer.General.Functions.IsAccess(13015, True) Then Exit Sub
        End Select

        If Not General.GN_Validation.CanDelete(True) Then Exit Sub

        Dim SelectedItems_Count As Integer = GridEX1.SelectedItems.Count
        If SelectedItems_Count = 0 Then Exit Sub
        If (WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")) = vbNo Then Exit Sub

        ' Error text is cleared so that the message shown at the end describes only this run.
        ERP_Common.PublicVariables.Err_.ClearErr()


        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TotalDeleted As Integer = 0
        Dim HasError_ As Boolean = False

        cn.Open()
        Dim Tr As SqlClient.SqlTransaction
        ' A single transaction covers every selected row and is passed to each data layer object,
        ' so the accounting and treasury deletes all succeed or fail together.
        Tr = cn.BeginTransaction()

        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction(Tr, cn)
        Dim Acc_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(Tr, cn)
        Dim Acc_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(Tr, cn)

        Dim MyAC_DocH_ID As Long
        Dim TR_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc
        Dim row As Janus.Windows.GridEX.GridEXSelectedItem

        Dim RowID As Long
        Dim TR_RecPayH_ID As Long
        Dim AC_FinancialYear_ID As Long

        Dim dt_DocH As DataTable

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItems_Count
            .Minimum = 0
            .Value = 0
        End With

        Try

            For Each row In GridEX1.SelectedItems

                RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
                MyAC_DocH_ID = -1

                Select Case TR_Fix_BankTransactionType_ID_
                    Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromCofferToBank
                        MyAC_DocH_ID = Acc_AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Fix_BankTransaction_FromCofferToBank, RowID)
                    Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromBankToCoffer
                        MyAC_DocH_ID = Acc_AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Fix_BankTransaction_FromBankToCoffer, RowID)
                End Select


                If MyAC_DocH_ID <> -1 Then
                    If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.Acc_DocH, MyAC_DocH_ID, False) Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        HasError_ = True
                        GridEX1.MoveTo(row.GetRow)
                        ' Exit Sub inside Try still runs Finally. HasError_ is already set, so the
                        ' whole transaction, including rows deleted earlier in this loop, is
                        ' rolled back.
                        Exit Sub
                    End If

                    dt_DocH = Acc_AC_DocH.Select_By_RowID(MyAC_DocH_ID)
                    AC_FinancialYear_ID = -1
                    If dt_DocH.Rows.Count > 0 Then
                        AC_FinancialYear_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
                    End If
                    ' A header that cannot be found leaves the year at -1, which never equals the
                    ' current year, so that row is refused as well.
                    If AC_FinancialYear_ID <> ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        HasError_ = True
                        GridEX1.MoveTo(row.GetRow)
                        Exit Sub
                    End If
                End If

                TR_RecPayH_ID = obj.Get_TR_RecPayH(RowID)

                If TR_RecPayH_ID <> -1 Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & "امکان حذف از این قسمت وجود ندارد"
                    HasError_ = True
                    GridEX1.MoveTo(row.GetRow)
                    Exit Sub
                End If


                ' Reset for each row, so the auto-document kind never carries over from an earlier
                ' iteration.
                TR_Fix_AutoDoc = 0
                Select Case TR_Fix_BankTransactionType_ID_
                    Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromCofferToBank
                        TR_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.TR_Fix_BankTransaction_FromCofferToBank
                    Case ERP_Common.Enums.TR_Fix_BankTransactionType.FromBankToCoffer
                        TR_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.TR_Fix_BankTransaction_FromBankToCoffer

                End Select

                ' The accounting detail lines must be removed before the bank transaction. If this
                ' fails, the error text is whatever the data layer left in Err_.
                If Not Acc_AC_DocD.Delete_2(TR_Fix_AutoDoc, RowID) Then
                    HasError_ = True
                    GridEX1.MoveTo(row.GetRow)
                    Exit Sub
                End If

                If obj.Delete_(RowID) Then
                    TotalDeleted += 1
                Else
                    HasError_ = True
                    GridEX1.MoveTo(row.GetRow)
                    Exit Sub
                End If
                ' The progress bar advances only after a row is fully deleted. DoEvents lets the
                ' bar repaint during a long delete.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            HasError_ = True
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            ' Commit only when no row failed. For example, with three rows selected and the second
            ' refused, the first deletion is rolled back as well, and no count message appears
            ' even though TotalDeleted is 1.
            If Not HasError_ Then
                Tr.Commit()
                If TotalDeleted > 0 Then
                    ' The grid is refilled only after a commit that deleted at least one row.
                    ' After a rollback the grid is left unchanged.
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & TotalDeleted.ToString & " رکورد حذف گردید ")
                End If
            Else
                Tr.Rollback()
            End If

            ' The connection is closed on every path, including after a rollback or an exception.
            cn.Close()
            cn = Nothing
            Tr = Nothing
            obj = Nothing
            ProgressBarItem1.Visible = False
            ' The collected error is shown last, after the progress bar has been hidden.
            If HasError_ Then ERP_Common.PublicVariables.Err_.MsgErr()
        End Try
    End Sub

#End Region

#Region "FillCombo"
    Private Sub Fill_Combo()

    End Sub
#End Region

#Region "SaveAndLoadSettings"
    Private Sub LoadSettings()
        Try
            ' A failure while applying the grid style is ignored, so the form still opens with
            ' default styling.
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
