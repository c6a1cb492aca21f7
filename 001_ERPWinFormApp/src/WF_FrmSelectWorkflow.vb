' A Windows Forms list window that shows workflow records in a Janus GridEX grid and opens the
' forms that create, edit, view, relate or graph a workflow. Fill_Grid is the central refresh. It
' remembers the current row's RowID and reloads the data through WF_Workflow.Select_All, using the
' active-filter combo index and WhereCondition_. It then rebinds the grid, rebuilds the report and
' chart table, and moves back to the remembered row. The search controls, the filter combo and
' deletion all end in Fill_Grid. The filter index is saved in application settings when the form
' closes and restored when it loads.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General.Functions
Imports ERP_Common.Enums

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.WelmeviaDataTable
Imports System.Data.SqlClient

Imports ERP_DatabaseLayer

Public Class WF_FrmSelectWorkflow

#Region "Var"
    ''' <summary>
    ''' RowID of the row that was current just before a reload. The value -1 means no row, and
    ''' Fill_Grid searches for this value after rebinding so the selection survives a refresh.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last returned by Select_All. It is bound to the grid and copied for the report and
    ''' chart.
    ''' </summary>
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' SQL fragment passed to Select_All. Load sets it to "and (1=1)", a condition that matches
    ''' every row, and both search controls replace it with their own clause.
    ''' </summary>
    Private WhereCondition_ As String
#End Region

#Region "Property"
    ''' <summary>
    ''' When true, FormLoadEvents maximizes the window. The child forms opened here are set to false
    ''' before they are shown.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' این سازه برای فرم های پنجره جستجوی است و برای انتقال برچسب به جستجو در بک گراند می باشد
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region


#Region "ThisForm Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating search panel ucWhere2 and closes the form only on a later
    ''' press. Insert, F2 and F3 act only while the matching toolbar button is visible, so hiding a
    ''' button also disables its shortcut.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                If ucWhere2.Visible Then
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
    ''' Any change of the active filter reloads the grid. This also happens when LoadSettings
    ''' restores a saved index that differs from the current one.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_WF_Workflow.SelectedIndexChanged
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
    ''' A double-click goes through the edit handler, so the same access check applies as for the
    ''' Edit button.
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
    ''' A search from ucWhere1 leaves the panel in place, while a search from ucWhere2 also hides
    ''' its floating panel.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Adds every row index to the selection so that DeleteRecord acts on all of them. The button
    ''' is disabled during the loop, any exception is swallowed, and Finally always re-enables it.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Each of the three buttons below needs a valid current row. It reads that row's RowID with -1
    ''' as the fallback and opens a modeless, non-maximized child form for that workflow.
    ''' </summary>
    Private Sub btnWF_WorkflowFix_Function_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWF_WorkflowFix_Function.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim WF_Workflow_ID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New WF_FrmSelectWorkflowFix_Function
        With frm
            .IsShowMaximized = False
            .WF_Workflow_ID_ = WF_Workflow_ID
            .Show()
            .Focus()
        End With

    End Sub

    Private Sub btnWF_WorkflowRelations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWF_WorkflowRelations.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim WF_Workflow_ID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New WF_FrmSelectWorkflowRelations
        With frm
            .IsShowMaximized = False
            .WF_Workflow_ID_ = WF_Workflow_ID
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub btnWorkflowGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkflowGraph.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim WF_Workflow_ID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim WF_WorkflowRelations As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        ' The graph starts from the workflow's start relation. If Select_By_RowID returns no row,
        ' the graph form receives -1 as its left function id.
        Dim WorkflowRelation_RowID As Int64 = WF_WorkflowRelations.Get_RowID_StartRelation(WF_Workflow_ID)
        Dim WorkflowName As String = GetStringValue(GridEX1.CurrentRow.Cells("RowName").Value, "")

        Dim dt As DataTable = WF_WorkflowRelations.Select_By_RowID(WorkflowRelation_RowID)
        Dim WF_WorkflowFix_Function_ID_Left As Int64 = -1

        If dt.Rows.Count > 0 Then
            WF_WorkflowFix_Function_ID_Left = GetNumericValue(dt.Rows(0)("WF_WorkflowFix_Function_ID_Left"), -1)
        End If

        Dim frm As New WF_WorkflowGraph
        With frm
            .WF_WorkflowFix_Function_ID_Left_ = WF_WorkflowFix_Function_ID_Left
            .WorkflowName = WorkflowName

            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Order matters: settings are restored last, after the first Fill_Grid, so restoring the combo
    ''' index can trigger a second reload with the saved filter.
    ''' </summary>
    Private Sub FormLoadEvents()

        '***** Set IsShowMaximized
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' UniqName joins the form name and the current user's RowID, so toolbar state is kept
            ' per user, while UniqNameReport is shared by all users.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString '------ اگر فرم در لیست ایرادات چک میشود
            .UniqNameReport = Me.Name '------ اگر فرم در لیست ایرادات چک میشود
            .ConnectionString = CnString
        End With

        '------- چون فرم اصلی است
        Me.WhereCondition_ = "and (1=1)"

        ' The first load runs with the match-all condition set just above.
        Call Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()

        Call LoadSettings()
    End Sub

    ''' <summary>
    ''' Reloads the grid from the database and keeps the user's position in it.
    ''' </summary>
    Sub Fill_Grid()
        Set_current_RowID()

        Dim OBJ As New ERP_DatabaseLayer.Workflow.WF_Workflow
        ' The combo's SelectedIndex is passed as the active filter, so the order of the combo
        ' items must match what Select_All expects.
        dt_ = OBJ.Select_All(cboIsActive_WF_Workflow.SelectedIndex, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Searches the RowID column for the remembered value. For example, if row 57 was current
        ' before a reload, the grid moves back to 57 when it is still present.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets the value to -1 first, so every early exit leaves "no row" rather than a stale id.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy so that removing columns does not change the table bound to the grid. It
    ''' drops internal id and user-id columns and gives the rest Persian captions for the report and
    ''' chart. Every named column must exist in Select_All's result, or Remove and Item calls fail.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")

            .Item("RowName").Caption = "نام گردش کار"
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

        ' The same trimmed table feeds both the report and the chart.
        Me.UcGridToolBar1.DataTableFastReport = dt
        Me.UcGridToolBar1.DataTableChart = dt
    End Sub

    ''' <summary>
    ''' Opens the entry form without setting FormMode_ or RowID_, unlike edit and view, and passes
    ''' only this form's name.
    ''' </summary>
    Private Sub ShowNewForm()
        '------- چک کردن دسترسی
        If Not IsAccess(41001, True) Then Exit Sub

        Dim frm As New WF_FrmNewWorkflow
        With frm
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Edit checks access before checking the row. View has no access check at all.
    ''' </summary>
    Private Sub ShowEditForm()
        '------- چک کردن دسترسی
        If Not IsAccess(42001, True) Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim frm As New WF_FrmNewWorkflow
        With frm
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.EditMode
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New WF_FrmNewWorkflow
        With frm
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.ViewMode
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Deletes every selected row through one SqlTransaction: the WF_Workflow object is built with
    ''' tr and cn, so each Delete_ call shares it, and Commit runs only after the loop finishes. If
    ''' Delete_ returns False, the grid moves to that row and the method leaves, so Commit is not
    ''' reached. Finally still closes the connection and, because the flag is set, skips the refresh
    ''' and message.
    ''' </summary>
    Private Sub DeleteRecord()
        '------- چک کردن دسترسی
        If Not IsAccess(43001, True) Then Exit Sub

        Dim RecordsSelectedCount As Integer = GridEX1.SelectedItems.Count
        If RecordsSelectedCount = 0 Then Exit Sub

        ''------- سوال قبل از حذف
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim cn As New SqlConnection(CnString)
        Dim RecordsDeletedCount As Integer = 0
        Dim IsDuplicateRecords As Boolean = False

        cn.Open()
        Dim tr As SqlTransaction = cn.BeginTransaction
        Dim OBJ As New ERP_DatabaseLayer.Workflow.WF_Workflow(tr, cn)
        ' The progress bar is sized to the selection. For example, 3 selected rows give a maximum
        ' of 3, and the bar advances by 1 per deleted row.
        With ProgressBarItem1
            .Visible = True
            .Maximum = RecordsSelectedCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            For Each RowItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Int64 = GetNumericValue(RowItem.GetRow().Cells("RowID").Value, -1)
                If OBJ.Delete_(GetNumericValue(RowID, -1)) Then
                    RecordsDeletedCount += 1
                Else
                    IsDuplicateRecords = True
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Sub
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Lets the window repaint the progress bar while the loop runs on the UI thread.
                My.Application.DoEvents()
            Next

            tr.Commit()

        Catch ex As Exception
            ' Resetting the count makes the Finally block skip the refresh and the success message
            ' after an error.
            RecordsDeletedCount = 0
            Msg.Err(ex.Message, "خطا")
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()

            ' The grid is refreshed and a count shown only when no row failed and at least one row
            ' was deleted, e.g. "3 records deleted".
            If IsDuplicateRecords = False Then
                If RecordsDeletedCount > 0 Then
                    Fill_Grid()
                    Msg.Info("تعداد " & RecordsDeletedCount.ToString & " رکورد حذف گردید ")
                End If
            End If

            ProgressBarItem1.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' آخرین وضعیت تنظیمات فرم بازیابی میشود
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadSettings()
        Try
            ' Restores the saved filter index, which fires SelectedIndexChanged and reloads the
            ' grid. Exceptions are swallowed so that a bad stored value does not stop the form
            ' from loading.
            cboIsActive_WF_Workflow.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_WF_Workflow

            Call ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' آخرین وضعیت تنظیمات فرم ذخیره میشود
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveSettings()
        Try
            ' Save must follow the assignment, or the new index is lost when the application
            ' exits.
            Settings_cboIsActive.Default.cboIsActive_WF_Workflow = cboIsActive_WF_Workflow.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called once from FormLoadEvents. Its body is empty, so the IsAccess calls in the show and
    ''' delete methods are the only access checks here.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub
#End Region
End Class
