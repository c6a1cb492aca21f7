' Lists bank transaction types of one kind, deposit or withdrawal, as chosen by the caller through
' TR_Fix_BankTransactionType_ID_, and lets the user add, edit, view, delete and batch-link them to
' the account tree. The kind must be set before the form loads, because FormLoadEvents, the access
' checks, the settings slots and the delete path all branch on it. Every reload goes through
' Fill_Grid, which combines the active-state combo with WhereCondition_, rebinds the grid,
' refreshes the report copy and returns to the previously selected row. Deletes run inside one SQL
' transaction covering the type rows and their account-tree entries.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.Msg
Imports ERP_Common.PublicVariables


Public Class TR_FrmSelectBankTransactionType
    ''' <summary>
    ''' RowID of the row that was current before the last reload; -1 means no row is remembered.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Last table returned by Select_All; the grid binds to it and the report copy is made from it.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Must be set by the opening code before Load; when left at None, no caption, access code or
    ''' settings slot is chosen in the Select Case blocks.
    ''' </summary>
    Public TR_Fix_BankTransactionType_ID_ As ERP_Common.Enums.TR_Fix_BankTransactionType = ERP_Common.Enums.TR_Fix_BankTransactionType.None
    ''' <summary>
    ''' Read once in FormLoadEvents, so changing it after Load has no effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True


     Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property


    Dim WhereCondition_ As String
    ''' <summary>
    ''' Extra SQL fragment passed to Select_All; set to "and (1=1)" on load and replaced by the
    ''' clause from either search control.
    ''' </summary>
    Public Property WhereCondition() As String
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


    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub


    ''' <summary>
    ''' Escape first hides the floating search panel and closes the form only when the panel is
    ''' already hidden; the shortcut keys only act when the matching toolbar button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    ''' <summary>
    ''' Changing the active filter reloads at once; this also fires when LoadSettings restores the
    ''' saved index, giving a second load after the one in FormLoadEvents.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_TR_BankTransactionType.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-click goes through the same path as the Edit button, including its access check.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub


    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        ShowNewForm()
    End Sub

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' ucWhere1 stays on screen after a search, while ucWhere2 below is a pop-up panel that hides
    ''' itself.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Adds each row index to the selection; any exception stops the loop silently, and the button
    ''' is re-enabled whether or not the loop finished.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            For RowIndex As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(RowIndex)
            Next
        Catch ex As Exception
        End Try
        btnSelectAll.Enabled = True
    End Sub


    ''' <summary>
    ''' Needs access code 14001, a non-empty grid, a selection and a current row before the batch
    ''' dialog opens. The dialog is told which account-type category to use: deposit types map to
    ''' TR_BankTransactionType_Deposit and withdrawal types to TR_BankTransactionType_Withdrawals.
    ''' It opens modally, so this form waits until it closes.
    ''' </summary>
    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        If ERP_DatabaseLayer.General.Functions.IsAccess(14001, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim frm As New AC_FrmBatchUpdateAccountTree_ForOtherParts
        With frm

            Select Case TR_Fix_BankTransactionType_ID_

                Case ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit_Type ' واریزی بانک  
                    .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.TR_BankTransactionType_Deposit

                Case ERP_Common.Enums.TR_Fix_BankTransactionType.Withdrawal_Type ' برداشتی بانک 
                    .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.TR_BankTransactionType_Withdrawals

            End Select

            .CalledForm_ = Me
            .ShowDialog()

        End With

    End Sub


#Region "Helper Functions"


    ''' <summary>
    ''' The order matters: captions and toolbar settings come first, the grid is filled, and only
    ''' then are the user controls loaded and the saved combo index restored.
    ''' </summary>
    Private Sub FormLoadEvents()
        '------------------------------------------------------------------------------
        If IsShowMaximized_ = True Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

        Select Case TR_Fix_BankTransactionType_ID_

            Case ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit_Type 'واریز به بانک 
                Me.Text = "نوع واریز به بانک"
                GridEX1.CurrentTable.Columns("RowName").Caption = "نوع واریز به بانک"
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.Withdrawal_Type ' برداشت از بانک 
                Me.Text = "نوع برداشت از بانک"
                GridEX1.CurrentTable.Columns("RowName").Caption = "نوع برداشت از بانک"

        End Select

        With UcGridToolBar1
            ' The toolbar key joins the form name with the current user's RowID, so each user
            ' keeps separate toolbar settings on this form.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' An always-true clause, so the first load shows every row that the type and active filter
        ' allow.
        WhereCondition_ = "and (1=1)"

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()


    End Sub

    ''' <summary>
    ''' Remembers the current RowID, reloads, then uses Find on the RowID column to move back to it.
    ''' For example, with row 42 current, a reload that still contains 42 leaves the cursor on it;
    ''' if 42 is gone, the Find has nothing to match.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim clsO_FA_FixenceItems As New ERP_DatabaseLayer.Treasury.TR_BankTransactionType
        ' The combo's SelectedIndex is cast straight to the IsActive enum, so the item order in
        ' the combo must match the enum's numeric values.
        dt_ = clsO_FA_FixenceItems.Select_All(TR_Fix_BankTransactionType_ID_, CType(cboIsActive_TR_BankTransactionType.SelectedIndex, ERP_Common.Enums.IsActive), WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Resets to -1 first, so an empty grid or a grid with no current row leaves no stale RowID for
    ''' Fill_Grid to search for.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy so the grid's own table keeps the key and audit columns it needs, for
    ''' example RowID for editing and deleting. Each named column must be present in the Select_All
    ''' result: removing a missing one throws, and a missing Item returns Nothing before the caption
    ''' is set.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_Fix_BankTransactionType_ID")

            .Item("RowName").Caption = "نوع واریز/برداشت"
            .Item("IsActive").Caption = "فعال"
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

        ' The same trimmed table serves both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt

    End Sub

    ''' <summary>
    ''' The access code depends on the type (11006 for deposit, 11007 for withdrawal), and the
    ''' new-record form is told the type so that it creates a record of the same kind.
    ''' </summary>
    Private Sub ShowNewForm()
        Select Case TR_Fix_BankTransactionType_ID_
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit_Type 'واریز به بانک
                If ERP_DatabaseLayer.General.Functions.IsAccess(11006, True) = False Then Exit Sub
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.Withdrawal_Type ' برداشت از بانک
                If ERP_DatabaseLayer.General.Functions.IsAccess(11007, True) = False Then Exit Sub
        End Select


        Dim frm As New TR_FrmNewBankTransactionType
        With frm
            .TR_Fix_BankTransactionType_ID_ = TR_Fix_BankTransactionType_ID_
            .CalledForm_ = Me
            .Show()
        End With
    End Sub


    ''' <summary>
    ''' Edit codes are 12006 and 12007 by type; the check runs before the current-row test, so a
    ''' user without access is refused even when no row is selected.
    ''' </summary>
    Private Sub ShowEditForm()

        Select Case TR_Fix_BankTransactionType_ID_
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit_Type 'واریز به بانک
                If ERP_DatabaseLayer.General.Functions.IsAccess(12006, True) = False Then Exit Sub
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.Withdrawal_Type ' برداشت از بانک
                If ERP_DatabaseLayer.General.Functions.IsAccess(12007, True) = False Then Exit Sub
        End Select

        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        Dim frm As New TR_FrmNewBankTransactionType
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            ' A blank or non-numeric RowID cell becomes -1.
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Opens the same form in View mode and needs only a current row.
    ''' </summary>
    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        Dim frm As New TR_FrmNewBankTransactionType
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub


    ''' <summary>
    ''' Delete codes are 13006 and 13007 by type. All selected rows are deleted inside one
    ''' transaction, and Commit is reached only if every row succeeds. For each row the type record
    ''' is deleted first, then its account-tree entry for the matching category. The loop stops at
    ''' the first failure.
    ''' </summary>
    Private Sub DeleteRecord()
        Select Case TR_Fix_BankTransactionType_ID_
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit_Type 'واریز به بانک
                If ERP_DatabaseLayer.General.Functions.IsAccess(13006, True) = False Then Exit Sub
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.Withdrawal_Type ' برداشت از بانک
                If ERP_DatabaseLayer.General.Functions.IsAccess(13007, True) = False Then Exit Sub
        End Select

        Dim SelectedItemsCount As Integer = GridEX1.SelectedItems.Count
        If SelectedItemsCount = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim cn As New SqlConnection(CnString)
        Dim TotalSucceeded As Integer = 0
        Dim ErrorOccured As Boolean = False
        cn.Open()

        ' The transaction and connection are handed to both data-layer objects, so their deletes
        ' share one unit of work.
        Dim sqlTrans As System.Data.SqlClient.SqlTransaction = cn.BeginTransaction()
        Dim O_TR_BankTransactionType As New ERP_DatabaseLayer.Treasury.TR_BankTransactionType(sqlTrans, cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With

        Try

            For Each thisrow As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                ' Local variable that hides the form-level current_RowID; the field is left
                ' unchanged here.
                Dim current_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(thisrow.GetRow.Cells("RowID").Value, -1)

                'Delete in TR_BankTransactionType table
                If O_TR_BankTransactionType.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(current_RowID, -1)) Then
                    ' Counted as soon as the type row is deleted, before its account-tree entry.
                    ' With three rows selected, where the second row's account-tree delete fails,
                    ' the count is 2 and ErrorOccured is True, so nothing is committed and no
                    ' total is shown.
                    TotalSucceeded += 1
                Else
                    ErrorOccured = True
                    GridEX1.MoveTo(thisrow.GetRow)
                    ' Exit Try skips Commit and goes straight to Finally.
                    Exit Try
                End If

                'Delete in AC_AccountTree_ForOtherParts table
                Dim AC_Fix_AutoDocAccountTypeCategory_ID As ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.None

                Select Case TR_Fix_BankTransactionType_ID_
                    Case ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit_Type 'واریز به بانک
                        AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.TR_BankTransactionType_Deposit
                    Case ERP_Common.Enums.TR_Fix_BankTransactionType.Withdrawal_Type ' برداشت از بانک
                        AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.TR_BankTransactionType_Withdrawals

                End Select

                Dim O_AC_AccountTree_ForOtherParts As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(sqlTrans, cn)
                If O_AC_AccountTree_ForOtherParts.Delete_(AC_Fix_AutoDocAccountTypeCategory_ID, current_RowID) = False Then
                    ErrorOccured = True
                    GridEX1.MoveTo(thisrow.GetRow)
                    Exit Try
                End If

                ' DoEvents lets the progress bar repaint during a long loop, but it also lets
                ' other UI events run while the transaction is still open.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()

            Next

            sqlTrans.Commit()

        Catch ex As Exception
            ErrorOccured = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            ' The grid is reloaded and the count reported only when no delete failed.
            ' After a failure the grid is left on the row that failed.
            If ErrorOccured = False And TotalSucceeded > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & TotalSucceeded.ToString & " رکورد حذف گردید ")
            End If
            ProgressBarItem1.Visible = False
        End Try

    End Sub

#End Region

#Region "Save-LoadSettings"
    ''' <summary>
    ''' The saved combo index is kept in two slots, one per type, so the deposit and withdrawal
    ''' lists each remember their own filter; any error, such as a saved index out of range, is
    ''' ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Select Case TR_Fix_BankTransactionType_ID_

                Case ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit_Type ' واریز به بانک 
                    cboIsActive_TR_BankTransactionType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_TR_BankTransactionType_1

                Case ERP_Common.Enums.TR_Fix_BankTransactionType.Withdrawal_Type ' برداشت از بانک  
                    cboIsActive_TR_BankTransactionType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_TR_BankTransactionType_2

            End Select

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on FormClosed and writes only the slot for this form's type before saving all settings;
    ''' failures are ignored.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Select Case TR_Fix_BankTransactionType_ID_

                Case ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit_Type ' واریز به بانک 
                    Settings_cboIsActive.Default.cboIsActive_TR_BankTransactionType_1 = cboIsActive_TR_BankTransactionType.SelectedIndex


                Case ERP_Common.Enums.TR_Fix_BankTransactionType.Withdrawal_Type ' برداشت از بانک  
                    Settings_cboIsActive.Default.cboIsActive_TR_BankTransactionType_2 = cboIsActive_TR_BankTransactionType.SelectedIndex


            End Select


            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Access"
    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
