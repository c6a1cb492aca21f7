' Workflow handlers for treasury records (coffer-to-coffer transfers, drafts, and payment and
' receipt headers) open the matching entry form in insert, edit or view mode. They also let the
' user attach an existing record to a workflow step, and delete a record together with its
' automatic accounting lines. Each window name is built from the record kind, the mode and the
' workflow step ID, so a repeat request for the same step and mode opens nothing new while that
' window is reported open. Attaching writes the chosen row ID into the step with a Confirm result
' and then refreshes the cartable. Deletes run inside one SQL transaction, report refusals and
' errors through Err_.ErrDesc, and commit only after every step succeeds.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Workflow
    Partial Public Class WF_Operations

#Region "Treasury"

#Region "TR_CofferToCoffer"
        ''' <summary>
        ''' Entry point for the insert action of a coffer-to-coffer step; it decides between a fresh
        ''' insert form and the edit form by looking at RecordRowID.
        ''' </summary>
        Private Sub INSERT_TR_CofferToCoffer(_WF_WorkParams As WF_WorkParams)

            Try
                Dim FormName As String = ""

                ' -1 means no record is attached to the step yet, so a blank insert form is shown;
                ' for example, RecordRowID = 57 goes to the edit branch, while 0 or any other
                ' negative value does nothing.
                If _WF_WorkParams.RecordRowID = -1 Then
                    ' The step ID is part of the name so that two workflow steps can each have
                    ' their own insert window open at the same time.
                    FormName = "TR_FrmNewCofferToCofferINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                    ' The form is only created when no open form carries this name, which stops
                    ' the same step from getting duplicate windows.
                    If Not ClsGeneral.IsFormOpen(FormName) Then
                        Dim NewF As New TR_FrmNewCofferToCoffer
                        With NewF
                            .Name = FormName
                            ' WorkflowMode together with WF_WorkParams_ hands the step context to
                            ' the form, which needs it when the record is saved.
                            .WorkflowMode = True
                            .WF_WorkParams_ = _WF_WorkParams
                            ' Insert mode sets no RowID_, because no record exists yet for this
                            ' step.
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert
                            .Show()
                            .Focus()
                        End With
                    End If
                Else
                    ' A step that already holds a record is reopened for editing instead of
                    ' creating a second record.
                    If _WF_WorkParams.RecordRowID > 0 Then
                        EDIT_TR_CofferToCoffer(_WF_WorkParams)
                    End If
                End If

            Catch ex As Exception
                ' Any failure while building or showing the form is shown to the user and not
                ' rethrown, so the caller continues normally.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub
        ''' <summary>
        ''' Opens the existing transfer attached to the step in edit mode; RecordRowID is passed as
        ''' RowID_ without being checked here, so callers are expected to supply a positive ID.
        ''' </summary>
        Private Sub EDIT_TR_CofferToCoffer(_WF_WorkParams As WF_WorkParams)
            Try
                Dim FormName As String = ""

                ' The UPDATE suffix keeps this window's name distinct from the insert and view
                ' windows of the same step, so an edit window can be open alongside a view window.
                FormName = "TR_FrmNewCofferToCofferUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
                If Not ClsGeneral.IsFormOpen(FormName) Then
                    Dim NewF As New TR_FrmNewCofferToCoffer
                    With NewF
                        .Name = FormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edite
                        ' RowID_ tells the form which stored transfer to load.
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
        ''' Shows the transfer attached to the step read-only; nothing happens while the step has no
        ''' record (-1).
        ''' </summary>
        Private Sub VIEW_TR_CofferToCoffer(_WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FormName As String = ""

                    ' The VIEW suffix gives read-only windows their own name per step, so viewing
                    ' never blocks or reuses an edit window.
                    FormName = "TR_FrmNewCofferToCofferVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
                    If Not ClsGeneral.IsFormOpen(FormName) Then
                        Dim NewF As New TR_FrmNewCofferToCoffer

                        With NewF
                            .Name = FormName
                            .WorkflowMode = True
                            .WF_WorkParams_ = _WF_WorkParams
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View_
                            .RowID_ = _WF_WorkParams.RecordRowID
                            .Show()
                            .Focus()
                        End With
                    End If

                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub
        ''' <summary>
        ''' Lets the user pick an already existing transfer from a selection dialog and bind it to
        ''' the workflow step instead of entering a new one.
        ''' </summary>
        Private Sub SELECT_TR_CofferToCoffer(_WF_WorkParams As WF_WorkParams)
            Try
                ' Selection is offered when the step has no record or no result yet; because Or is
                ' not short-circuiting, both fields are always read.
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim RowID As Long = -1
                    Dim CartF As New TR_FrmReturnCofferToCoffer()
                    With CartF
                        ' ShowDialog blocks until the picker closes, so RowID is final by the time
                        ' it is tested below.
                        .ShowDialog()
                        If .IsSelected Then
                            RowID = .ReturnRowID
                        End If
                        ' The dialog is disposed explicitly because a form shown with ShowDialog
                        ' is not disposed when it closes.
                        .Dispose()
                    End With
                    ' Cancelling the picker, or closing it without a selection, leaves RowID at -1
                    ' and nothing is written.
                    If RowID = -1 Then
                        Exit Sub
                    End If

                    ' Stores the selected row against the step and marks the step result as
                    ' Confirm; on failure the cartable is left untouched.
                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, RowID, WF_Fix_ProcessStepResult.Confirm) Then
                        Exit Sub
                    End If
                    ' The cartable is refreshed only after a successful write, so the list
                    ' reflects the newly attached record.
                    RefreshCartable(_WF_WorkParams)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)

            End Try
        End Sub
        ''' <summary>
        ''' Deletes the transfer attached to the step, together with its automatic accounting lines,
        ''' and detaches it from the step. It returns True only when the transaction commits; on any
        ''' refusal or error it returns False and leaves the reason in Err_.ErrDesc.
        ''' </summary>
        Private Function DELETE_TR_CofferToCoffer(_WF_WorkParams As WF_WorkParams) As Boolean

            Dim RetVal As Boolean = False
            ' Each delete uses its own connection so that its transaction covers only the
            ' statements in this function.
            Dim cnDelete As New SqlConnection(CnString)
            Dim cmDelete As SqlTransaction

            Try
                ' All data-layer objects below receive this transaction and connection, which
                ' makes every read and delete part of one unit of work.
                cnDelete.Open() : cmDelete = cnDelete.BeginTransaction

                Dim TR_CofferToCofferOBJ As New ERP_DatabaseLayer.Treasury.TR_CofferToCoffer(cmDelete, cnDelete)
                ' A transfer linked to a payment or receipt header (any ID other than -1) is
                ' refused here, with a message that it must be removed from there.
                Dim RecPayID As Long = TR_CofferToCofferOBJ.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
                If RecPayID <> -1 Then
                    Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & "امکان حذف از این قسمت وجود ندارد"

                    GoTo ByeBye
                End If

                Dim AC_DocD_OBJ As New ERP_DatabaseLayer.Accounting.AC_DocD(cmDelete, cnDelete)
                Dim AC_DocH_OBJ As New ERP_DatabaseLayer.Accounting.AC_DocH(cmDelete, cnDelete)

                Dim AC_DocH_ID As Long = -1
                ' Finds the accounting document header generated automatically for this transfer;
                ' -1 means no document exists, and the lock and year checks are then skipped.
                AC_DocH_ID = AC_DocD_OBJ.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_CofferToCoffer, _WF_WorkParams.RecordRowID)
                If AC_DocH_ID <> -1 Then
                    ' A document currently locked for editing by someone else blocks the delete.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"

                        GoTo ByeBye
                    Else

                        Dim AC_DocH_DT As DataTable
                        Dim AC_DocHFinancialYear_ID As Long = -1

                        ' The document header is read to learn its financial year, because only
                        ' documents of the current year may be removed.
                        AC_DocH_DT = AC_DocH_OBJ.Select_By_RowID(AC_DocH_ID)
                        If AC_DocH_DT.Rows.Count > 0 Then
                            ' If the row is missing or the year column has no numeric value, the
                            ' -1 fallback keeps AC_DocHFinancialYear_ID at -1.
                            AC_DocHFinancialYear_ID = Convert.ToInt64(Validating.GetNumericValue(AC_DocH_DT.Rows(0)("AC_FinancialYear_ID"), -1D))
                        End If

                        ' Example: a document in year 12 while the current year RowID is 13 is
                        ' refused; a missing header (-1) is also refused unless the current year
                        ' RowID is itself -1.
                        If AC_DocHFinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"

                            GoTo ByeBye
                        End If

                    End If
                End If

                ' Accounting lines of the automatic document go first, and the transfer row itself
                ' follows; each later step runs only if the one before it returned True.
                If AC_DocD_OBJ.Delete_2(AC_Fix_AutoDoc.TR_CofferToCoffer, _WF_WorkParams.RecordRowID) Then
                    If TR_CofferToCofferOBJ.Delete_(_WF_WorkParams.RecordRowID) Then
                        Dim WF_ProcessStep_OBJ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(cmDelete, cnDelete)
                        ' Clearing the step's RecordRowID to DBNull detaches the deleted record
                        ' from the workflow step.
                        If WF_ProcessStep_OBJ.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) Then
                            ' The step result becomes DeletedByCreator, which records why the step
                            ' no longer has a record.
                            If WF_ProcessStep_OBJ.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.DeletedByCreator) Then
                                ' Commit is reached only when all four writes succeeded; every
                                ' other path leaves the transaction uncommitted.
                                cmDelete.Commit()
                                RetVal = True
                            Else
                                GoTo ByeBye
                            End If
                        Else
                            GoTo ByeBye
                        End If
                    Else
                        GoTo ByeBye
                    End If
                Else
                    GoTo ByeBye
                End If

            Catch ex As Exception
                ' Exceptions are turned into Err_.ErrDesc rather than rethrown; execution then
                ' falls through to the ByeBye cleanup with RetVal still False.
                Err_.ErrDesc = ex.Message
            Finally
            End Try

' Shared exit for success, refusals and errors; closing the connection while a transaction is
' still pending rolls that transaction back in SqlClient.
ByeBye:
            If cnDelete.State = ConnectionState.Open Then
                cnDelete.Close()
            End If

            ' cmDelete is only assigned once Open succeeds, so after a failed Open it is still
            ' Nothing at this point.
            cmDelete = Nothing : cnDelete = Nothing

            ' False here means the caller should read Err_.ErrDesc; a refusal with no exception
            ' also yields False.
            Return RetVal

        End Function
#End Region

#Region "TR_Draft"
        ''' <summary>
        ''' Insert entry point for a draft step; -1 opens a new draft form, a positive RecordRowID
        ''' opens the edit form, and other values do nothing.
        ''' </summary>
        Private Sub INSERT_TR_Draft(_WF_WorkParams As WF_WorkParams)

            Try
                Dim FormName As String = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    ' The step ID in the name lets each step have its own insert window and stops
                    ' a second one from opening for the same step.
                    FormName = "TR_FrmNewDraftINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                    If Not ClsGeneral.IsFormOpen(FormName) Then
                        Dim NewF As New TR_FrmNewDraft
                        With NewF
                            .Name = FormName
                            .WorkflowMode = True
                            .WF_WorkParams_ = _WF_WorkParams
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert
                            .Show()
                            .Focus()
                        End With
                    End If
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                        ' A step that already owns a draft is edited instead of getting a new one.
                        EDIT_TR_Draft(_WF_WorkParams)
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub
        ''' <summary>
        ''' Opens the draft attached to the step for editing; RecordRowID becomes RowID_ without
        ''' being checked here.
        ''' </summary>
        Private Sub EDIT_TR_Draft(_WF_WorkParams As WF_WorkParams)
            Try
                Dim FormName As String = ""

                ' The UPDATE suffix separates this window from the insert and view windows of the
                ' same step.
                FormName = "TR_FrmNewDraftUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
                If Not ClsGeneral.IsFormOpen(FormName) Then
                    Dim NewF As New TR_FrmNewDraft
                    With NewF
                        .Name = FormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edite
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
        ''' Read-only view of the step's draft, skipped while the step has no record (-1).
        ''' </summary>
        Private Sub VIEW_TR_Draft(_WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FormName As String = ""

                    FormName = "TR_FrmNewDraftVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
                    If Not ClsGeneral.IsFormOpen(FormName) Then
                        Dim NewF As New TR_FrmNewDraft

                        With NewF
                            .Name = FormName
                            .WorkflowMode = True
                            .WF_WorkParams_ = _WF_WorkParams
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View_
                            .RowID_ = _WF_WorkParams.RecordRowID
                            .Show()
                            .Focus()
                        End With
                    End If

                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub
        ''' <summary>
        ''' Binds an existing draft, chosen in a picker dialog, to the workflow step and marks the
        ''' step Confirm.
        ''' </summary>
        Private Sub SELECT_TR_Draft(_WF_WorkParams As WF_WorkParams)
            Try
                ' Runs when either the record or the step result is still -1; a step that already
                ' has both is left alone.
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim RowID As Long = -1
                    Dim CartF As New TR_FrmReturnDraft
                    With CartF
                        .ShowDialog()
                        If .IsSelected Then
                            RowID = .ReturnRowID
                        End If
                        ' The modal dialog is disposed once its ReturnRowID has been read.
                        .Dispose()
                    End With
                    ' -1 means the picker was closed without a choice, so the step is not changed.
                    If RowID = -1 Then
                        Exit Sub
                    End If

                    ' If writing the row and the Confirm result fails, the method stops before
                    ' refreshing the cartable.
                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, RowID, WF_Fix_ProcessStepResult.Confirm) Then
                        Exit Sub
                    End If
                    RefreshCartable(_WF_WorkParams)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)

            End Try
        End Sub
        ''' <summary>
        ''' Deletes the step's draft and its automatic accounting lines in one transaction and
        ''' detaches it from the step; True only on commit, otherwise Err_.ErrDesc holds the reason.
        ''' </summary>
        Private Function DELETE_TR_Draft(_WF_WorkParams As WF_WorkParams) As Boolean

            Dim RetVal As Boolean = False
            Dim cnDelete As New SqlConnection(CnString)
            Dim cmDelete As SqlTransaction

            Try
                ' Every object below shares this transaction, so a partial delete is never
                ' committed.
                cnDelete.Open() : cmDelete = cnDelete.BeginTransaction

                Dim TR_Draft_OBJ As New ERP_DatabaseLayer.Treasury.TR_Draft(cmDelete, cnDelete)

                Dim AC_DocD_OBJ As New ERP_DatabaseLayer.Accounting.AC_DocD(cmDelete, cnDelete)
                Dim AC_DocH_OBJ As New ERP_DatabaseLayer.Accounting.AC_DocH(cmDelete, cnDelete)

                Dim AC_DocH_ID As Long = -1
                ' Looks up the automatic accounting document for this draft; -1 skips the lock and
                ' financial-year checks.
                AC_DocH_ID = AC_DocD_OBJ.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_Draft, _WF_WorkParams.RecordRowID)
                If AC_DocH_ID <> -1 Then
                    ' A locked document blocks the delete, and execution jumps straight to
                    ' cleanup.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"

                        GoTo ByeBye
                    Else

                        Dim AC_DocH_DT As DataTable
                        Dim AC_DocHFinancialYear_ID As Long = -1

                        AC_DocH_DT = AC_DocH_OBJ.Select_By_RowID(AC_DocH_ID)
                        If AC_DocH_DT.Rows.Count > 0 Then
                            ' The -1 fallback covers a missing row or a non-numeric year, which is
                            ' then refused unless the current year RowID is also -1.
                            AC_DocHFinancialYear_ID = Convert.ToInt64(Validating.GetNumericValue(AC_DocH_DT.Rows(0)("AC_FinancialYear_ID"), -1D))
                        End If

                        ' Only documents of the current financial year may be removed through this
                        ' path.
                        If AC_DocHFinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"

                            GoTo ByeBye
                        End If

                    End If
                End If

                ' Accounting lines first, then the draft row, then the step is detached and marked
                ' DeletedByCreator; any False result stops the chain before Commit.
                If AC_DocD_OBJ.Delete_2(AC_Fix_AutoDoc.TR_Draft, _WF_WorkParams.RecordRowID) Then
                    If TR_Draft_OBJ.Delete_(_WF_WorkParams.RecordRowID) Then
                        Dim WF_ProcessStep_OBJ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(cmDelete, cnDelete)
                        If WF_ProcessStep_OBJ.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) Then
                            If WF_ProcessStep_OBJ.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.DeletedByCreator) Then
                                cmDelete.Commit()
                                RetVal = True
                            Else
                                GoTo ByeBye
                            End If
                        Else
                            GoTo ByeBye
                        End If
                    Else
                        GoTo ByeBye
                    End If
                Else
                    GoTo ByeBye
                End If

            Catch ex As Exception
                ' Exceptions become Err_.ErrDesc and control continues to ByeBye with RetVal
                ' False.
                Err_.ErrDesc = ex.Message
            Finally
            End Try

ByeBye:
            ' Closing with an uncommitted transaction discards all of this function's deletes.
            If cnDelete.State = ConnectionState.Open Then
                cnDelete.Close()
            End If

            cmDelete = Nothing : cnDelete = Nothing

            Return RetVal

        End Function
#End Region

#Region "TR_RecPayH_Pay"
        ''' <summary>
        ''' Insert entry point for a payment step; it reuses the shared receipt/payment header form
        ''' and fixes its type to Pay.
        ''' </summary>
        Private Sub INSERT_TR_RecPayH_Pay(_WF_WorkParams As WF_WorkParams)

            Try
                Dim FormName As String = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    ' The _Pay part of the name keeps payment windows apart from receipt windows
                    ' that use the same form class.
                    FormName = "TR_FrmNewRecPayH_PayINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                    If Not ClsGeneral.IsFormOpen(FormName) Then
                        Dim NewF As New TR_FrmNewRecPayH
                        With NewF
                            ' The record type is set before Show, so the form opens already in
                            ' payment mode.
                            .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Pay
                            .Name = FormName
                            .WorkflowMode = True
                            .WF_WorkParams_ = _WF_WorkParams
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert
                            .Show()
                            .Focus()
                        End With
                    End If
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                        ' A positive RecordRowID means the payment already exists, so it is edited
                        ' instead.
                        EDIT_TR_RecPayH_Pay(_WF_WorkParams)
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub
        ''' <summary>
        ''' Opens the step's existing payment header for editing by its RecordRowID.
        ''' </summary>
        Private Sub EDIT_TR_RecPayH_Pay(_WF_WorkParams As WF_WorkParams)
            Try
                Dim FormName As String = ""

                ' The step ID in the window name keeps edit windows unique per step, and repeat
                ' calls only focus nothing new.
                FormName = "TR_FrmNewRecPayH_PayUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
                If Not ClsGeneral.IsFormOpen(FormName) Then
                    Dim NewF As New TR_FrmNewRecPayH
                    With NewF
                        .Name = FormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edite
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
        ''' Read-only view of the payment attached to the step; skipped when RecordRowID is -1.
        ''' </summary>
        Private Sub VIEW_TR_RecPayH_Pay(_WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FormName As String = ""

                    ' A separate VIEW name per step keeps view windows distinct from edit windows
                    ' of the same payment.
                    FormName = "TR_FrmNewRecPayH_PayVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
                    If Not ClsGeneral.IsFormOpen(FormName) Then
                        Dim NewF As New TR_FrmNewRecPayH

                        With NewF
                            .Name = FormName
                            .WorkflowMode = True
                            .WF_WorkParams_ = _WF_WorkParams
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View_
                            .RowID_ = _WF_WorkParams.RecordRowID
                            .Show()
                            .Focus()
                        End With
                    End If

                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub
        ''' <summary>
        ''' Lets the user pick an existing payment header and bind it to the step with a Confirm
        ''' result.
        ''' </summary>
        Private Sub SELECT_TR_RecPayH_Pay(_WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim RowID As Long = -1
                    Dim CartF As New TR_FrmReturnRecPayH
                    With CartF
                        ' Restricts the picker to payment records; without it the dialog would not
                        ' know which kind of header to list.
                        .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Pay
                        .ShowDialog()
                        If .IsSelected Then
                            RowID = .ReturnRowID
                        End If
                        .Dispose()
                    End With
                    ' No selection (-1) leaves the step unchanged.
                    If RowID = -1 Then
                        Exit Sub
                    End If

                    ' A failed write to the step stops the method before the cartable refresh.
                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, RowID, WF_Fix_ProcessStepResult.Confirm) Then
                        Exit Sub
                    End If
                    RefreshCartable(_WF_WorkParams)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)

            End Try
        End Sub
        ''' <summary>
        ''' Deletes the step's payment header and its automatic accounting lines in one transaction;
        ''' True only after commit, otherwise Err_.ErrDesc explains why.
        ''' </summary>
        Private Function DELETE_TR_RecPayH_Pay(_WF_WorkParams As WF_WorkParams) As Boolean

            Dim RetVal As Boolean = False
            Dim cnDelete As New SqlConnection(CnString)
            Dim cmDelete As SqlTransaction

            Try
                cnDelete.Open() : cmDelete = cnDelete.BeginTransaction

                Dim TR_RecPayH_OBJ As New ERP_DatabaseLayer.Treasury.TR_RecPayH(cmDelete, cnDelete)

                Dim AC_DocD_OBJ As New ERP_DatabaseLayer.Accounting.AC_DocD(cmDelete, cnDelete)
                Dim AC_DocH_OBJ As New ERP_DatabaseLayer.Accounting.AC_DocH(cmDelete, cnDelete)

                Dim AC_DocH_ID As Long = -1
                ' The payment's accounting document is found under the payment auto-document type;
                ' -1 skips the lock and year checks.
                AC_DocH_ID = AC_DocD_OBJ.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_RecPayHPayment, _WF_WorkParams.RecordRowID)
                If AC_DocH_ID <> -1 Then
                    ' A document locked for editing stops the delete before anything is removed.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"

                        GoTo ByeBye
                    Else

                        Dim AC_DocH_DT As DataTable
                        Dim AC_DocHFinancialYear_ID As Long = -1

                        AC_DocH_DT = AC_DocH_OBJ.Select_By_RowID(AC_DocH_ID)
                        If AC_DocH_DT.Rows.Count > 0 Then
                            ' A missing header or non-numeric year leaves the value at -1, which
                            ' fails the current-year test below.
                            AC_DocHFinancialYear_ID = Convert.ToInt64(Validating.GetNumericValue(AC_DocH_DT.Rows(0)("AC_FinancialYear_ID"), -1D))
                        End If

                        ' Deleting is only allowed for documents of the current financial year.
                        If AC_DocHFinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"

                            GoTo ByeBye
                        End If

                    End If
                End If

                ' Here the header row is deleted before its accounting lines; both run in the same
                ' transaction, so neither is kept unless Commit is reached.
                If TR_RecPayH_OBJ.Delete_(_WF_WorkParams.RecordRowID) Then
                    If AC_DocD_OBJ.Delete_2(AC_Fix_AutoDoc.TR_RecPayHPayment, _WF_WorkParams.RecordRowID) Then
                        Dim WF_ProcessStep_OBJ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(cmDelete, cnDelete)
                        ' The step is detached and then marked DeletedByCreator; only when both
                        ' updates succeed does the transaction commit.
                        If WF_ProcessStep_OBJ.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) Then
                            If WF_ProcessStep_OBJ.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.DeletedByCreator) Then
                                cmDelete.Commit()
                                RetVal = True
                            Else
                                GoTo ByeBye
                            End If
                        Else
                            GoTo ByeBye
                        End If
                    Else
                        GoTo ByeBye
                    End If
                Else
                    GoTo ByeBye
                End If

            Catch ex As Exception
                ' Errors are stored rather than rethrown, and cleanup at ByeBye still runs.
                Err_.ErrDesc = ex.Message
            Finally
            End Try

ByeBye:
            ' An open connection is closed on every path, which rolls back work that was never
            ' committed.
            If cnDelete.State = ConnectionState.Open Then
                cnDelete.Close()
            End If

            cmDelete = Nothing : cnDelete = Nothing

            Return RetVal

        End Function

#End Region

#Region "TR_RecPayH_Rec"
        ''' <summary>
        ''' Insert entry point for a receipt step; it uses the same header form as payments but
        ''' fixes the type to Reciept.
        ''' </summary>
        Private Sub INSERT_TR_RecPayH_Rec(_WF_WorkParams As WF_WorkParams)

            Try
                Dim FormName As String = ""

                If _WF_WorkParams.RecordRowID = -1 Then
                    ' The _Rec part of the name separates receipt windows from payment windows of
                    ' the shared form class.
                    FormName = "TR_FrmNewRecPayH_RecINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                    If Not ClsGeneral.IsFormOpen(FormName) Then
                        Dim NewF As New TR_FrmNewRecPayH
                        With NewF
                            ' The type must be set before Show so that the form starts as a
                            ' receipt.
                            .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Reciept
                            .Name = FormName
                            .WorkflowMode = True
                            .WF_WorkParams_ = _WF_WorkParams
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert
                            .Show()
                            .Focus()
                        End With
                    End If
                Else
                    If _WF_WorkParams.RecordRowID > 0 Then
                        ' A receipt already attached to the step is edited instead of creating
                        ' another one.
                        EDIT_TR_RecPayH_Rec(_WF_WorkParams)
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub
        ''' <summary>
        ''' Opens the step's existing receipt header for editing by its RecordRowID.
        ''' </summary>
        Private Sub EDIT_TR_RecPayH_Rec(_WF_WorkParams As WF_WorkParams)
            Try
                Dim FormName As String = ""

                ' The per-step UPDATE name prevents two edit windows for the same receipt step.
                FormName = "TR_FrmNewRecPayH_RecUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
                If Not ClsGeneral.IsFormOpen(FormName) Then
                    Dim NewF As New TR_FrmNewRecPayH
                    With NewF
                        .Name = FormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edite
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
        ''' Read-only view of the receipt attached to the step; nothing opens when RecordRowID is
        ''' -1.
        ''' </summary>
        Private Sub VIEW_TR_RecPayH_Rec(_WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then
                    Dim FormName As String = ""

                    FormName = "TR_FrmNewRecPayH_RecVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
                    If Not ClsGeneral.IsFormOpen(FormName) Then
                        Dim NewF As New TR_FrmNewRecPayH

                        With NewF
                            .Name = FormName
                            .WorkflowMode = True
                            .WF_WorkParams_ = _WF_WorkParams
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View_
                            .RowID_ = _WF_WorkParams.RecordRowID
                            .Show()
                            .Focus()
                        End With
                    End If

                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub
        ''' <summary>
        ''' Binds an existing receipt header, picked from a dialog, to the workflow step with a
        ''' Confirm result.
        ''' </summary>
        Private Sub SELECT_TR_RecPayH_Rec(_WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim RowID As Long = -1
                    Dim CartF As New TR_FrmReturnRecPayH
                    With CartF
                        ' Limits the picker to receipt records, so a payment cannot be attached to
                        ' a receipt step.
                        .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Reciept
                        .ShowDialog()
                        If .IsSelected Then
                            RowID = .ReturnRowID
                        End If
                        .Dispose()
                    End With
                    ' Closing the picker without a choice (-1) ends the method with no change.
                    If RowID = -1 Then
                        Exit Sub
                    End If

                    ' The cartable is refreshed only if storing the row and the Confirm result
                    ' succeeded.
                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, RowID, WF_Fix_ProcessStepResult.Confirm) Then
                        Exit Sub
                    End If
                    RefreshCartable(_WF_WorkParams)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)

            End Try
        End Sub
#End Region

#End Region

    End Class
End Namespace
