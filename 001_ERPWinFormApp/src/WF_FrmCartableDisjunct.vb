' Lists the workflow candidates that can receive the current work item and, on save, sends the
' item to the selected candidate by inserting a new process step. The caller must set the public
' ID fields before the form loads, because Load fills the grid from them once. Saving checks the
' selection, asks for confirmation, then runs INSERT_ inside one SQL transaction. When the target
' function is a result, the new step is completed at once, and the whole process is completed too
' when no step is still under process.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.General

Public Class WF_FrmCartableDisjunct

#Region " define variables "

    ''' <summary>
    ''' Both this field and the accept-condition ID are filters for the candidate query in
    ''' Fill_Grid_2, so changing them after load has no effect until that method is called again.
    ''' </summary>
    Public WF_WorkflowFix_Function_ID_Left_ As Long = -1
    Public WF_Fix_AcceptCondition_ID_ As Integer = -1
    Public WF_Process_ID_ As Long = -1
    Public WF_ProcessStep_ID_Previous_ As Long = -1
    ''' <summary>
    ''' Held as Object so INSERT_ can replace the -1 default with DBNull.Value before passing it to
    ''' the insert.
    ''' </summary>
    Public RecordRowID_ As Object = -1
    Private IsShowMaximized_ As Boolean = False

#End Region

#Region " define properties "

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

#End Region

#Region " Form Events "

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()

    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                Close()
        End Select

    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last row, guarded so an empty grid is never moved.
    ''' </summary>
    Private Sub GridEX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX2.KeyDown

        Select Case e.KeyCode

            Case Keys.Home
                If GridEX2.RowCount > 0 Then
                    GridEX2.MoveFirst()
                End If

            Case Keys.End
                If GridEX2.RowCount > 0 Then
                    GridEX2.MoveLast()
                End If

        End Select

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' Every later step reads GridEX2.CurrentRow, so saving stops unless a real row is
        ' selected.
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) = True Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub
        If Validating_() = False Then Exit Sub

        If Msg.Question("آیا کار انتخاب شده به نفر بعدی ارسال گردد", "ارسال کار به نفر بعدی") = MsgBoxResult.No Then Exit Sub

        Err_.ClearErr()
        If INSERT_() = False Then
            Err_.MsgErr()
        Else
            ' The description box is cleared only after a committed send; on failure its text
            ' stays for another try.
            txtRowDesc.Text = ""
            Msg.Info("کار انتخاب شده با موفقیت به نفر بعدی ارسال شد")
        End If

    End Sub

#End Region

#Region " FormEvents Procedures "

    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        Fill_Grid_2()
        SetUserAccess()
        LoadSettings()

    End Sub

#End Region

#Region " Fill Grid Procedures "

    ''' <summary>
    ''' Asks only for active candidates for the left function and accept condition, passing an empty
    ''' string as the last argument.
    ''' </summary>
    Public Sub Fill_Grid_2()

        Dim tbl As DataTable
        Dim WF_WorkflowRelations_ As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        tbl = WF_WorkflowRelations_.Select_NextCandidate(Enums.IsActive.Active, WF_WorkflowFix_Function_ID_Left_, WF_Fix_AcceptCondition_ID_, "")
        GridEX2.DataSource = tbl

    End Sub

#End Region

#Region " DML Procedure "

    Private Function Validating_() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns True only after Commit; any False from a database call or any exception leaves
    ''' RetVal False, and the exception message goes to Err_.ErrDesc for btnSave_Click to show.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim RetVal As Boolean = False
        Dim WF_ProcessStep_ID_ As Long
        Dim IntanceConnection As New SqlConnection(CnString)
        Dim Transaction As SqlTransaction

        Try

            IntanceConnection.Open()
            Transaction = IntanceConnection.BeginTransaction


            ' This unique identifier is stored with the new step so that its row ID can be found
            ' again after the insert.
            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim RowID_ As Long = Convert.ToInt64(WelmeviaValidation.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1))

            ' A missing or non-numeric target role becomes -1 and then DBNull, so the step is
            ' stored with no role; the target user below follows the same rule.
            Dim SC_Roles_ID_To_ As Object = WelmeviaValidation.GetNumericValue(GridEX2.CurrentRow.Cells("SC_Roles_ID_To").Value, -1)
            If SC_Roles_ID_To_ = -1 Then SC_Roles_ID_To_ = DBNull.Value

            Dim SC_UserInfo_ID_To_ As Object = WelmeviaValidation.GetNumericValue(GridEX2.CurrentRow.Cells("SC_UserInfo_ID_To").Value, -1)
            If SC_UserInfo_ID_To_ = -1 Then SC_UserInfo_ID_To_ = DBNull.Value

            ' The IsDBNull test comes first because a second save finds the value already
            ' converted to DBNull.
            If Not IsDBNull(RecordRowID_) AndAlso RecordRowID_ = -1 Then RecordRowID_ = DBNull.Value

            Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Transaction, IntanceConnection)


            ' If the insert reports failure, Exit Try skips Commit and the function returns False.
            If WF_ProcessStep_.Insert_(WF_Process_ID_, Enums.WF_Fix_ProcessStepStatus.Started, WF_ProcessStep_ID_Previous_,
                                       RowID_,
                                       SC_Roles_ID_To_,
                                       SC_UserInfo_ID_To_,
                                       RecordRowID_,
                                       txtRowDesc.Text.Trim,
                                       UniqueIdentifier) = False Then Exit Try

            WF_ProcessStep_ID_ = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("WF_ProcessStep", UniqueIdentifier)

            ' A missing function type becomes -1 and falls to Case Else, so the step simply stays
            ' Started.
            Select Case Convert.ToInt32(WelmeviaValidation.GetNumericValue(GridEX2.CurrentRow.Cells("WF_Fix_FunctionType_ID_To").Value, -1))

                Case Enums.WF_Fix_FunctionType.Result
                    If WF_ProcessStep_.Update_WF_Fix_ProcessStepStatus_ID(WF_ProcessStep_ID_, Enums.WF_Fix_ProcessStepStatus.Completed) = False Then Exit Try

                    ' The process is closed only when no step of it is still under process, which
                    ' is checked after this step has been marked Completed.
                    If WF_ProcessStep_.Get_Count_UnderProcess(WF_Process_ID_) = 0 Then
                        Dim WF_Process_ As New ERP_DatabaseLayer.Workflow.WF_Process(Transaction, IntanceConnection)

                        If WF_Process_.Update_(WF_Process_ID_, Enums.WF_Fix_ProcessStatus.Completed) = False Then Exit Try
                    End If

                Case Else
            End Select


            Transaction.Commit()
            RetVal = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' This runs on success and failure alike, because the Catch keeps the exception's message
        ' in Err_ and returns False.
        If IntanceConnection.State = ConnectionState.Open Then IntanceConnection.Close()
        Transaction = Nothing
        IntanceConnection = Nothing

        Return RetVal
    End Function

#End Region

#Region " Helper Procedures "

    ''' <summary>
    ''' Any error while styling the grid is swallowed, so a styling failure never stops the form
    ''' from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX2)


        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub


#End Region

End Class
