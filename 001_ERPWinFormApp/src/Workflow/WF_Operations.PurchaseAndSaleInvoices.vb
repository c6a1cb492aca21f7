' Routes workflow process steps to the purchase and sale header forms and records that back them,
' driven by the step's WF_WorkParams. INSERT handlers open an entry form when the step has no
' linked record (RecordRowID of -1), and pass to the matching EDIT handler once a positive ID
' exists. EDIT and VIEW open the same form class in Update or View mode on that record. SELECT
' handlers let the user pick an existing record in a modal dialog, link it to the step with a
' ReturnData result and refresh the cartable. DELETE handlers remove the record and unlink the
' step in one transaction, setting its result to Wait. Each entry form is named from its kind,
' mode and process step ID, and that name is checked so the same step and mode never get a second
' copy.
Imports System.Data
Imports System.Data.SqlClient

Imports ERP_Common
Imports ERP_Common.ClsGeneral
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums

Imports ERP_DatabaseLayer.clsGeneral_Methods
Imports ERP_DatabaseLayer.Purchase
Imports ERP_DatabaseLayer.Sale
Imports ERP_DatabaseLayer.Workflow

Imports ERP_WinFormApp.wf_clsGeneral_Methods
Imports ERP_WinFormApp.Workflow

Namespace Workflow

    Partial Public Class WF_Operations


#Region " *** Operations *** "

        ''' <summary>
        ''' Deletes the linked purchase before-invoice header, then on the same transaction clears
        ''' the step's RecordRowID and sets its result to Wait. This returns the step to the state
        ''' that INSERT treats as having no record. Returns True only after Commit. Any False from
        ''' the three calls, or an exception, leaves R_Value False. An exception's message is stored
        ''' in Err_.ErrDesc.
        ''' </summary>
        Private Function DELETE_PR_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim R_Value As Boolean = False

            ' The connection is created outside Try so it can be checked and closed after the
            ' block, however the block ends.
            Dim Cn As New SqlConnection(CnString)
            Dim Tr As SqlTransaction
            Try
                Cn.Open()
                Tr = Cn.BeginTransaction()
                ' Fact and PS share Tr and Cn, so the delete and both step updates take effect
                ' together through the single Commit below.
                Dim Fact As New PR_BeforeInvoiceH(Tr, Cn)


                ' Exit Try jumps past Commit and R_Value = True. This is how each failed step
                ' becomes a False return without throwing.
                If Fact.Delete_(_WF_WorkParams.RecordRowID) = False Then Exit Try

                Dim PS As New WF_ProcessStep(Tr, Cn)

                ' DBNull.Value writes SQL NULL into the step's record link, because the record it
                ' pointed to was just deleted.
                If PS.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then Exit Try
                If PS.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Wait) = False Then Exit Try

                Tr.Commit()
                R_Value = True
            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
            End Try

            ' Runs whether the Try committed, exited early or caught an exception. The State check
            ' avoids closing a connection that never opened, for example when Open itself threw.
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing

            Return R_Value
        End Function
        ''' <summary>
        ''' Chooses by RecordRowID. -1 opens a new order-to-buy form in Insert mode. Any positive
        ''' ID, say 57, goes to EDIT_PR_OrderToBuyH so the existing record is updated instead. 0 or
        ''' other negatives do nothing. Errors are shown in a critical message box rather than
        ''' returned.
        ''' </summary>
        Private Sub INSERT_PR_OrderToBuyH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim FrmName = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    ' Example: step 42 gives PR_FrmNewOrderToBuyHINSERT_42. Insert forms for
                    ' different steps can be open side by side, while a repeat call for step 42
                    ' stops at the check below.
                    FrmName = "PR_FrmNewOrderToBuyHINSERT_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New PR_FrmNewOrderToBuyH
                        .Name = FrmName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        ' Show is modeless, so this method returns as soon as the form appears.
                        ' The user's work in the form happens after the handler has finished.
                        .Show()
                        .Focus()
                    End With
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                        EDIT_PR_OrderToBuyH(_WF_WorkParams)
                    End If
                End If
            Catch ex As Exception
                ' The Sub has no return value, so a failure while creating or showing the form is
                ' reported only through this message box.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the order-to-buy form in Update mode on RecordRowID. It does not itself check that
        ''' the ID is positive; INSERT_PR_OrderToBuyH calls it only for IDs above 0.
        ''' </summary>
        Private Sub EDIT_PR_OrderToBuyH(ByVal _WF_WorkParams As WF_WorkParams)

            Try
                Dim FrmName = ""
                ' The UPDATE suffix keeps an edit form distinct from the insert and view forms of
                ' the same step, so one step can have one of each open at once.
                FrmName = "PR_FrmNewOrderToBuyHUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID

                If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                With New PR_FrmNewOrderToBuyH
                    .Name = FrmName
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = FrmNewEditModes.Update
                    ' RowID_ tells the form which record to open. The Insert path never sets it.
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show()
                    .Focus()
                End With

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub

        ''' <summary>
        ''' Opens the order-to-buy form in View mode. It skips only a RecordRowID of -1, so any
        ''' other value, including 0, reaches the form as RowID_.
        ''' </summary>
        Private Sub VIEW_PR_OrderToBuyH(ByVal _WF_WorkParams As WF_WorkParams)

            Try

                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FrmName = ""
                    FrmName = "PR_FrmNewOrderToBuyHVIEW_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New PR_FrmNewOrderToBuyH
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
        ''' Lets the user attach an existing order-to-buy header to the step instead of creating
        ''' one. The picker runs when the step has no record (RecordRowID -1) or when its result ID
        ''' is -1. Or evaluates both tests, which are plain field reads.
        ''' </summary>
        Private Sub SELECT_PR_OrderToBuyH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim RecordRowID As Long = -1
                    With New PR_FrmReturnOrderToBuyH
                        ' ShowDialog blocks until the picker closes. RecordRowID keeps -1 unless
                        ' IsSelected is set, so cancelling writes nothing.
                        .ShowDialog()
                        If .IsSelected Then
                            RecordRowID = .ReturnRowID
                        End If
                        ' A form shown with ShowDialog is not disposed when it closes, so it is
                        ' disposed here after ReturnRowID has been read.
                        .Dispose()
                    End With
                    If RecordRowID = -1 Then Exit Sub
                    ' Links the chosen ID to the step with the ReturnData result. The cartable is
                    ' refreshed only after that call succeeds, so a failed update leaves the list
                    ' as it was.
                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, RecordRowID, WF_Fix_ProcessStepResult.ReturnData) = False Then Exit Sub
                    RefreshCartable(_WF_WorkParams)
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Same pattern as DELETE_PR_BeforeInvoiceH, using a PR_OrderToBuyH object. It deletes the
        ''' record, unlinks the step, sets the step to Wait and commits. It returns True only when
        ''' all three calls succeed.
        ''' </summary>
        Private Function DELETE_PR_OrderToBuyH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim R_Value As Boolean = False

            Dim Cn As New SqlConnection(CnString)
            Dim Tr As SqlTransaction
            Try
                Cn.Open()
                Tr = Cn.BeginTransaction()
                ' Constructing the data object with Tr and Cn puts its Delete_ inside the same
                ' transaction as the step updates below.
                Dim Fact As New PR_OrderToBuyH(Tr, Cn)


                If Fact.Delete_(_WF_WorkParams.RecordRowID) = False Then Exit Try

                Dim PS As New WF_ProcessStep(Tr, Cn)

                If PS.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then Exit Try
                If PS.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Wait) = False Then Exit Try

                Tr.Commit()
                R_Value = True
            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
            End Try

            ' Closes the connection whichever way the Try ended, including after an early Exit
            ' Try.
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing

            Return R_Value
        End Function

        ''' <summary>
        ''' Purchase invoice counterpart of INSERT_PR_OrderToBuyH. -1 opens PR_FrmNewInvoiceH in
        ''' Insert mode, a positive ID goes to EDIT_PR_InvoiceH, and any other value is ignored.
        ''' </summary>
        Private Sub INSERT_PR_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim FrmName = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    FrmName = "PR_FrmNewInvoiceHINSERT_" & _WF_WorkParams.WF_ProcessStep_ID

                    ' IsFormOpen is given the full generated name, so it blocks only a second
                    ' insert form for this same process step.
                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New PR_FrmNewInvoiceH
                        .Name = FrmName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                        EDIT_PR_InvoiceH(_WF_WorkParams)
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the purchase invoice form in Update mode on the step's record. It is reached
        ''' directly, or from INSERT_PR_InvoiceH when a record is already linked.
        ''' </summary>
        Private Sub EDIT_PR_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams)

            Try
                Dim FrmName = ""
                FrmName = "PR_FrmNewInvoiceHUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID

                If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                With New PR_FrmNewInvoiceH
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
        ''' Read-only counterpart of EDIT_PR_InvoiceH. The VIEW suffix lets it stay open beside an
        ''' edit form for the same step.
        ''' </summary>
        Private Sub VIEW_PR_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams)

            Try

                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FrmName = ""
                    FrmName = "PR_FrmNewInvoiceHVIEW_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New PR_FrmNewInvoiceH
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
        ''' Picks an existing purchase invoice header through PR_FrmReturnInvoiceH and links it to
        ''' the step. If the picker closes without a choice, nothing is written and the cartable is
        ''' not refreshed.
        ''' </summary>
        Private Sub SELECT_PR_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim RecordRowID As Long = -1
                    With New PR_FrmReturnInvoiceH
                        .ShowDialog()
                        If .IsSelected Then
                            RecordRowID = .ReturnRowID
                        End If
                        .Dispose()
                    End With
                    If RecordRowID = -1 Then Exit Sub
                    ' The step is marked ReturnData, unlike the Wait result that the DELETE
                    ' handlers write back.
                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, RecordRowID, WF_Fix_ProcessStepResult.ReturnData) = False Then Exit Sub
                    RefreshCartable(_WF_WorkParams)
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)

            End Try
        End Sub

        ''' <summary>
        ''' Deletes the purchase invoice header and resets the step in one transaction. On False,
        ''' the caller can read any exception text from Err_.ErrDesc.
        ''' </summary>
        Private Function DELETE_PR_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim R_Value As Boolean = False

            Dim Cn As New SqlConnection(CnString)
            Dim Tr As SqlTransaction
            Try
                Cn.Open()
                Tr = Cn.BeginTransaction()
                Dim Fact As New PR_InvoiceH(Tr, Cn)


                If Fact.Delete_(_WF_WorkParams.RecordRowID) = False Then Exit Try

                Dim PS As New WF_ProcessStep(Tr, Cn)

                ' Unlinking follows a successful delete. A failed Delete_ exits before this line,
                ' so the step keeps its link while the record still exists.
                If PS.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then Exit Try
                If PS.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Wait) = False Then Exit Try

                Tr.Commit()
                R_Value = True
            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
            End Try

            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing

            Return R_Value
        End Function

        ''' <summary>
        ''' Purchase invoice return version of the insert-or-edit dispatch. RecordRowID -1 opens a
        ''' new return form, and a positive ID is edited through EDIT_PR_InvoiceReturnH.
        ''' </summary>
        Private Sub INSERT_PR_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim FrmName = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    ' For step 7 this gives PR_FrmNewInvoiceReturnHINSERT_7.
                    FrmName = "PR_FrmNewInvoiceReturnHINSERT_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New PR_FrmNewInvoiceReturnH
                        .Name = FrmName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                        EDIT_PR_InvoiceReturnH(_WF_WorkParams)
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the purchase invoice return form in Update mode on RecordRowID, one edit form per
        ''' process step.
        ''' </summary>
        Private Sub EDIT_PR_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams)

            Try
                Dim FrmName = ""
                FrmName = "PR_FrmNewInvoiceReturnHUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID

                If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                With New PR_FrmNewInvoiceReturnH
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
        ''' Shows the linked return in View mode. A step still at -1 has nothing to show, so the
        ''' method returns without opening a form.
        ''' </summary>
        Private Sub VIEW_PR_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams)

            Try

                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FrmName = ""
                    FrmName = "PR_FrmNewInvoiceReturnHVIEW_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New PR_FrmNewInvoiceReturnH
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
        ''' Links an existing purchase invoice return chosen in PR_FrmReturnInvoiceReturnH. The
        ''' cartable is refreshed only when a row was chosen and the link was saved.
        ''' </summary>
        Private Sub SELECT_PR_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim RecordRowID As Long = -1
                    With New PR_FrmReturnInvoiceReturnH
                        .ShowDialog()
                        If .IsSelected Then
                            RecordRowID = .ReturnRowID
                        End If
                        .Dispose()
                    End With
                    If RecordRowID = -1 Then Exit Sub
                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, RecordRowID, WF_Fix_ProcessStepResult.ReturnData) = False Then Exit Sub
                    RefreshCartable(_WF_WorkParams)
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)

            End Try
        End Sub

        ''' <summary>
        ''' Deletes the purchase invoice return and, in the same transaction, sets its step to Wait
        ''' with no record. Returns True only after Commit.
        ''' </summary>
        Private Function DELETE_PR_InvoiceReturnH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim R_Value As Boolean = False

            Dim Cn As New SqlConnection(CnString)
            Dim Tr As SqlTransaction
            Try
                Cn.Open()
                Tr = Cn.BeginTransaction()
                Dim Fact As New PR_InvoiceReturnH(Tr, Cn)


                ' If Delete_ returns False rather than throwing, the method still ends with False,
                ' but this method does not write Err_.ErrDesc in that case.
                If Fact.Delete_(_WF_WorkParams.RecordRowID) = False Then Exit Try

                Dim PS As New WF_ProcessStep(Tr, Cn)

                If PS.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then Exit Try
                If PS.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Wait) = False Then Exit Try

                Tr.Commit()
                R_Value = True
            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
            End Try

            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing

            Return R_Value
        End Function


        ''' <summary>
        ''' Sale-side dispatch for before-invoice headers. -1 opens SL_FrmNewBeforeInvoiceH for a
        ''' new record, and a positive ID goes to EDIT_SL_BeforeInvoiceH.
        ''' </summary>
        Private Sub INSERT_SL_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim FrmName = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    ' The SL_ prefix in the name keeps sale forms apart from purchase forms opened
                    ' for the same step ID.
                    FrmName = "SL_FrmNewBeforeInvoiceHINSERT_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New SL_FrmNewBeforeInvoiceH
                        .Name = FrmName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                        EDIT_SL_BeforeInvoiceH(_WF_WorkParams)
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the sale before-invoice form in Update mode. The name carries the step ID, so a
        ''' repeat request for the same step returns at the check below.
        ''' </summary>
        Private Sub EDIT_SL_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim FrmName = ""
                FrmName = "SL_FrmNewBeforeInvoiceHUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID

                If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                With New SL_FrmNewBeforeInvoiceH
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
        ''' Opens the sale before-invoice form in View mode for any RecordRowID other than -1.
        ''' </summary>
        Private Sub VIEW_SL_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FrmName = ""
                    FrmName = "SL_FrmNewBeforeInvoiceHVIEW_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New SL_FrmNewBeforeInvoiceH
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
        ''' Links an existing sale before-invoice header picked in SL_FrmReturnBeforeInvoiceH, marks
        ''' the step ReturnData and refreshes the cartable. A cancelled pick exits at the -1 check.
        ''' </summary>
        Private Sub SELECT_SL_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim RecordRowID As Long = -1
                    With New SL_FrmReturnBeforeInvoiceH
                        .ShowDialog()
                        If .IsSelected Then
                            RecordRowID = .ReturnRowID
                        End If
                        .Dispose()
                    End With
                    If RecordRowID = -1 Then Exit Sub
                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, RecordRowID, WF_Fix_ProcessStepResult.ReturnData) = False Then Exit Sub
                    RefreshCartable(_WF_WorkParams)
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)

            End Try
        End Sub
        ''' <summary>
        ''' Transactional delete of the sale before-invoice header. It unlinks the step and sets it
        ''' to Wait, returning True only when Delete_, both step updates and Commit all succeed.
        ''' </summary>
        Private Function DELETE_SL_BeforeInvoiceH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim R_Value As Boolean = False

            Dim Cn As New SqlConnection(CnString)
            Dim Tr As SqlTransaction
            Try
                Cn.Open()
                Tr = Cn.BeginTransaction()
                Dim Fact As New SL_BeforeInvoiceH(Tr, Cn)


                ' The delete runs first, so a False here skips both step updates as well as
                ' Commit.
                If Fact.Delete_(_WF_WorkParams.RecordRowID) = False Then Exit Try

                Dim PS As New WF_ProcessStep(Tr, Cn)

                If PS.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then Exit Try
                If PS.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Wait) = False Then Exit Try

                Tr.Commit()
                R_Value = True
            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
            End Try

            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing

            Return R_Value
        End Function


        ''' <summary>
        ''' Sale invoice dispatch. -1 opens SL_FrmNewInvoiceH in Insert mode, a positive ID is
        ''' passed to EDIT_SL_InvoiceH, and 0 or other negatives are ignored.
        ''' </summary>
        Private Sub INSERT_SL_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim FrmName = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    ' Example: step 15 gives SL_FrmNewInvoiceHINSERT_15.
                    FrmName = "SL_FrmNewInvoiceHINSERT_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New SL_FrmNewInvoiceH
                        .Name = FrmName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                        EDIT_SL_InvoiceH(_WF_WorkParams)
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the sale invoice form in Update mode on the step's record, with RowID_ set from
        ''' RecordRowID.
        ''' </summary>
        Private Sub EDIT_SL_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim FrmName = ""
                FrmName = "SL_FrmNewInvoiceHUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID

                If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                With New SL_FrmNewInvoiceH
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
        ''' Opens the sale invoice form in View mode. Like the other VIEW handlers, it skips only
        ''' RecordRowID -1, and its VIEW name suffix keeps it apart from an edit form for the same
        ''' step.
        ''' </summary>
        Private Sub VIEW_SL_InvoiceH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FrmName = ""
                    FrmName = "SL_FrmNewInvoiceHVIEW_" & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(FrmName) = True Then Exit Sub

                    With New SL_FrmNewInvoiceH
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

#End Region

    End Class

End Namespace
