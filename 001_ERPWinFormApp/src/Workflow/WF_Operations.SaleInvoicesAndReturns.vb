' Workflow step handlers for sale invoices and sale return invoices. A select handler links a row,
' chosen in a modal picker, to the process step and refreshes the cartable. The insert, edit and
' view handlers open the return-invoice form without blocking, named after the step ID. The delete
' functions remove the linked header and reset the step inside one SqlTransaction, reporting
' errors through Err_.ErrDesc.
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_Common.EventsDef
Imports ERP_Common.Interfaces
Imports ERP_DatabaseLayer
Imports ERP_Common.Structures
Imports ERP_Common

Namespace Workflow
    Partial Public Class WF_Operations

#Region " Sale "

        ''' <summary>
        ''' Acts only when the step has no linked record or no result yet. The picker's ReturnRowID
        ''' is used only if IsSelected is true, so a cancelled dialog leaves -1 and the step is left
        ''' untouched.
        ''' </summary>
        Private Sub SELECT_SL_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams)

            Try


                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim _ReturnRowID As Long = -1
                    With New SL_FrmReturnInvoiceH
                        .ShowDialog()
                        If .IsSelected Then
                            _ReturnRowID = .ReturnRowID
                        End If
                        ' A form shown with ShowDialog is not disposed when it closes, so it is
                        ' disposed here once ReturnRowID has been read.
                        .Dispose()
                    End With

                    If _ReturnRowID = -1 Then
                        Return
                    End If

                    ' The row ID and the PSR_RD_SelectRecord result are stored together. If the
                    ' update fails, the cartable is not refreshed.
                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _ReturnRowID, WF_Fix_ProcessStepResult.PSR_RD_SelectRecord) Then
                        Return
                    End If
                    RefreshCartable(_WF_WorkParams)
                ElseIf Not _WF_WorkParams.RecordRowID <= 0 Then
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub
        ''' <summary>
        ''' Returns True only after Commit. If any of the three steps returns False, control jumps
        ''' to lExit past Commit. An exception leaves its message in Err_.ErrDesc and the result
        ''' stays False.
        ''' </summary>
        Private Function DELETE_SL_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            Dim _Result As Boolean = False
            Dim _Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim _Tr As SqlTransaction

            Try
                _Cn.Open()
                _Tr = _Cn.BeginTransaction
                Dim _BSL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH(_Tr, _Cn)


                ' The invoice header is deleted before the step's link is cleared. If the delete
                ' fails, the step keeps pointing at its record.
                If Not _BSL_InvoiceH.Delete_(_WF_WorkParams.RecordRowID) Then GoTo lExit
                Dim _BWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(_Tr, _Cn)
                ' DBNull.Value clears the step's link rather than setting it to -1.
                If Not _BWF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) Then GoTo lExit
                If Not _BWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.PSR_RD_DeleteRecord) Then GoTo lExit

                _Tr.Commit()
                _Result = True

lExit:
            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
            End Try

            ' Closing a SqlConnection rolls back any uncommitted transaction. A delete that
            ' stopped early therefore changes neither the invoice nor the step.
            If _Cn.State = ConnectionState.Open Then _Cn.Close()
            _Tr = Nothing : _Cn = Nothing

            Return _Result
        End Function
        ''' <summary>
        ''' A RecordRowID of -1 opens a new insert form, and a positive ID goes to the edit handler.
        ''' Zero or any other negative value does nothing.
        ''' </summary>
        Private Sub INSERT_SL_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams)

            Try
                Dim FrmName As String = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    ' Embedding the step ID gives each step its own window name. For example, step
                    ' 42 yields "SL_FrmNewInvoiceReturnHINSERT_42", and a second request for that
                    ' step returns early while a form of that name is open.
                    FrmName = "SL_FrmNewInvoiceReturnHINSERT" & "_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
                    If ClsGeneral.IsFormOpen(FrmName) Then
                        Return
                    End If

                    With New SL_FrmNewInvoiceReturnH
                        .Name = FrmName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        ' Show does not wait for the form to close, so this method returns at
                        ' once. The form keeps the work parameters and the mode it was given.
                        .Show()
                        .Focus()
                    End With
                ElseIf Not _WF_WorkParams.RecordRowID <= 0 Then
                    EDIT_SL_InvoiceReturnH(_WF_WorkParams)
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub
        ''' <summary>
        ''' The UPDATE suffix keeps edit windows apart from insert and view windows for the same
        ''' step. Only one edit window per step passes the open-form check.
        ''' </summary>
        Private Sub EDIT_SL_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams)

            Try
                Dim FrmName As String = ""

                FrmName = "SL_FrmNewInvoiceReturnHUPDATE" & "_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
                If ClsGeneral.IsFormOpen(FrmName) Then
                    Return
                End If

                With New SL_FrmNewInvoiceReturnH
                    .Name = FrmName
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = FrmNewEditModes.Update
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show()
                    .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub
        ''' <summary>
        ''' Any RecordRowID other than -1 opens the form in View mode for that row.
        ''' </summary>
        Private Sub VIEW_SL_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams)

            Try
                If Not _WF_WorkParams.RecordRowID = -1 Then
                    Dim FrmName As String = ""
                    FrmName = "SL_FrmNewInvoiceReturnHVIEW" & "_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)
                    If ClsGeneral.IsFormOpen(FrmName) Then
                        Return
                    End If

                    With New SL_FrmNewInvoiceReturnH
                        .Name = FrmName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.View
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show()
                        .Focus()
                    End With
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub
        ''' <summary>
        ''' Follows the same select flow as SELECT_SL_InvoiceH, but uses the return-invoice picker.
        ''' </summary>
        Private Sub SELECT_SL_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams)

            Try


                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim _ReturnRowID As Long = -1
                    With New SL_FrmReturnInvoiceReturnH
                        .ShowDialog()
                        If .IsSelected Then
                            _ReturnRowID = .ReturnRowID
                        End If
                        .Dispose()
                    End With

                    If _ReturnRowID = -1 Then
                        Return
                    End If

                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _ReturnRowID, WF_Fix_ProcessStepResult.PSR_RD_SelectRecord) Then
                        Return
                    End If
                    RefreshCartable(_WF_WorkParams)
                ElseIf Not _WF_WorkParams.RecordRowID <= 0 Then
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub
        ''' <summary>
        ''' Follows the same transactional flow as DELETE_SL_InvoiceH, but removes the
        ''' return-invoice header. The step's RecordRowID is cleared and its result is set to
        ''' PSR_RD_DeleteRecord.
        ''' </summary>
        Private Function DELETE_SL_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim _Result As Boolean = False
            Dim _Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim _Tr As SqlTransaction

            Try
                _Cn.Open()
                _Tr = _Cn.BeginTransaction
                Dim _BSL_InvoiceReturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(_Tr, _Cn)


                If Not _BSL_InvoiceReturnH.Delete_(_WF_WorkParams.RecordRowID) Then GoTo lExit
                Dim _BWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(_Tr, _Cn)
                If Not _BWF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) Then GoTo lExit
                If Not _BWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.PSR_RD_DeleteRecord) Then GoTo lExit

                _Tr.Commit()
                _Result = True

lExit:
            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
            End Try

            ' As in the invoice delete, closing the connection undoes any work left uncommitted
            ' after an early jump to lExit.
            If _Cn.State = ConnectionState.Open Then _Cn.Close()
            _Tr = Nothing : _Cn = Nothing

            Return _Result
        End Function

#End Region

    End Class
End Namespace
