' Lists the workflow steps received by the current user in GridEX1 and, for the selected step, the
' candidate next recipients in GridEX2. When the current row of GridEX1 changes, GridEX2 is
' reloaded and the action buttons are chosen from that row's function type and step result. Every
' action handler reads ids from the current GridEX1 row and writes through a helper that opens its
' own connection and transaction. It then calls Fill_Grid, which reloads under WhereCondition_ and
' moves back to the same RowID. Sending to the next person needs a current row in both grids and a
' recorded result, and inserts a child step in one transaction.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.PublicVariables

Partial Public Class WF_FrmCartable
    ''' <summary>
    ''' Set_current_RowID fills this just before each reload, and Fill_Grid searches for it
    ''' afterwards; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1 'ذخیره کد سطر جاری گرید
    ''' <summary>
    ''' Holds the table from the last Fill_Grid call; it is both the GridEX1 data source and the
    ''' source that SetFastReportDataTable copies.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so a caller must set it before showing the form for it to have
    ''' any effect.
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
    ''' Filter text passed to Select_RecivedProcessStepForCurrentUser; setting it through the
    ''' property does not reload the grid, only a later Fill_Grid does.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#Region "Form Event Handles"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the advanced search panel if it is open; a second Escape then closes
        ' the form.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
#End Region
#Region "Grid Event Handles"
    'رویداد تغییرسطر جاری
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        ' All seven action buttons are hidden first, so a row whose type matches no case, or a
        ' read that throws, leaves none of them showing; any exception here is swallowed.
        Try
            'Hide Buttons that related to previous current row
            btnAccepted.Visible = False
            btnNotAccepted.Visible = False
            btnCancelSelection.Visible = False
            btnDeleteRecord.Visible = False
            btnViewed.Visible = False
            btnNotDo.Visible = False
            btnSended.Visible = False

            ' Runs before the cell reads below, so GridEX2 follows the new row even if a later
            ' read throws.
            Fill_Grid_2() 'بارگزاری کارشناسان

            'Set Buttons Visibility
            Dim WF_Fix_FunctionType_ID_Current As Integer
            ' A missing or non-numeric cell becomes -1, which matches no case in the Select below.
            WF_Fix_FunctionType_ID_Current = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_FunctionType_ID_Current").Value, -1))
            Dim WF_Fix_ProcessStepResult_ID As Integer
            WF_Fix_ProcessStepResult_ID = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_ProcessStepResult_ID").Value, -1))
            Select Case WF_Fix_FunctionType_ID_Current
                Case CInt(ERP_Common.Enums.WF_Fix_FunctionType.NewRecord)
                    ' A result of -1 means no result is recorded yet, so NotDo is offered only for
                    ' pending steps.
                    If WF_Fix_ProcessStepResult_ID = -1 Then
                        btnNotDo.Visible = True
                    End If
                Case CInt(ERP_Common.Enums.WF_Fix_FunctionType.Ordinary)
                    If WF_Fix_ProcessStepResult_ID = -1 Then
                        btnNotDo.Visible = True
                    End If
                ' Selection steps offer accept and reject whatever result is already stored.
                Case CInt(ERP_Common.Enums.WF_Fix_FunctionType.Selection)
                    btnAccepted.Visible = True
                    btnNotAccepted.Visible = True
                Case CInt(ERP_Common.Enums.WF_Fix_FunctionType.Deletion)
                    ' Cancel is offered only once a record has been selected for this step.
                    If WF_Fix_ProcessStepResult_ID = CInt(ERP_Common.Enums.WF_Fix_ProcessStepResult.IsSelected) Then
                        btnCancelSelection.Visible = True
                    End If
                Case CInt(ERP_Common.Enums.WF_Fix_FunctionType.DeleteAction)
                    If WF_Fix_ProcessStepResult_ID = -1 Then
                        btnDeleteRecord.Visible = True
                    End If
                Case CInt(ERP_Common.Enums.WF_Fix_FunctionType.View)
                    If WF_Fix_ProcessStepResult_ID = -1 Then
                        btnViewed.Visible = True
                    End If
                Case CInt(ERP_Common.Enums.WF_Fix_FunctionType.DoWork)
                    If WF_Fix_ProcessStepResult_ID = -1 Then
                        btnNotDo.Visible = True
                    End If
                Case CInt(ERP_Common.Enums.WF_Fix_FunctionType.GetDataPack)
                    If WF_Fix_ProcessStepResult_ID = -1 Then
                        btnSended.Visible = True
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
    'رویداد فشار دادن کلیدها
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Home and End jump to the first or last row; the RowCount check skips an empty
                ' grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    'DoubleClick
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click runs the same path as btnDoWork.
        DoWork()
    End Sub
    Private Sub GridEX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX2.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX2.RowCount > 0 Then GridEX2.MoveFirst()
            Case Keys.End
                If GridEX2.RowCount > 0 Then GridEX2.MoveLast()
        End Select
    End Sub
#End Region
#Region "Toolbar Event Handles"
    '-----------------------------------------------------Search Button click--------------------------------------------------------------------
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the advanced search panel; its own close button and Escape also hide it.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    'QuickSearch
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Replaces the whole filter rather than combining it with any advanced-search clause.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    'AdvanceSearch
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The panel is hidden only after the grid has reloaded with the new filter.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region
#Region "Button Click Event Handles"
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' Disabled during the loop and re-enabled in Finally, so an exception from Add cannot
            ' leave it disabled.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                ' Adds every row index from 0 to RowCount-1; with zero rows the loop does not run.
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try


    End Sub
    Private Sub btnStartProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartProcess.Click
        Dim Frm_Name As String = "WF_FrmStartNewProcess"
        ' Only one window with this name may be open; if one is, the click does nothing and the
        ' existing window is not focused.
        If ClsGeneral.IsFormOpen(Frm_Name) Then
            Exit Sub
        End If
        With New WF_FrmStartNewProcess
            .IsShowMaximized = False
            .Name = Frm_Name
            .Show()
            .Focus()
        End With
    End Sub
    'ارسال کار به نفر بعدی
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Both grids need a current data row, because INSERT_ reads the step from GridEX1 and the
        ' recipient from GridEX2.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Validating_ reads GridEX1.CurrentRow directly, so it must come after the guards above.
        If Validating_() = False Then Exit Sub

        If Msg.Question("آیا کار انتخاب شده به نفر بعدی ارسال گردد", "ارسال کار به نفر بعدی") = MsgBoxResult.No Then Exit Sub

        ' Clears earlier error state so MsgErr shows only what INSERT_ recorded, which is the
        ' exception message when one occurs.
        Err_.ClearErr()
        If INSERT_() = False Then Err_.MsgErr() : Exit Sub

        ' The description box is cleared only after a successful insert, so the typed text
        ' survives a failure.
        txtRowDesc.Text = "" 'Clear Text
        Fill_Grid() 'Refresh Grid
        Msg.Info("کار انتخاب شده با موفقیت به نفر بعدی ارسال شد")
    End Sub
    Private Sub btnDoWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoWork.Click
        DoWork()
    End Sub
    Private Sub btnViewWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewWork.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Same parameters as DoWork, but handed to DoWork_View.
        Dim WorkParams As Workflow.WF_WorkParams
        WorkParams = New Workflow.WF_WorkParams
        'Set Params
        WorkParams.RecordRowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RecordRowID").Value, -1))
        WorkParams.WF_Fix_Function_ID = CType(Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_Function_ID_Current").Value, -1)), ERP_Common.Enums.WF_Fix_Function)
        WorkParams.WF_Fix_FunctionType_ID = CType(Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_FunctionType_ID_Current").Value, -1)), ERP_Common.Enums.WF_Fix_FunctionType)
        ' The step id is the grid row's RowID; a missing value becomes -1.
        WorkParams.WF_ProcessStep_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        WorkParams.WF_Fix_ProcessStepResult_ID = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_ProcessStepResult_ID").Value, -1))
        'Do Work
        Dim DoWorkPars As New Workflow.WF_Operations
        DoWorkPars.DoWork_View(WorkParams)
    End Sub
    Private Sub btnWorkflowGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkflowGraph.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        'Get Start Relation RowID
        Dim dt As DataTable
        Dim obj As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        ' A missing workflow id is passed on as -1, and the returned relation id is then looked up
        ' with Select_By_RowID.
        Dim WF_WorkflowRelations_ID_StartRelation As Int64 = obj.Get_RowID_StartRelation(Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Process_WF_Workflow_ID").Value, -1)))
        Dim WF_Workflow_N As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("WF_Workflow_N_Main").Value, "")
        dt = obj.Select_By_RowID(WF_WorkflowRelations_ID_StartRelation)
        'Get WF_WorkflowFix_Function_ID_Left_
        Dim WF_WorkflowFix_Function_ID_Left_ As Int64 = -1
        ' If no relation row is found, the graph still opens with -1 as its left function id.
        If dt.Rows.Count > 0 Then
            WF_WorkflowFix_Function_ID_Left_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("WF_WorkflowFix_Function_ID_Left"), -1))
        End If
        ' A new graph window opens on every click; unlike btnStartProcess, there is no
        ' single-instance check.
        With New WF_WorkflowGraph
            .WF_WorkflowFix_Function_ID_Left_ = WF_WorkflowFix_Function_ID_Left_
            .WorkflowName = WF_Workflow_N
            .Show()
            .Focus()
        End With

    End Sub
    Private Sub btnAccepted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccepted.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        'Update
        Dim WF_ProcessStep_ID_ As Int64
        WF_ProcessStep_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        ' The helper returns False on any failure without recording a message, so the click just
        ' ends with no feedback and no refresh.
        If UPDATE_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, ERP_Common.Enums.WF_Fix_ProcessStepResult.IsAccepted) = False Then Exit Sub
        Fill_Grid()
        Msg.Info("کار پذیرفته شد")
    End Sub
    Private Sub btnNotAccepted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotAccepted.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        'Update
        Dim WF_ProcessStep_ID_ As Int64
        WF_ProcessStep_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        If UPDATE_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, ERP_Common.Enums.WF_Fix_ProcessStepResult.IsNotAccepted) = False Then Exit Sub
        Fill_Grid()
        Msg.Info("کار رد شد")
    End Sub
    Private Sub btnCancelSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelSelection.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim WF_ProcessStep_ID_ As Int64
        ' RecordRowID is read again below only to check that a record was selected before anything
        ' is written.
        WF_ProcessStep_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        'Check is Record is Selected
        If WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RecordRowID").Value, -1) = -1 Then Msg.Err("رکورد گزینش شده ای یافت نشد", "خطا") : Exit Sub
        'Update RecordRowID and WF_Fix_ProcessStepResult_ID
        If UPDATE_RecordRowID_To_Null(WF_ProcessStep_ID_) = False Then Exit Sub
        'Finish
        Fill_Grid()
        Msg.Info("رکورد گزینش شده لغو گردید")
    End Sub
    'btnViewed
    Private Sub btnViewed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewed.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        'Update
        Dim WF_ProcessStep_ID_ As Int64
        WF_ProcessStep_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        If UPDATE_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, ERP_Common.Enums.WF_Fix_ProcessStepResult.ViewRecord) = False Then Exit Sub
        Fill_Grid()
        Msg.Info("کار مشاهده شد")
    End Sub
    Private Sub btnDeleteRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRecord.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Clears error state so the text added in the Sec_ block contains only this delete
        ' attempt's error.
        Err_.ClearErr()

        Dim WorkParams As Workflow.WF_WorkParams
        ' Set to True only after the delete and the refresh both succeed; the Sec_ block uses it
        ' to pick the failure path.
        Dim R As Boolean = False
        WorkParams = New Workflow.WF_WorkParams
        'Set Params
        WorkParams.RecordRowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RecordRowID").Value, -1))
        WorkParams.WF_Fix_Function_ID = CType(Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_Function_ID_Current").Value, -1)), ERP_Common.Enums.WF_Fix_Function)
        WorkParams.WF_Fix_FunctionType_ID = CType(Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_FunctionType_ID_Current").Value, -1)), ERP_Common.Enums.WF_Fix_FunctionType)
        WorkParams.WF_ProcessStep_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        'Do Work
        Dim DoWorkPars As New Workflow.WF_Operations
        ' On failure the jump skips the refresh and success message, leaving R False for the block
        ' at Sec_.
        If DoWorkPars.DoWork_DeleteRecord(WorkParams) = False Then GoTo Sec_
        Fill_Grid()
        R = True
        Msg.Info("رکورد گزینش شده با موفقیت حذف گردید")
' On failure, the step gets a fail description and the Failed result, the grid is reloaded so the
' row shows that state, and the message is shown; the return value of UPDATE_FailDesc is not
' checked.
Sec_:
        'عملگر درپردازش های بعد قراردادد شده کار ثبت کننده است
        If R = False Then
            ' The prefixed text goes into Err_.ErrDesc for MsgErr and is also stored on the step
            ' as its fail description.
            Dim str As String = "امکان حذف رکورد وجود ندارد" & vbCrLf & Err_.ErrDesc
            Err_.ErrDesc = str
            UPDATE_FailDesc(WorkParams.WF_ProcessStep_ID, str)
            Fill_Grid()
            Err_.MsgErr()
        End If
    End Sub
    Private Sub btnNotDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotDo.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        'Update
        Dim WF_ProcessStep_ID_ As Int64
        WF_ProcessStep_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        If UPDATE_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, ERP_Common.Enums.WF_Fix_ProcessStepResult.NotDo) = False Then Exit Sub
        Fill_Grid()
        Msg.Info("وضعیت کار به انجام نشد ، بروز رسانی گردید")
    End Sub
    Private Sub btnSended_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSended.Click
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        'Update
        Dim WF_ProcessStep_ID_ As Int64
        WF_ProcessStep_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        ' Sets the result to Task_Being_Done and the status to IsDone together in one transaction.
        If UPDATE_WF_Fix_ProcessStepResult_ID_Sended(WF_ProcessStep_ID_) = False Then Exit Sub
        Fill_Grid()
        Msg.Info("کار ارسال شد")
    End Sub
#End Region
    Private Sub FormLoadEvents()

        ' The only place the property is used, so it must be set before Load fires.
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' The toolbar name joins the form name with the current user's RowID; for a user with
            ' RowID 15 it ends in 15, so the key differs per user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' Starting filter, in the same "and …" shape as the clauses that the search controls later
        ' put in its place.
        WhereCondition_ = "and (1=1)"

        ' The grid is filled before the search and toolbar controls load and before LoadSettings
        ' styles the grids.
        Fill_Grid() ' load data
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Saves the current RowID, reruns the query with WhereCondition_, rebinds GridEX1, gives a
    ''' copy to the toolbar, and then searches the RowID column for the saved id; if it was -1 or
    ''' the row is gone, no row matches.
    ''' </summary>
    Public Sub Fill_Grid() 'Load Datas
        'رکورد جاری را قبل از رفرش گرید پیدا میکند
        Set_current_RowID()

        '-------------------get grid data----------------------------------
        Dim objProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep
        ' The query runs again on every call; the table only ever reflects the filter at the
        ' moment of the call.
        dt_ = objProcessStep.Select_RecivedProcessStepForCurrentUser(Enums.IsActive.ALL, WhereCondition_)
        GridEX1.DataSource = dt_
        'fast report
        SetFastReportDataTable()
        '--------------------------------------------------------------------
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1) 'Restore  current_Id
    End Sub
    ''' <summary>
    ''' Resets to -1 first, so when a guard exits early the old id is not reused after the reload.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    Private Sub SetFastReportDataTable()
        ' A copy is taken so the caption change does not touch dt_, the table bound to GridEX1;
        ' the same copy serves both the report and the chart.
        Dim DT As DataTable = dt_.Copy
        'set caption columns name
        With DT.Columns()
            .Item("RowID").Caption = "کد سیستمی"
        End With
        UcGridToolBar1.DataTableFastReport = DT
        UcGridToolBar1.DataTableChart = DT

    End Sub
    ''' <summary>
    ''' Loads the next candidates for the current GridEX1 row; with no current row, both ids stay -1
    ''' and the query is still run with those values.
    ''' </summary>
    Public Sub Fill_Grid_2() 'Load Datas
        Dim dt As DataTable
        Dim WF_WorkflowRelations As ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        'Get WF_WorkflowFix_Function_ID_Right and WF_Fix_ProcessStepResult_ID
        Dim WF_WorkflowFix_Function_ID_Right As Int64 = -1
        Dim WF_Fix_ProcessStepResult_ID As Integer = -1
        ' The row's right-hand function id and step result decide which candidates are listed.
        If GridEX1.RowCount > 0 AndAlso Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex >= 0 Then
            WF_WorkflowFix_Function_ID_Right = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_WorkflowFix_Function_ID_Right").Value, -1))
            WF_Fix_ProcessStepResult_ID = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_ProcessStepResult_ID").Value, -1))
        End If

        WF_WorkflowRelations = New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        ' Accepted maps to condition 1, not accepted to 2, and any other result to -1; for
        ' example, a row with function id 42 and result IsAccepted gives Select_NextCandidate(ALL,
        ' 42, 1, "").
        Dim ConditionNO As Integer = -1
        Select Case WF_Fix_ProcessStepResult_ID
            Case CInt(ERP_Common.Enums.WF_Fix_ProcessStepResult.IsAccepted)
                ConditionNO = 1 'Accepted
            Case CInt(ERP_Common.Enums.WF_Fix_ProcessStepResult.IsNotAccepted)
                ConditionNO = 2 'NotAccepted
        End Select
        dt = WF_WorkflowRelations.Select_NextCandidate(Enums.IsActive.ALL, WF_WorkflowFix_Function_ID_Right, ConditionNO, "")
        GridEX2.DataSource = dt
    End Sub
    ''' <summary>
    ''' Requires a current GridEX1 row; the only rule checked is that a result has been recorded,
    ''' and -1 stops the send with an error.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim R As Boolean = True

        'Check Current Work is done 
        Dim WF_Fix_ProcessStepResult_ID As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_ProcessStepResult_ID").Value, -1))
        ' Shows the error and returns False at once, so R is only ever returned as True.
        If WF_Fix_ProcessStepResult_ID = -1 Then Msg.Err("کار انجام نشده است ، امکان ارسال به نفر بعدی وجود ندارد", "خطا") : Return False
        Return R
    End Function
    ''' <summary>
    ''' Adds the child step, marks the parent done, and for a StartNewProcess target also closes the
    ''' new step and possibly the process, all in one transaction; it returns True only after
    ''' Commit.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim RES_Boolean As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim TR As SqlClient.SqlTransaction
        Try
            cn_.Open()
            TR = cn_.BeginTransaction

            'Insert to WF_ProcessStep
            Dim RowDesc As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            Dim WF_Process_ID As Int64
            WF_Process_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Process_ID").Value, -1))
            Dim WF_ProcessStep_ID_Parent As Int64
            ' The current GridEX1 step becomes the parent of the step being created.
            WF_ProcessStep_ID_Parent = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            Dim WF_WorkflowFix_Function_ID_To As Int64
            ' The target function id comes from the RowID of the chosen GridEX2 candidate row.
            WF_WorkflowFix_Function_ID_To = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1))
            Dim SC_Roles_ID_To As Object
            SC_Roles_ID_To = WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("SC_Roles_ID_To").Value, -1)
            ' A missing role is turned into DBNull so the column is stored as NULL rather than -1;
            ' the user and record ids below follow the same rule.
            If SC_Roles_ID_To = -1 Then SC_Roles_ID_To = DBNull.Value
            Dim SC_UserInfo_ID_To As Object
            SC_UserInfo_ID_To = WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("SC_UserInfo_ID_To").Value, -1)
            If SC_UserInfo_ID_To = -1 Then SC_UserInfo_ID_To = DBNull.Value
            Dim RecordRowID As Object
            RecordRowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RecordRowID").Value, -1)
            If RecordRowID = -1 Then RecordRowID = DBNull.Value
            Dim RowIdentifier_insert_ As Int64
            Dim WF_ProcessStep = New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TR, cn_)
            ' The new step starts with status IsSended and carries the trimmed description text.
            If WF_ProcessStep.Insert_(WF_Process_ID, Enums.WF_Fix_ProcessStepStatus.IsSended, WF_ProcessStep_ID_Parent, WF_WorkflowFix_Function_ID_To, _
                                      SC_Roles_ID_To, SC_UserInfo_ID_To, RecordRowID, txtRowDesc.Text.Trim, RowDesc) = False Then GoTo Sec_
            ' Looks up the new row by its identifier; the parent step is then marked IsDone
            ' through the same transaction.
            RowIdentifier_insert_ = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("WF_ProcessStep", RowDesc)
            'Update WF_Fix_ProcessStepStatus_ID
            If WF_ProcessStep.Update_WF_Fix_ProcessStepStatus_ID(WF_ProcessStep_ID_Parent, ERP_Common.Enums.WF_Fix_ProcessStepStatus.IsDone) = False Then GoTo Sec_
            'Check is StartFunction
            Dim WF_Fix_FunctionType_ID_To As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("WF_Fix_FunctionType_ID_To").Value, -1))
            ' A StartNewProcess target has no one to act on it, so the new step is marked done at
            ' once and the process is checked for open steps.
            If WF_Fix_FunctionType_ID_To = CInt(ERP_Common.Enums.WF_Fix_FunctionType.StartNewProcess) Then
                'update status of startfunction
                If WF_ProcessStep.Update_WF_Fix_ProcessStepStatus_ID(RowIdentifier_insert_, ERP_Common.Enums.WF_Fix_ProcessStepStatus.IsDone) = False Then GoTo Sec_
                'Update WF_Fix_ProcessStatus_ID if no active function found
                'Check is no active function in process then set process.WF_Fix_ProcessStatus_ID as IsDone
                If WF_ProcessStep.Get_Count_UnderProcess(WF_Process_ID) = 0 Then
                    ' Built on the same transaction and connection, so the process update commits
                    ' or rolls back together with the step changes.
                    Dim WF_Process As ERP_DatabaseLayer.Workflow.WF_Process = New ERP_DatabaseLayer.Workflow.WF_Process(TR, cn_)
                    If WF_Process.Update_(WF_Process_ID, Enums.WF_Fix_ProcessStatus.IsDone) = False Then GoTo Sec_
                End If
            End If

            ' Reached only when every step above returned True.
            TR.Commit()
            RES_Boolean = True
        Catch ex As Exception
            ' The message is kept for btnSave_Click, which shows it through Err_.MsgErr.
            Err_.ErrDesc = ex.Message

        Finally

        End Try
' Sec_ is reached on success, after any GoTo, and after an exception caught by the Catch.
' Commit runs only on the success path, and closing a SqlConnection with an uncommitted
' transaction rolls it back, so a failed step leaves no partial rows.
Sec_:
        If cn_.State = ConnectionState.Open Then cn_.Close()
        TR = Nothing
        cn_ = Nothing
        Return RES_Boolean
    End Function
    ''' <summary>
    ''' Writes one step result in its own transaction; any exception is swallowed and the function
    ''' returns False without setting an error message.
    ''' </summary>
    Private Function UPDATE_WF_Fix_ProcessStepResult_ID(ByVal WF_ProcessStep_ID_ As Int64, ByVal WF_Fix_ProcessStepResult_ID_ As ERP_Common.Enums.WF_Fix_ProcessStepResult) As Boolean
        Dim RES_Boolean As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim TR As SqlClient.SqlTransaction
        Try
            cn_.Open()
            TR = cn_.BeginTransaction

            Dim WF_ProcessStep As ERP_DatabaseLayer.Workflow.WF_ProcessStep = New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TR, cn_)
            If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, WF_Fix_ProcessStepResult_ID_) = False Then GoTo Sec_

            TR.Commit()
            RES_Boolean = True
        Catch ex As Exception

        Finally

        End Try
Sec_:
        If cn_.State = ConnectionState.Open Then cn_.Close()
        TR = Nothing
        cn_ = Nothing
        Return RES_Boolean
    End Function
    ''' <summary>
    ''' Sets both RecordRowID and the result to NULL in one transaction, so the row reads as pending
    ''' again afterwards and NotDo or Cancel visibility is recomputed from -1.
    ''' </summary>
    Private Function UPDATE_RecordRowID_To_Null(ByVal WF_ProcessStep_ID_ As Int64) As Boolean
        Dim RES_Boolean As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim TR As SqlClient.SqlTransaction
        Try
            cn_.Open()
            TR = cn_.BeginTransaction

            Dim WF_ProcessStep As ERP_DatabaseLayer.Workflow.WF_ProcessStep = New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TR, cn_)
            ' Both updates must succeed for the commit; if either fails, neither is kept.
            If WF_ProcessStep.Update_RecordRowID(WF_ProcessStep_ID_, DBNull.Value) = False Then GoTo Sec_
            If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, DBNull.Value) = False Then GoTo Sec_

            TR.Commit()
            RES_Boolean = True
        Catch ex As Exception

        Finally

        End Try
Sec_:
        If cn_.State = ConnectionState.Open Then cn_.Close()
        TR = Nothing
        cn_ = Nothing
        Return RES_Boolean
    End Function
    ''' <summary>
    ''' Stores the failure text and sets the result to Failed together; exceptions are swallowed and
    ''' give False.
    ''' </summary>
    Private Function UPDATE_FailDesc(ByVal WF_ProcessStep_ID_ As Int64, ByVal FailDesc_ As String) As Boolean
        Dim RES_Boolean As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim TR As SqlClient.SqlTransaction
        Try
            cn_.Open()
            TR = cn_.BeginTransaction

            Dim WF_ProcessStep As ERP_DatabaseLayer.Workflow.WF_ProcessStep = New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TR, cn_)
            If WF_ProcessStep.Update_FailDesc(WF_ProcessStep_ID_, FailDesc_) = False Then GoTo Sec_
            If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, ERP_Common.Enums.WF_Fix_ProcessStepResult.Failed) = False Then GoTo Sec_

            TR.Commit()
            RES_Boolean = True
        Catch ex As Exception

        Finally

        End Try
Sec_:
        If cn_.State = ConnectionState.Open Then cn_.Close()
        TR = Nothing
        cn_ = Nothing
        Return RES_Boolean
    End Function
    ''' <summary>
    ''' Marks the step as being done and completes its status in one transaction, for the
    ''' GetDataPack send action.
    ''' </summary>
    Private Function UPDATE_WF_Fix_ProcessStepResult_ID_Sended(ByVal WF_ProcessStep_ID_ As Int64) As Boolean
        Dim RES_Boolean As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim TR As SqlClient.SqlTransaction
        Try
            cn_.Open()
            TR = cn_.BeginTransaction

            Dim WF_ProcessStep As ERP_DatabaseLayer.Workflow.WF_ProcessStep = New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TR, cn_)
            If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, ERP_Common.Enums.WF_Fix_ProcessStepResult.Task_Being_Done) = False Then GoTo Sec_
            If WF_ProcessStep.Update_WF_Fix_ProcessStepStatus_ID(WF_ProcessStep_ID_, ERP_Common.Enums.WF_Fix_ProcessStepStatus.IsDone) = False Then GoTo Sec_

            TR.Commit()
            RES_Boolean = True
        Catch ex As Exception

        Finally

        End Try
Sec_:
        If cn_.State = ConnectionState.Open Then cn_.Close()
        TR = Nothing
        cn_ = Nothing
        Return RES_Boolean
    End Function
    ''' <summary>
    ''' Builds the work parameters from the current GridEX1 row, including the current result, and
    ''' hands them to WF_Operations.DoWork; this method does not refresh the grid afterwards.
    ''' </summary>
    Private Sub DoWork()
        'Validate
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim WorkParams As New Workflow.WF_WorkParams
        'Set Params
        WorkParams.RecordRowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RecordRowID").Value, -1))
        ' The function and type ids are cast to their enums straight from the cell values; a
        ' missing cell becomes -1 before the cast.
        WorkParams.WF_Fix_Function_ID = CType(Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_Function_ID_Current").Value, -1)), ERP_Common.Enums.WF_Fix_Function)
        WorkParams.WF_Fix_FunctionType_ID = CType(Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_FunctionType_ID_Current").Value, -1)), ERP_Common.Enums.WF_Fix_FunctionType)
        WorkParams.WF_ProcessStep_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        WorkParams.WF_Fix_ProcessStepResult_ID = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Fix_ProcessStepResult_ID").Value, -1))
        'Do Work
        Dim DoWorkPars As New Workflow.WF_Operations
        DoWorkPars.DoWork(WorkParams)
    End Sub
    ''' <summary>
    ''' Styles both grids; an exception here is ignored, so the form still opens with default
    ''' styling.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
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
