''' <summary>
''' Lists sales return invoice document pattern types in a Janus grid and lets the user add, edit,
''' view, delete, activate or deactivate them. Fill_Grid is the hub: it loads rows through the
''' database layer using the active filter combo and WhereCondition_, rebinds the grid, rebuilds the
''' report and chart table, and restores the previously current row by RowID. Toolbar events,
''' keyboard shortcuts, double click and the two where controls all route into Fill_Grid or into the
''' Show and DeleteRecord procedures. Bulk delete and activation loop over the selected grid rows
''' inside one SQL transaction, commit only if every row succeeds, and then reload the grid. The
''' active filter index is saved on close and restored on load.
''' </summary>
Public Class SL_FrmSelectAccDocPatternType_InvoiceReturnH

    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 when there was none;
    ''' Fill_Grid uses it to find that row again after rebinding.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Table from the last Select_All call; it is bound to GridEX1 and copied for the report and
    ''' chart.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is loaded to have any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Filter text passed to Select_All. FormLoadEvents overwrites it with the default clause, so a
    ''' value set before loading is replaced; afterwards only the where controls change it.
    ''' </summary>
    Private WhereCondition_ As String = ""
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape closes the floating search panel first and closes the form only when the panel is
        ' already hidden. Insert, F2 and F3 run their toolbar action only while that button is
        ' visible.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible Then
                    UcGridToolBar1_Add_Click()
                End If
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
        End Select

    End Sub

    '=================================================
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_SL_AccDocPatternType_InvoiceReturnH.SelectedIndexChanged
        ' LoadSettings sets this index, so restoring a different saved value reloads the grid a
        ' second time during load.
        Fill_Grid()
    End Sub

#Region "Grid_EX events"
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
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
        ' A double click opens the edit form, so it passes through the same edit permission check
        ' as F2.
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

#End Region

#Region "UcGridToolBar1 events"
    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        Call ShowNewForm()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Call DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        Call ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Call ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel and brings it above the grid so it is not hidden
        ' behind other controls.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhere events"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The embedded where control only applies the filter, while the floating one below also
        ' hides itself after searching.
        Me.WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "btnSelectAll_Click"
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button stays disabled while each row index is added to the selection; any
            ' exception is swallowed and the button is re-enabled in Finally.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
#End Region

#Region "btnBatchUpdateAccountTree_ForOtherParts_Click"
    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        ' Besides the permission code, the dialog opens only when rows exist, at least one is
        ' selected and there is a valid current row.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(66001, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' The dialog is modal and disposed by Using; it receives the category of this form and a
        ' reference back to this form.
        Using Frm As New AC_FrmBatchUpdateAccountTree_ForOtherParts
        With Frm
            .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.SL_AccDocPatternType_InvoiceReturnH
            .CalledForm_ = Me
            .ShowDialog()
        End With
        End Using
    End Sub
#End Region

#Region "Update_IsActive"
    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
#End Region

#Region "Procedure"

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' UniqName joins the form name with the current user's RowID, e.g. the form name
            ' followed by 12 for user 12, so it differs per user, while UniqNameReport uses the
            ' form name alone.
            .UniqName = Me.Name + ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        ' Default filter that adds no restriction; it replaces any WhereCondition set before
        ' loading.
        Me.WhereCondition_ = "and (1=1)"

        ' The grid is filled before LoadSettings restores the saved filter index, so the first
        ' load uses the combo's initial index.
        Call Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()

        Call LoadSettings()
    End Sub


    Public Sub Fill_Grid()
        ' Capture the current RowID before the DataSource changes, since rebinding resets the
        ' grid's current row.
        Call Set_current_RowID()

        Dim DB As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH
        ' The combo's SelectedIndex is cast straight to the IsActive enum, so item order in the
        ' combo must match the enum values, e.g. index 1 becomes enum value 1.
        dt_ = DB.Select_All(CType(cboIsActive_SL_AccDocPatternType_InvoiceReturnH.SelectedIndex, ERP_Common.Enums.IsActive), Me.WhereCondition_)
        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        ' Reselects the row captured by Set_current_RowID by searching the RowID column for that
        ' value.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Each guard leaves current_RowID at -1 when there is no usable current row; the cell
        ' value also falls back to -1 when GetNumericValue gets no number.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so the columns removed for the report still exist in the table bound to
        ' the grid. Every column named here must be present in the loaded table, otherwise Remove
        ' or the Caption assignment throws.
        Dim mDataTable = dt_.Copy
        With mDataTable.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowName").Caption = "نوع فاکتور برگشت از فروش"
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
        ' The report and the chart share the same trimmed and captioned table.
        UcGridToolBar1.DataTableFastReport = mDataTable
        UcGridToolBar1.DataTableChart = mDataTable
    End Sub

    Private Sub ShowNewForm()
        ' Each IsAccess call takes a permission code; passing True as its second argument is
        ' shared by every check in this form.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(63010, True) Then Exit Sub
        Dim Frm As New SL_FrmNewAccDocPatternType_InvoiceReturnH
        With Frm
            .CalledForm_ = Me
            ' The new form is shown modeless and gets this form as CalledForm_; Fill_Grid is
            ' public, so a holder of that reference can reload this list.
            .Show()
        End With
    End Sub
    Private Sub ShowEditForm()
        ' Edit uses permission code 64010, the same code Update_IsActive checks, while view needs
        ' no permission check.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(64010, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim Frm As New SL_FrmNewAccDocPatternType_InvoiceReturnH
        With Frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditForm
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim Frm As New SL_FrmNewAccDocPatternType_InvoiceReturnH
        With Frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewForm
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(65010, True) Then Exit Sub
        ' Delete acts on all selected rows, not just the current one, and stops if nothing is
        ' selected or the user declines the confirmation.
        Dim RowsCount As Integer = GridEX1.SelectedItems.Count
        If RowsCount = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub


        Dim IsSuccess As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim SQLConnection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DeletedRowsCount As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = RowsCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            ' The form is disabled during the loop because DoEvents below lets the UI process
            ' messages while the transaction is open.
            Me.Enabled = False
            SQLConnection.Open()
            Dim sqlTrans As SqlClient.SqlTransaction = SQLConnection.BeginTransaction
            ' Both the pattern delete and the account tree delete use the same transaction and
            ' connection, so all rows are deleted together or none are.
            Dim DB As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH(sqlTrans, SQLConnection)
            For Each ItemCol As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ItemCol.GetRow.Cells("RowID").Value, -1))
                ' If a delete fails, the grid moves to the failing row and the jump to Line1 skips
                ' Commit, leaving IsSuccess False so the error message is shown.
                If Not DB.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID_, -1))) Then
                    GridEX1.MoveTo(ItemCol.GetRow)
                    GoTo Line1
                End If
                ' After the pattern row is deleted, its account tree entries for this category are
                ' deleted by the same RowID in the same transaction.
                Dim DB_AC_AccountTree_ForOtherParts As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(sqlTrans, SQLConnection)
                If Not DB_AC_AccountTree_ForOtherParts.Delete_(ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.SL_AccDocPatternType_InvoiceReturnH, RowID_) Then
                    GridEX1.MoveTo(ItemCol.GetRow)
                    GoTo Line1
                End If
                DeletedRowsCount += 1
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            sqlTrans.Commit()
            IsSuccess = True
Line1:
        Catch ex As Exception
            ' An exception also skips Commit; its message is stored so MsgErr can show it below.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            Me.Enabled = True
        End Try
        If SQLConnection.State = ConnectionState.Open Then SQLConnection.Close()
        ' Example: with 3 rows selected, success means all 3 were deleted and committed, the grid
        ' reloads and a count of 3 is reported. If the second row fails, DeletedRowsCount is 1 but
        ' nothing is committed or reloaded and the error is shown.
        If IsSuccess Then
            If DeletedRowsCount > 0 Then
                Call Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeletedRowsCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(64010, True) Then Exit Sub
        ' Follows the same transaction pattern as DeleteRecord, but updates the active flag of
        ' each selected row by table name through SharedSQL and leaves the form enabled.
        Dim RowsCount As Integer = GridEX1.SelectedItems.Count
        If RowsCount = 0 Then Exit Sub
        Dim Msg1 As String = ""
        If IsActive__ Then
            Msg1 = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            Msg1 = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If WelmeviaLibrary.Msg.Question(Msg1, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim IsSuccess As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim SQLConnection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim UpdateRowsCount As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = RowsCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            SQLConnection.Open()
            Dim sqlTrans As SqlClient.SqlTransaction = SQLConnection.BeginTransaction
            Dim DB As New ERP_DatabaseLayer.SharedSQL.SharedSQL(sqlTrans, SQLConnection)
            For Each ItemCol As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ItemCol.GetRow.Cells("RowID").Value, -1))
                ' A False return moves the grid to the failing row and jumps past Commit, so a
                ' partial count such as 1 out of 3 is never committed or reported.
                If DB.Update_IsActive("SL_AccDocPatternType_InvoiceReturnH", RowID_, IsActive__) Then
                    UpdateRowsCount += 1
                Else
                    GridEX1.MoveTo(ItemCol.GetRow)
                    GoTo Line1
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            sqlTrans.Commit()
            IsSuccess = True
Line1:
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        If SQLConnection.State = ConnectionState.Open Then SQLConnection.Close()
        If IsSuccess Then
            ' The grid is reloaded only when at least one row changed, so the active filter then
            ' shows or hides the updated rows.
            If UpdateRowsCount > 0 Then
                Call Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & UpdateRowsCount.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

#Region "Load/Save Settings"
    Private Sub LoadSettings()
        Try
            ' Restores the saved filter index and grid style; exceptions are ignored, so a missing
            ' or invalid setting leaves the defaults in place.
            cboIsActive_SL_AccDocPatternType_InvoiceReturnH.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_SL_AccDocPatternType_InvoiceReturnH
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' Runs on FormClosed, so the filter chosen at closing becomes the starting filter the
            ' next time this form opens.
            Settings_cboIsActive.Default.cboIsActive_SL_AccDocPatternType_InvoiceReturnH = cboIsActive_SL_AccDocPatternType_InvoiceReturnH.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
