' Lets the current user start a new workflow process from a form with two grids. The upper grid
' lists the workflow start relations returned for the current user, filtered by the SQL fragment
' in WhereCondition_. Each change of its current cell reloads the lower grid with candidate next
' steps for the selected relation's left function ID. Saving reads the current row of both grids
' and, in one SQL transaction, writes a process row, a start step marked successful, and a waiting
' next step linked to it. Fill_Grid records the selected RowID before rebinding so it can select
' that row again afterwards.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports System.Windows.Forms.AxHost
Imports WelmeviaLibrary.WelmeviaValidation
Public Class WF_FrmStartNewProcess

    ''' <summary>
    ''' RowID of the upper grid's selected row, captured just before a reload; -1 means no row was
    ''' selected or the cell was not numeric.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest table bound to the upper grid; SetFastReportDataTable works on a copy of it, so it
    ''' must be assigned before that call.
    ''' </summary>
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' SQL condition fragment passed to Select_StartForCurrentUser; the property setter and both
    ''' filter panels' search events write this same field.
    ''' </summary>
    Private WhereCondition_ As String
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

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating filter panel, and closes the form only when that panel
        ' is already hidden.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the lower grid in step with the upper one, so the next-step candidates always belong
    ''' to the selected start relation.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(sender As Object, e As EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub

    Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub
    Private Sub GridEX2_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX2.RowCount > 0 Then
                    GridEX2.MoveFirst()
                End If
            Case System.Windows.Forms.Keys.End
                If GridEX2.RowCount > 0 Then
                    GridEX2.MoveLast()
                End If
        End Select
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' The toolbar's search button toggles the floating filter panel; ucWhere1 is not affected.
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    ''' <summary>
    ''' Same as the ucWhere1 handler, but this panel also hides itself once the search has run.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Both grids need a real current row, because INSERT_ reads cells from each of them
        ' without checking again.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Confirmation prompt; answering No leaves the database untouched.
        If WelmeviaLibrary.Msg.Question("آیا گردش کار انتخاب شده آغاز گردد", "ایجاد گردش کار جدید") = MsgBoxResult.No Then Exit Sub

        If Me.Validating_() = False Then Exit Sub
        ' Resets the shared error holder so that MsgErr shows only the message INSERT_ sets on
        ' failure.
        PublicVariables.Err_.ClearErr()

        If Me.INSERT_() = False Then
            PublicVariables.Err_.MsgErr()
            Exit Sub
        End If

        ' The description is cleared only after success, so on failure the user's text stays in
        ' place for another try.
        txtRowDesc.Text = ""
        WelmeviaLibrary.Msg.Info("گردش کار انتخاب شده با موفقیت آغاز شد")
    End Sub

#Region "Form Event Functions"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' Adding the current user's RowID gives the toolbar a different name for each user on
            ' this form, while the report name stays per form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' A condition that is always true, so the first load is unfiltered.
        WhereCondition_ = "and (1=1)"

        ' The grid is filled before the filter and toolbar controls run their own load routines.
        Call Fill_Grid()
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()


        Call SetUserAccess()
        Call LoadSettings()

    End Sub
    Public Sub Fill_Grid()
        ' Must run while the old data is still bound; once DataSource is replaced, the current row
        ' belongs to the new table.
        Call Set_current_RowID()

        Dim obj As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        dt_ = obj.Select_StartForCurrentUser(Enums.IsActive.All, WhereCondition_)
        Me.GridEX1.DataSource = dt_
        Call SetFastReportDataTable()
        ' Searches the new data for the saved RowID so the selection survives a reload after a
        ' filter search.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' GetNumericValue falls back to -1 when the cell is null or not numeric.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so the caption change does not reach the table bound to the grid; report
        ' and chart share that one copy.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Item("RowID").Caption = "کد سیستمی"
        End With
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub

    Public Sub Fill_Grid_2()

        ' Stays -1 unless the upper grid has a valid current row; Select_NextCandidate is then
        ' still called with -1, and the lower grid shows whatever that returns.
        Dim Current_Step_ID As Int64 = -1
        If Me.GridEX1.RowCount > 0 Then
            If Not IsNothing(Me.GridEX1.CurrentRow) Then
                If GridEX1.CurrentRow.RowIndex >= 0 Then
                    ' The selected relation's left function ID is the step whose next candidates
                    ' are listed.
                    Current_Step_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("WF_WorkflowFix_Function_ID_Left").Value, -1)
                End If
            End If
        End If

        Dim obj As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        Dim dt_2 As DataTable = obj.Select_NextCandidate(Enums.IsActive.All, Current_Step_ID, -1, "")
        GridEX2.DataSource = dt_2
    End Sub

    Private Function Validating_() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when all four writes succeed and the transaction commits; otherwise the
    ''' message in Err_ explains why, if an exception occurred.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim Inserted As Boolean = False
        ' One connection and transaction are passed to both the WF_Process and WF_ProcessStep
        ' objects, so every insert and update below commits or is dropped together.
        Dim cn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr As System.Data.SqlClient.SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction()

            ' A new unique identifier is stored with the row and then used to look up the
            ' generated RowID, because Insert_ returns only a Boolean.
            Dim WF_Process_UniID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim obj_WF_Process As New ERP_DatabaseLayer.Workflow.WF_Process(tr, cn)
            Dim WF_Workflow_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Workflow_ID").Value, -1)
            'نکته مهم*****
            ' مبدا فرآیند قبل یا ابتدائا بعد از ایجاد ناخدا در زمان تعریف سیر گردش کار به دست می آید
            'In Function Select_LeftMost_Node_LeftIsNothing یا Identify_LeftMost_Node_LeftIsNothing
            ' Nodes هایی که چپ آنها بطور فیزکی تعریف نشده یا چپ آنها Nothing می باشد
            'به و WF_Workflow_ID نگاشته می شود
            ' در جدول فرآیند
            'درج آن
            'و ابتدای سیر انجام عملیات در جدول Fix_Function_ID_Left مقدار عتمت چپ
            'وجود دارد
            'بگیریم و داده ها را درج کنیم WF_Workflow_ID و ماکسیمم Fix_Function_ID_Left
            ' از جدول سیر انجام کار مقدار بیشترین
            'نیاز می باشد
            ' در زمان شروع کار جدید
            'WF_Process_ID
            'بطور کلی 
            'بدست می اید
            Dim WF_Process_ID As Int64
            ' Exit Try on a failed write skips Commit, leaving Inserted False.
            If obj_WF_Process.Insert_(WF_Workflow_ID, Enums.WF_Fix_ProcessStatus.InProgress, "", WF_Process_UniID) = False Then Exit Try
            WF_Process_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("WF_Process", WF_Process_UniID)

            Dim WF_ProcessStep_UniID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim WF_WorkflowRelations_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            Dim SC_Roles_ID_From As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("SC_Roles_ID").Value, -1)
            Dim obj_WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, cn)
            ' Start step: Start status, no previous step, the upper grid's relation and role, and
            ' the current user as actor.
            If obj_WF_ProcessStep.Insert_(WF_Process_ID, Enums.WF_Fix_ProcessStepStatus.Start, DBNull.Value, WF_WorkflowRelations_ID, SC_Roles_ID_From, PublicVariables.CurrentUserInfo_.RowID, DBNull.Value, "", WF_ProcessStep_UniID) = False Then Exit Try
            Dim WF_ProcessStep_ID_From As Int64 = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("WF_ProcessStep", WF_ProcessStep_UniID)

            'وضعیت گام شروع را به شروع موفق در می اوریم
            If obj_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_From, Enums.WF_Fix_ProcessStepResult.Success) = False Then Exit Try


            'ثبت گام بعدی
            Dim WF_ProcessStep_UniID_2 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            ' Next step data comes from the lower grid's current row: its relation, target role
            ' and target user.
            Dim WF_WorkflowRelations_ID_To As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
            Dim SC_Roles_ID_To As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("SC_Roles_ID_To").Value, -1)
            Dim SC_UserInfo_ID_To As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("SC_UserInfo_ID_To").Value, -1)
            ' Waiting step linked back to the start step through WF_ProcessStep_ID_From, carrying
            ' the trimmed description.
            If obj_WF_ProcessStep.Insert_(WF_Process_ID, Enums.WF_Fix_ProcessStepStatus.Waiting, WF_ProcessStep_ID_From, WF_WorkflowRelations_ID_To, SC_Roles_ID_To, SC_UserInfo_ID_To, DBNull.Value, txtRowDesc.Text.Trim, WF_ProcessStep_UniID_2) = False Then Exit Try

            ' Reached only when every earlier write returned True.
            tr.Commit()
            Inserted = True
        Catch ex As Exception
            ' Keeps the exception text for MsgErr in btnSave_Click.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        ' The connection is closed on every path, whether or not the commit happened.
        If cn.State = ConnectionState.Open Then cn.Close()
        tr = Nothing
        cn = Nothing

        Return Inserted
    End Function
#End Region

#Region "Save And Load Settings"
    Private Sub LoadSettings()
        Try
            ' Styling errors are swallowed so they cannot stop the form from loading.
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
#End Region

    Private Sub SetUserAccess()

    End Sub

    Private Sub btnWorkflowGraph_Click(sender As Object, e As EventArgs) Handles btnWorkflowGraph.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim obj As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        ' Finds the start relation of the selected workflow, then reads that relation's left
        ' function ID; the ID stays -1 if no relation row comes back.
        Dim WF_WorkflowRelations_ID As Int64 = obj.Get_RowID_StartRelation(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WF_Workflow_ID").Value, -1))
        Dim WorkflowName As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("WF_Workflow_N").Value, "")
        Dim dt As DataTable = obj.Select_By_RowID(WF_WorkflowRelations_ID)
        Dim WF_WorkflowFix_Function_ID_Left_ As Int64 = -1
        If dt.Rows.Count > 0 Then
            WF_WorkflowFix_Function_ID_Left_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("WF_WorkflowFix_Function_ID_Left"), -1)
        End If
        ' The graph opens as a separate, non-modal window, so several can be open at once.
        Dim frm As New WF_WorkflowGraph
        With frm
            .WF_WorkflowFix_Function_ID_Left_ = WF_WorkflowFix_Function_ID_Left_
            .WorkflowName = WorkflowName
            .Show()
            .Focus()
        End With
    End Sub
End Class
