' Opens workflow-bound entry, view and picker forms for output documents, warehouse requests,
' purchase requests, purchase orders and BeforeInvoice records, and deletes such records together
' with their link on the process step. Every method takes a WF_WorkParams, whose RecordRowID (-1
' when the step has no record yet) selects new, edit or view behaviour. Its WF_ProcessStep_ID goes
' into a per-step form name, so a second window for the same step and mode is not created while
' IsFormOpen finds the first. Picker methods show a modal list, store the chosen row ID on the
' step with result Done, then refresh the cartable. Delete methods run the record delete and the
' step reset to Cancel in one SQL transaction, returning True only after commit.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_WinFormApp.ClsGeneral
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_DatabaseLayer.Workflow
Imports ERP_DatabaseLayer.Purchase
Namespace Workflow
Partial Public Class WF_Operations

#Region "FUNCTIONS"

#Region "WH & OutputDocH"
    ''' <summary>
    ''' Lets the user attach an existing output document to the current process step. The picker
    ''' opens when the step has no record (RecordRowID -1) or no result yet
    ''' (WF_Fix_ProcessStepResult_ID -1). For example, a step with record 12 but result -1 still
    ''' shows the picker and passes on whatever ID is newly chosen.
    ''' </summary>
    Private Sub SELECT_WH_OutputDocH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                Dim _RowID As Long = -1
                Dim _FRM As New WH_FrmReturnOutputDocH()
                With _FRM
                    ' ShowDialog blocks until the picker closes, so IsSelected and ReturnRowID are
                    ' read only after the user has finished choosing.
                    .ShowDialog()
                    If .IsSelected Then
                        _RowID = .ReturnRowID()
                    End If
                    ' A form shown with ShowDialog is not disposed when it closes, so it is
                    ' disposed here, after its selected ID has already been copied out.
                    .Dispose()
                End With

                ' _RowID stays -1 when the user closes the picker without selecting, and the step
                ' is left unchanged.
                If _RowID = -1 Then Exit Sub

                ' The chosen row ID and the Done result go to the step through UPDATE_RecordRowID.
                ' When that returns False, the cartable refresh below is skipped.
                If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _RowID, Enums.WF_Fix_ProcessStepResult.Done) = False Then Exit Sub
                RefreshCartable(_WF_WorkParams)

            ElseIf _WF_WorkParams.RecordRowID > 0 Then
            End If

        Catch ex As Exception
            ' Exceptions from the picker or the update are shown as a critical message box and not
            ' rethrown.
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Unlinks and deletes the output document attached to a process step. Three writes share one
    ''' connection and transaction: delete the document by RecordRowID, set the step's RecordRowID
    ''' to DBNull, then set its result to Cancel. Returns True only when all three succeed and the
    ''' transaction commits, otherwise False.
    ''' </summary>
    Private Function DELETE_WH_OutputDocH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
        Dim _IsOK As Boolean = False
        ' The connection is opened inside Try, so a failed Open is caught like any other error and
        ' yields False.
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tx As SqlTransaction
        Try
            Cn.Open()
            Tx = Cn.BeginTransaction()
            ' The same Tx and Cn are handed to both data-layer objects below, and only the single
            ' Tx.Commit at the end commits.
            Dim _WH_OutputDocH As New WH_OutputDocH(Tx, Cn)
            ' A False from Delete_ stops before the step is touched. Without a commit, none of the
            ' writes made in this transaction are kept once the connection closes.
            If _WH_OutputDocH.Delete_(_WF_WorkParams.RecordRowID) = False Then
                GoTo Abort
            End If
            Dim _WF_ProcessStep As New WF_ProcessStep(Tx, Cn)
            ' DBNull.Value clears the step's link to the deleted row rather than leaving the old
            ' ID in place.
            If _WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then
                GoTo Abort
            End If

            ' The step's result is set to Cancel as the last write, after its record link has been
            ' cleared.
            If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Cancel) = False Then
                GoTo Abort
            End If

            ' Commit is reached only when all three writes returned True.
            Tx.Commit()
            _IsOK = True
            ' GoTo Finish skips the Abort label. Because Abort falls straight through to Finish
            ' anyway, both paths run the same cleanup and only _IsOK differs.
            GoTo Finish
        Catch ex As Exception
            ' The message is stored in PublicVariables.Err_.ErrDesc rather than shown here; the
            ' function itself only reports False.
            PublicVariables.Err_.ErrDesc = ex.Message
            GoTo Abort
        Finally
        End Try
' Abort has no statements of its own and falls through into Finish, so failure and success share
' the close-and-return code.
Abort:
        '=== ERROR
Finish:
        '=== FINISH
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tx = Nothing
        Cn = Nothing
        Return _IsOK
    End Function
#End Region
#Region "WH & RequestFromWarehouseH"
    ''' <summary>
    ''' Opens the warehouse request form in NewRecord mode when the step has no record (RecordRowID
    ''' -1). When the step already has a record, it hands over to EDIT_WH_RequestFromWarehouseH
    ''' instead. A RecordRowID of 0, or below -1, matches neither branch and opens nothing.
    ''' </summary>
    Private Sub INSERT_WH_RequestFromWarehouseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            If _WF_WorkParams.RecordRowID = -1 Then
                ' The form name joins form type, mode and step ID. For step 57 it is
                ' WH_FrmNewRequestFromWarehouseHINSERT_57, distinct from the UPDATE_ and VIEW_
                ' names for the same step.
                _FrmName = "WH_FrmNewRequestFromWarehouseHINSERT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
                ' If IsFormOpen reports a form with this name, no second form is created.
                If IsFormOpen(_FrmName) Then Exit Sub
                Dim FRM As New WH_FrmNewRequestFromWarehouseH()
                FRM.Name = _FrmName
                ' WorkflowMode and WF_WorkParams_ give the form the step it belongs to. No RowID_
                ' is set because a new record has none yet.
                FRM.WorkflowMode = True
                FRM.WF_WorkParams_ = _WF_WorkParams
                FRM.FormMode_ = Enums.FrmNewEditModes.NewRecord
                ' Show is modeless, so this method returns at once while the form carries on with
                ' the work parameters it was given.
                FRM.Show()
                FRM.Focus()
                ' Clearing the local reference does not close the form; a form shown with Show
                ' stays open until it is closed.
                FRM = Nothing
            ElseIf _WF_WorkParams.RecordRowID > 0 Then
                EDIT_WH_RequestFromWarehouseH(_WF_WorkParams)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the same warehouse request form in EditRecord mode on the step's existing record. It
    ''' does not test RecordRowID itself; INSERT_WH_RequestFromWarehouseH calls it only when the ID
    ''' is positive.
    ''' </summary>
    Private Sub EDIT_WH_RequestFromWarehouseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            _FrmName = "WH_FrmNewRequestFromWarehouseHUPDATE_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New WH_FrmNewRequestFromWarehouseH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.FormMode_ = Enums.FrmNewEditModes.EditRecord
            ' RowID_ tells the form which record to load. The UPDATE_ suffix keeps this window's
            ' name apart from the insert and view windows for the same step.
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the step's warehouse request read-only. A step without a record (RecordRowID -1) opens
    ''' nothing, since there is no row to show.
    ''' </summary>
    Private Sub VIEW_WH_RequestFromWarehouseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Then Exit Sub
            Dim _FrmName As String = ""
            _FrmName = "WH_FrmNewRequestFromWarehouseHVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New WH_FrmNewRequestFromWarehouseH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            ' ViewRecord mode has its own VIEW_ name, so IsFormOpen checks it separately from the
            ' edit window of the same step.
            FRM.FormMode_ = Enums.FrmNewEditModes.ViewRecord
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same picker flow as SELECT_WH_OutputDocH, using the warehouse request list. The
    ''' chosen ID is stored on the step as Done and the cartable is refreshed; cancelling the dialog
    ''' changes nothing.
    ''' </summary>
    Private Sub SELECT_WH_RequestFromWarehouseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                Dim _RowID As Long = -1
                Dim _FRM As New WH_FrmReturnRequestFromWarehouseH()
                With _FRM
                    .ShowDialog()
                    If .IsSelected Then
                        _RowID = .ReturnRowID()
                    End If
                    .Dispose()
                End With

                ' -1 here means no row was selected in the dialog.
                If _RowID = -1 Then Exit Sub

                If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _RowID, Enums.WF_Fix_ProcessStepResult.Done) = False Then Exit Sub
                RefreshCartable(_WF_WorkParams)

            ElseIf _WF_WorkParams.RecordRowID > 0 Then
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Deletes the warehouse request behind a step and resets the step in one transaction. The
    ''' order matches DELETE_WH_OutputDocH: record delete, RecordRowID to DBNull, result to Cancel.
    ''' </summary>
    Private Function DELETE_WH_RequestFromWarehouseH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
        Dim _IsOK As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tx As SqlTransaction
        Try
            Cn.Open()
            Tx = Cn.BeginTransaction()
            Dim _WH_RequestFromWarehouseH As New WH_RequestFromWarehouseH(Tx, Cn)
            ' If the request cannot be deleted, the step keeps its link and result because nothing
            ' is committed.
            If _WH_RequestFromWarehouseH.Delete_(_WF_WorkParams.RecordRowID) = False Then
                GoTo Abort
            End If
            Dim _WF_ProcessStep As New WF_ProcessStep(Tx, Cn)
            If _WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then
                GoTo Abort
            End If

            If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Cancel) = False Then
                GoTo Abort
            End If

            ' Only this commit makes the delete and both step updates permanent.
            Tx.Commit()
            _IsOK = True
            GoTo Finish
        Catch ex As Exception
            ' Errors, including a failed Open, leave their text in Err_.ErrDesc and produce False.
            PublicVariables.Err_.ErrDesc = ex.Message
            GoTo Abort
        Finally
        End Try
' Falls through into the cleanup shared with the success path.
Abort:
        '=== ERROR
Finish:
        '=== FINISH
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tx = Nothing
        Cn = Nothing
        Return _IsOK
    End Function
#End Region


#Region "PR & RequestForPurchaseH"
    ''' <summary>
    ''' This is the purchase request counterpart of INSERT_WH_RequestFromWarehouseH. A RecordRowID
    ''' of -1 opens a new-record form named with INSERT_ and the step ID; a positive ID goes to
    ''' EDIT_PR_RequestForPurchaseH.
    ''' </summary>
    Private Sub INSERT_PR_RequestForPurchaseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            If _WF_WorkParams.RecordRowID = -1 Then
                ' For step 57 this is PR_FrmNewRequestForPurchaseHINSERT_57.
                _FrmName = "PR_FrmNewRequestForPurchaseHINSERT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
                If IsFormOpen(_FrmName) Then Exit Sub
                Dim FRM As New PR_FrmNewRequestForPurchaseH()
                FRM.Name = _FrmName
                FRM.WorkflowMode = True
                FRM.WF_WorkParams_ = _WF_WorkParams
                FRM.FormMode_ = Enums.FrmNewEditModes.NewRecord
                FRM.Show()
                FRM.Focus()
                FRM = Nothing
            ElseIf _WF_WorkParams.RecordRowID > 0 Then
                EDIT_PR_RequestForPurchaseH(_WF_WorkParams)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the purchase request form in EditRecord mode on RecordRowID, one window per step under
    ''' the UPDATE_ name.
    ''' </summary>
    Private Sub EDIT_PR_RequestForPurchaseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            _FrmName = "PR_FrmNewRequestForPurchaseHUPDATE_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmNewRequestForPurchaseH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.FormMode_ = Enums.FrmNewEditModes.EditRecord
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Views the purchase request read-only. A step without a record (-1) exits before any form is
    ''' built.
    ''' </summary>
    Private Sub VIEW_PR_RequestForPurchaseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Then Exit Sub
            Dim _FrmName As String = ""
            _FrmName = "PR_FrmNewRequestForPurchaseHVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmNewRequestForPurchaseH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.FormMode_ = Enums.FrmNewEditModes.ViewRecord
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a picker for an existing purchase request and attaches the selected row to the step
    ''' with result Done.
    ''' </summary>
    Private Sub SELECT_PR_RequestForPurchaseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                Dim _RowID As Long = -1
                Dim _FRM As New PR_FrmReturnRequestForPurchaseH()
                With _FRM
                    .ShowDialog()
                    If .IsSelected Then
                        _RowID = .ReturnRowID()
                    End If
                    .Dispose()
                End With

                If _RowID = -1 Then Exit Sub

                If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _RowID, Enums.WF_Fix_ProcessStepResult.Done) = False Then Exit Sub
                RefreshCartable(_WF_WorkParams)

            ElseIf _WF_WorkParams.RecordRowID > 0 Then
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Deletes the purchase request header by RecordRowID, then clears the step's RecordRowID and
    ''' sets its result to Cancel, all in one transaction. Returns True only after commit.
    ''' </summary>
    Private Function DELETE_PR_RequestForPurchaseH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
        Dim _IsOK As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tx As SqlTransaction
        Try
            Cn.Open()
            Tx = Cn.BeginTransaction()
            Dim _PR_RequestForPurchaseH As New PR_RequestForPurchaseH(Tx, Cn)
            If _PR_RequestForPurchaseH.Delete_(_WF_WorkParams.RecordRowID) = False Then
                GoTo Abort
            End If
            Dim _WF_ProcessStep As New WF_ProcessStep(Tx, Cn)
            If _WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then
                GoTo Abort
            End If

            If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Cancel) = False Then
                GoTo Abort
            End If

            Tx.Commit()
            _IsOK = True
            GoTo Finish
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            GoTo Abort
        Finally
        End Try
Abort:
        '=== ERROR
Finish:
        '=== FINISH
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tx = Nothing
        Cn = Nothing
        Return _IsOK
    End Function
    ''' <summary>
    ''' Opens the purchase request form with DisjunctMode set instead of a FormMode_, on the step's
    ''' RecordRowID. Unlike the VIEW method, it does not test for -1, so a step without a record
    ''' still gets the form with RowID_ -1.
    ''' </summary>
    Private Sub DISJUNCT_PR_RequestForPurchaseH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            ' The DISJUNCT_ suffix keeps this window's name apart from the insert, edit and view
            ' windows for the same step.
            _FrmName = "PR_FrmNewRequestForPurchaseHDISJUNCT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmNewRequestForPurchaseH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.DisjunctMode = True
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the purchase request line editor on the step's RecordRowID. It sets WorkflowMode but
    ''' no FormMode_.
    ''' </summary>
    Private Sub CONFIRM_PR_RequestForPurchaseD(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            ' This name has no mode suffix or underscore: step 57 gives
            ' PR_FrmEditRequestForPurchaseD57, which still differs from the view name
            ' PR_FrmEditRequestForPurchaseDVIEW_57.
            _FrmName = "PR_FrmEditRequestForPurchaseD" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmEditRequestForPurchaseD()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the same line editor read-only in ViewRecord mode. No form opens when the step has no
    ''' record.
    ''' </summary>
    Private Sub VIEW_PR_RequestForPurchaseD(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Then Exit Sub
            Dim _FrmName As String = ""
            _FrmName = "PR_FrmEditRequestForPurchaseDVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmEditRequestForPurchaseD()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.FormMode_ = Enums.FrmNewEditModes.ViewRecord
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "PR & PurchaseOrderH"
    ''' <summary>
    ''' Starts a purchase order for the step. RecordRowID -1 opens the new-record form; a positive
    ''' ID opens the edit form instead.
    ''' </summary>
    Private Sub INSERT_PR_PurchaseOrderH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            If _WF_WorkParams.RecordRowID = -1 Then
                ' For step 57 this is PR_FrmNewPurchaseOrderHINSERT_57, checked by IsFormOpen
                ' before a form is built.
                _FrmName = "PR_FrmNewPurchaseOrderHINSERT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
                If IsFormOpen(_FrmName) Then Exit Sub
                Dim FRM As New PR_FrmNewPurchaseOrderH()
                FRM.Name = _FrmName
                FRM.WorkflowMode = True
                FRM.WF_WorkParams_ = _WF_WorkParams
                FRM.FormMode_ = Enums.FrmNewEditModes.NewRecord
                FRM.Show()
                FRM.Focus()
                FRM = Nothing
            ElseIf _WF_WorkParams.RecordRowID > 0 Then
                EDIT_PR_PurchaseOrderH(_WF_WorkParams)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the edit window for the step's purchase order, named with the UPDATE_ suffix and the
    ''' step ID.
    ''' </summary>
    Private Sub EDIT_PR_PurchaseOrderH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            _FrmName = "PR_FrmNewPurchaseOrderHUPDATE_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmNewPurchaseOrderH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.FormMode_ = Enums.FrmNewEditModes.EditRecord
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the view window for the step's purchase order; it exits early when RecordRowID is -1.
    ''' </summary>
    Private Sub VIEW_PR_PurchaseOrderH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Then Exit Sub
            Dim _FrmName As String = ""
            _FrmName = "PR_FrmNewPurchaseOrderHVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmNewPurchaseOrderH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.FormMode_ = Enums.FrmNewEditModes.ViewRecord
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick an existing purchase order for the step. The dialog is disposed before
    ''' the ID is checked, and a selection is stored with result Done before the cartable refresh.
    ''' </summary>
    Private Sub SELECT_PR_PurchaseOrderH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            ' Runs when the step lacks either a record or a result; a step with both set does
            ' nothing here.
            If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                Dim _RowID As Long = -1
                Dim _FRM As New PR_FrmReturnPurchaseOrderH()
                With _FRM
                    .ShowDialog()
                    If .IsSelected Then
                        _RowID = .ReturnRowID()
                    End If
                    .Dispose()
                End With

                If _RowID = -1 Then Exit Sub

                If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _RowID, Enums.WF_Fix_ProcessStepResult.Done) = False Then Exit Sub
                RefreshCartable(_WF_WorkParams)

            ElseIf _WF_WorkParams.RecordRowID > 0 Then
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Deletes the purchase order and cancels its step inside one transaction. Any False or
    ''' exception skips Commit and returns False.
    ''' </summary>
    Private Function DELETE_PR_PurchaseOrderH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
        Dim _IsOK As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tx As SqlTransaction
        Try
            Cn.Open()
            Tx = Cn.BeginTransaction()
            Dim _PR_PurchaseOrderH As New PR_PurchaseOrderH(Tx, Cn)
            If _PR_PurchaseOrderH.Delete_(_WF_WorkParams.RecordRowID) = False Then
                GoTo Abort
            End If
            Dim _WF_ProcessStep As New WF_ProcessStep(Tx, Cn)
            If _WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then
                GoTo Abort
            End If

            If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Cancel) = False Then
                GoTo Abort
            End If

            ' Reached only after the order delete and both step updates returned True.
            Tx.Commit()
            _IsOK = True
            GoTo Finish
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            GoTo Abort
        Finally
        End Try
Abort:
        '=== ERROR
Finish:
        '=== FINISH
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tx = Nothing
        Cn = Nothing
        Return _IsOK
    End Function
#End Region


#Region "PR & BeforeInvoiceH"
    ''' <summary>
    ''' Opens the BeforeInvoice entry form in new or edit mode according to the step's RecordRowID,
    ''' in the same way as the other INSERT_ methods.
    ''' </summary>
    Private Sub INSERT_PR_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            If _WF_WorkParams.RecordRowID = -1 Then
                ' For step 57 this is PR_FrmNewBeforeInvoiceHINSERT_57.
                _FrmName = "PR_FrmNewBeforeInvoiceHINSERT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
                If IsFormOpen(_FrmName) Then Exit Sub
                Dim FRM As New PR_FrmNewBeforeInvoiceH()
                FRM.Name = _FrmName
                FRM.WorkflowMode = True
                FRM.WF_WorkParams_ = _WF_WorkParams
                FRM.FormMode_ = Enums.FrmNewEditModes.NewRecord
                FRM.Show()
                FRM.Focus()
                FRM = Nothing
            ElseIf _WF_WorkParams.RecordRowID > 0 Then
                EDIT_PR_BeforeInvoiceH(_WF_WorkParams)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the edit window for the step's BeforeInvoice record, passing RecordRowID as RowID_.
    ''' </summary>
    Private Sub EDIT_PR_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim _FrmName As String = ""
            _FrmName = "PR_FrmNewBeforeInvoiceHUPDATE_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmNewBeforeInvoiceH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.FormMode_ = Enums.FrmNewEditModes.EditRecord
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the view window for the step's BeforeInvoice record; nothing opens when there is no
    ''' record.
    ''' </summary>
    Private Sub VIEW_PR_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Then Exit Sub
            Dim _FrmName As String = ""
            _FrmName = "PR_FrmNewBeforeInvoiceHVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
            If IsFormOpen(_FrmName) Then Exit Sub
            Dim FRM As New PR_FrmNewBeforeInvoiceH()
            FRM.Name = _FrmName
            FRM.WorkflowMode = True
            FRM.WF_WorkParams_ = _WF_WorkParams
            FRM.FormMode_ = Enums.FrmNewEditModes.ViewRecord
            FRM.RowID_ = _WF_WorkParams.RecordRowID
            FRM.Show()
            FRM.Focus()
            FRM = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a picker for an existing BeforeInvoice record, shown only while the step lacks a
    ''' record or a result.
    ''' </summary>
    Private Sub SELECT_PR_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                Dim _RowID As Long = -1
                Dim _FRM As New PR_FrmReturnBeforeInvoiceH()
                With _FRM
                    .ShowDialog()
                    If .IsSelected Then
                        _RowID = .ReturnRowID()
                    End If
                    .Dispose()
                End With

                ' Cancelling the picker keeps _RowID at -1 and leaves the step unchanged.
                If _RowID = -1 Then Exit Sub

                ' On success the step records the chosen ID as Done, and then the cartable is
                ' refreshed.
                If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _RowID, Enums.WF_Fix_ProcessStepResult.Done) = False Then Exit Sub
                RefreshCartable(_WF_WorkParams)

            ElseIf _WF_WorkParams.RecordRowID > 0 Then
            End If

        Catch ex As Exception
            ' Any exception is reported in a critical message box; nothing is rethrown.
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub
#End Region
#End Region


End Class
End Namespace
