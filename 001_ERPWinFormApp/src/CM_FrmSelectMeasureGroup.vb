' Lists measure groups in a grid and lets the user add, edit, view, delete or switch them active
' or inactive. Fill_Grid is the one reload path. It remembers the current row's RowID, queries
' with the active-state combo index and the stored where condition, rebinds the grid, rebuilds the
' report table, and then moves back to the remembered row. Searches from either where control,
' combo changes, and successful bulk deletes or updates all go through it. Bulk operations run
' every selected row inside one SQL transaction and refill the grid only when at least one row
' succeeded.
Imports ERP_DatabaseLayer
Imports MelriRia
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.SharedSQL
Imports Janus.Windows.GridEX
Public Class CM_FrmSelectMeasureGroup
    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 when there was none;
    ''' Fill_Grid uses it to find that row again after rebinding.
    ''' </summary>
    Private current_RowID As Int64 = -1   'ذخیره آخرین رکورد جاری
    ''' <summary>
    ''' Table from the last Select_All call; the grid binds to it directly, and the report table is
    ''' built from a copy of it.
    ''' </summary>
    Private dt_ As New DataTable

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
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
    ''' Extra filter passed to Select_All on every reload; the where controls replace it, and
    ''' FormLoadEvents resets it at load.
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

#Region " Form Events "

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating search panel if it is open, so a second Escape is needed
        ' to close the form. The shortcut keys only act when the matching toolbar button is
        ' visible.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If (Me.UcGridToolBar1.btnNew_Visible = True) Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If (Me.UcGridToolBar1.btnEdit_Visible = True) Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If (Me.UcGridToolBar1.btnView_Visible = True) Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_CM_MeasureGroup.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If (GridEX1.RowCount > 0) Then GridEX1.MoveFirst()
            Case Keys.End
                If (GridEX1.RowCount > 0) Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Exits when no current row exists, so the details form is never opened without a selected
        ' group.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A RowID cell that is not numeric gives -1, and that value is passed on as the group ID.
        Dim ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim fc As CM_FrmSelectMeasureUnit
        ' Column keys are compared in upper case, so the check does not depend on the casing of
        ' the key in the grid layout.
        Select Case e.Column.Key.ToUpper
            Case "btnViewDetails".ToUpper
                fc = New CM_FrmSelectMeasureUnit()
                With fc
                    ' Opens the unit list for this group in a normal window, not maximized, so it
                    ' can sit beside this list.
                    .CM_MeasureGroup_ID_ = ID
                    .IsShowMaximized = False
                    .Show()
                    .Focus()
                End With

        End Select
    End Sub

#End Region

#Region " UcGridToolBar1 - Events"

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
        ' Toggles the second where control and brings it to the front so it appears above the
        ' grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region " Where - Events"

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Unlike ucWhere1, this panel hides itself after applying the filter.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Adds each row index from 0 to RowCount - 1 to the selection; with 4 rows it adds 0,
            ' 1, 2 and 3. The button is disabled during the loop, and any exception simply ends
            ' it.
            For iLoop As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(iLoop)
            Next


        Catch ex As Exception
            Exit Sub
        Finally
            btnSelectAll.Enabled = True
        End Try

    End Sub

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub

    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub

#Region " Methods "

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The toolbar's name includes the current user's RowID, so each user gets a separate
            ' key, while the report name is shared.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' An always-true condition in the same "and ..." form that the where controls supply, so
        ' the first load is unfiltered.
        WhereCondition_ = "and (1=1)"

        ' The grid is first filled using the combo's design-time index. When LoadSettings later
        ' sets a different saved index, SelectedIndexChanged fills it a second time.
        Fill_Grid()

        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' Public, unlike the other methods here, so it can be called from outside this form.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim Obj As New CM_MeasureGroup()


        ' The combo's SelectedIndex is passed as a number, so the order of the combo items decides
        ' which active-state filter is applied.
        dt_ = Obj.Select_All(cboIsActive_CM_MeasureGroup.SelectedIndex, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Looks for the remembered RowID in the new data. If that row is gone, or current_RowID is
        ' -1, no match is found.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so an empty grid or missing current row leaves no stale ID behind.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns for the report does not change the table bound
        ' to the grid.
        Dim dt_FastReport As DataTable = dt_.Copy()

        Dim dc As DataColumnCollection = dt_FastReport.Columns
        ' DataColumnCollection.Remove throws when a column is missing, so every removed or
        ' captioned column must exist in the Select_All result.
        dc.Remove("RowID")

        dc.Remove("GN_Company_ID")

        dc("RowName").Caption = "نام گروه اندازه گیری"
        dc("IsActive").Caption = "فعال"
        dc("RowDesc").Caption = "توضیحات"

        dc.Remove("InsertedBy")
        dc.Remove("UpdatedBy")

        dc("FDateInsert").Caption = "تاریخ ثبت رکورد"
        dc("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
        dc("FTimeInsert").Caption = "زمان ثبت رکورد"
        dc("FTimeUpdate").Caption = "زمان ویرایش رکورد"

        dc("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
        dc("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"

        dc("RowUpdateVersion").Caption = "نسخه رکورد"

        dc("InsertedBy_N").Caption = "کاربر ثبت کننده"
        dc("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

        dc.Remove("UniqueIdentifierValue")

        ' The same trimmed table feeds both the report and the chart.
        Me.UcGridToolBar1.DataTableFastReport = dt_FastReport
        Me.UcGridToolBar1.DataTableChart = dt_FastReport
    End Sub

    Private Sub ShowNewForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(67001, True) Then Exit Sub
        Dim fc As New CM_FrmNewMeasureGroup()
        With fc
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        ' Edit checks access before looking at the grid, so a user without access is stopped even
        ' when no row is selected.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(68001, True) Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim fc As New CM_FrmNewMeasureGroup()
        With fc
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditMode_
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' View performs no access check, unlike new, edit and delete.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim fc As New CM_FrmNewMeasureGroup()
        With fc
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewMode_
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(69001, True) Then Exit Sub

        ' Works only on the selected items, not on the current row, so a row that is merely
        ' focused is not deleted.
        Dim _SelectedItemsCount = GridEX1.SelectedItems.Count
        If _SelectedItemsCount = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim Successfully As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Deleted_Record As Int32 = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = _SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            ' One transaction covers the whole batch.
            Dim Tr As SqlClient.SqlTransaction = cn.BeginTransaction()
            Dim Obj As New CM_MeasureGroup(Tr, cn)
            For Each Row As GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.GetRow.Cells("RowID").Value, -1)
                ' When Delete_ returns False, the grid moves to that row and the loop stops, but
                ' the rows before it are still committed. For example, with 5 rows selected and
                ' the third failing, 2 rows are deleted and the message reports 2.
                If Obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then
                    Deleted_Record = Deleted_Record + 1
                Else
                    GridEX1.MoveTo(Row.GetRow)
                    Exit For
                End If
                ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                ' DoEvents lets the progress bar repaint between rows while the loop runs on the
                ' UI thread.
                My.Application.DoEvents()
            Next
            ' Successfully becomes True only after Commit. Any exception before that records its
            ' message in Err_ and skips the refresh.
            Tr.Commit()
            Successfully = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' The connection is closed after the Try block whether the batch committed or failed.
        If cn.State = ConnectionState.Open Then cn.Close()
        If Successfully = True Then
            If Deleted_Record > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & Deleted_Record.ToString & " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        ' Uses the same access code as ShowEditForm, so changing the active state is allowed to
        ' anyone who may edit.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(68001, True) Then Exit Sub
        Dim _SelectedItemsCount = GridEX1.SelectedItems.Count
        If _SelectedItemsCount = 0 Then Exit Sub

        Dim DialogText As String = ""
        If IsActive__ = True Then
            DialogText = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            DialogText = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If WelmeviaLibrary.Msg.Question(DialogText, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim Successfully As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Updated_Record As Int32 = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = _SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim Tr As SqlClient.SqlTransaction = cn.BeginTransaction()
            ' Uses the shared Update_IsActive helper with the table name "CM_MeasureGroup" instead
            ' of a method on CM_MeasureGroup.
            Dim Obj As New ERP_DatabaseLayer.SharedSQL.SharedSQL(Tr, cn)
            For Each Row As GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.GetRow.Cells("RowID").Value, -1)
                ' Works like the delete loop: a False result stops at that row, and the earlier
                ' updates are committed and counted.
                If Obj.Update_IsActive("CM_MeasureGroup", RowID, IsActive__) Then
                    Updated_Record = Updated_Record + 1
                Else
                    GridEX1.MoveTo(Row.GetRow)
                    Exit For
                End If
                ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            Tr.Commit()
            Successfully = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        If Successfully = True Then
            If Updated_Record > 0 Then

                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & Updated_Record.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub LoadSettings()
        Try
            ' Restoring the index raises SelectedIndexChanged, which reloads the grid. A failure
            ' here is ignored, and the form keeps its defaults.
            Me.cboIsActive_CM_MeasureGroup.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_CM_MeasureGroup
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Runs from FormClosed, so the filter chosen last is the one restored the next time
            ' the form opens; save errors are ignored.
            Settings_cboIsActive.Default.cboIsActive_CM_MeasureGroup = Me.cboIsActive_CM_MeasureGroup.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
