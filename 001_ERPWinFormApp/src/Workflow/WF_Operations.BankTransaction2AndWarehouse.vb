' Opens, edits, views, picks and deletes the records a workflow process step works on: TR_RecPayH
' records, receive and pay bank transactions, and warehouse input and output documents. Each UI
' handler builds a form name from the step ID, so each step and mode has at most one open window,
' and gives the form the step's WF_WorkParams in workflow mode. Insert handlers send a step that
' already has a record (RecordRowID > 0) to the matching edit handler. Select handlers let the
' user pick an existing record in a modal dialog, link it to the step and refresh the cartable.
' Delete functions run in one SQL transaction: they remove the record, clear the step's record
' link and set its result back to NEW_, and on failure return False with a message in
' PublicVariables.Err_.ErrDesc.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Workflow

    ''' <summary>
    ''' This class contains all Workflow system functionalities for app
    ''' </summary>
    Partial Public Class WF_Operations

#Region "Start WorkFlow"

        

#End Region

#Region "Workflow TypeObjects"

        ''' <summary>
        ''' Deletes the step's TR_RecPayH record and the accounting lines generated automatically
        ''' for it, then unlinks the step, all in one transaction. Returns True only after the
        ''' commit. On a refusal it leaves a message in PublicVariables.Err_.ErrDesc.
        ''' </summary>
        Private Function DELETE_TR_RecPayH_Rec(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            Dim Ret_ As Boolean = False

            ' Each delete opens its own connection. Every data-layer object below is built on this
            ' same connection and transaction, so their commands are committed together or not at
            ' all.
            Dim cn_ As New SqlConnection(PublicVariables.CnString)
            Dim tr_ As SqlTransaction

            Try
                cn_.Open()
                tr_ = cn_.BeginTransaction()

                Dim _TR_RecPayH As New Treasury.TR_RecPayH(tr_, cn_)
                Dim _AC_DocD As New Accounting.AC_DocD(tr_, cn_)
                Dim _AC_DocH As New Accounting.AC_DocH(tr_, cn_)

                Dim _LastAccDocID As Long = -1
                ' Get_AC_DocH_ID looks up the accounting document header for this auto-document
                ' type and record row. A result of -1 means there is no such document, so the lock
                ' and year checks are skipped and deletion goes ahead.
                _LastAccDocID = _AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_RecPayH, _WF_WorkParams.RecordRowID)

                If _LastAccDocID <> -1 Then
                    ' A locked header means the accounting document is open for editing, so the
                    ' method stops with a message rather than delete its lines from under that
                    ' editor.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AcDocH, _LastAccDocID) = True Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        ' GoTo ERR_ jumps past Commit, so Ret_ stays False. The pending
                        ' transaction is never committed and is rolled back when the connection
                        ' closes below.
                        GoTo ERR_
                    End If

                    Dim _LastAccDocData As DataTable
                    Dim _FinYearRowID As Long
                    _LastAccDocData = _AC_DocH.Select_By_RowID(_LastAccDocID)
                    ' _FinYearRowID starts at -1, so a header row that can't be read counts as a
                    ' year mismatch. Example: if the header is in year row 4 and the current year
                    ' row is 5, or the header row is missing, deletion is refused.
                    _FinYearRowID = -1
                    If _LastAccDocData.Rows.Count > 0 Then
                        _FinYearRowID = CLng(GetNumericValue(_LastAccDocData.Rows(0)("AC_FinancialYear_ID"), -1))
                    End If
                    If _FinYearRowID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        GoTo ERR_
                    End If
                End If

                ' In this method the record row is deleted first and its auto-document lines
                ' second, through Delete_2 keyed by the same type and row ID. A False from either
                ' call abandons the whole transaction.
                If _TR_RecPayH.Delete_(_WF_WorkParams.RecordRowID) = False Then
                    GoTo ERR_
                End If

                If _AC_DocD.Delete_2(Enums.AC_Fix_AutoDoc.TR_RecPayH, _WF_WorkParams.RecordRowID) = False Then
                    GoTo ERR_
                End If

                ' Once the record is gone, the step's RecordRowID is set to DBNull so the step no
                ' longer refers to a deleted row.
                Dim _WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr_, cn_)
                If _WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then
                    GoTo ERR_
                End If

                'update Cartable and WorkItems as "new"(deleted from Result_ID) 
                If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.NEW_) = False Then
                    GoTo ERR_
                End If

                ' Commit is reached only when every check and write above has succeeded. This is
                ' the only place where Ret_ becomes True.
                tr_.Commit()
                Ret_ = True
' The ERR_ label sits at the end of the Try block. Both the GoTo jumps and normal flow leave the
' Try here, and only exceptions enter the Catch.
ERR_:
            Catch ex As Exception
                ' An exception message replaces any ErrDesc set earlier. The caller sees only
                ' False and reads the reason from Err_.ErrDesc.
                PublicVariables.Err_.ErrDesc = ex.Message
            Finally
            End Try
            ' The connection is closed on both the success and failure paths. Any exception is
            ' caught above, its message kept in Err_.ErrDesc, and shows up as a False result.
            If cn_.State = ConnectionState.Open Then cn_.Close()
            tr_ = Nothing : cn_ = Nothing

            Return Ret_

        End Function

        ''' <summary>
        ''' Opens the receive-type bank transaction form for a workflow step. RecordRowID -1 means
        ''' the step has no record yet, so a new form opens in insert mode. A positive ID sends the
        ''' call to EDIT_TR_BankTransaction_2_Rec. Any other value, such as 0 or below -1, does
        ''' nothing.
        ''' </summary>
        Private Sub INSERT_TR_BankTransaction_2_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try

                Dim frmName_ As String = ""

                If _WF_WorkParams.RecordRowID = -1 Then

                    ' The name joins form, direction, mode and step ID; for example, step 57 gives
                    ' "TR_FrmNewBankTransaction_2_RecINSERT_57". If IsFormOpen finds that name, a
                    ' repeated call for the same step and mode returns without opening a second
                    ' window, while other steps or modes still get their own.
                    frmName_ = "TR_FrmNewBankTransaction_2_RecINSERT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                    If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                    Dim frm As New TR_FrmNewBankTransaction_2
                    With frm
                        ' The direction is set before Show so the form opens as a receive
                        ' transaction. The edit and view handlers do not set this property.
                        .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.RECEIVE
                        .Name = frmName_
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.INSERT_MODE
                        ' Show is modeless, so this method returns at once while the form stays
                        ' open with the step's parameters.
                        .Show() : .Focus()
                    End With
                    Exit Sub
                End If

                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_TR_BankTransaction_2_Rec(_WF_WorkParams)
                End If
            Catch ex As Exception
                ' Errors are shown to the user in a critical message box instead of being passed
                ' up, because these handlers return nothing.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the receive-type form in edit mode on the step's record. It can be called directly
        ''' or from the insert handler when RecordRowID is positive. It does not check RecordRowID
        ''' itself, so RowID_ gets whatever value the params carry.
        ''' </summary>
        Private Sub EDIT_TR_BankTransaction_2_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim frmName_ As String = ""

                ' "UPDATE" in the name keeps edit windows apart from the insert and view windows
                ' of the same step.
                frmName_ = "TR_FrmNewBankTransaction_2_RecUPDATE_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                Dim frm As New TR_FrmNewBankTransaction_2
                With frm
                    .Name = frmName_
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = Enums.FrmNewEditModes.EDIT_MODE
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show() : .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the receive-type form read-only. Only RecordRowID -1 is skipped; any other value,
        ''' 0 included, opens the form with that RowID_.
        ''' </summary>
        Private Sub VIEW_TR_BankTransaction_2_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then

                    Dim frmName_ As String = ""

                    frmName_ = "TR_FrmNewBankTransaction_2_RecVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                    If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                    Dim frm As New TR_FrmNewBankTransaction_2
                    With frm
                        .Name = frmName_
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.VIEW_MODE
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show() : .Focus()
                    End With

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Links an existing receive-type bank transaction to the step instead of entering a new
        ''' one. The picker opens when the step has no record or its result ID is -1.
        ''' </summary>
        Private Sub SELECT_TR_BankTransaction_2_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                ' Or evaluates both sides, and either one being -1 is enough to open the picker.
                If (_WF_WorkParams.RecordRowID = -1) Or (_WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1) Then

                    Dim Ret As Long = -1

                    Dim frm As New TR_FrmReturnBankTransaction_2
                    With frm
                        ' The picker is filtered to receive transactions. ShowDialog is modal, so
                        ' the lines after it run only once the user closes the dialog. Dispose is
                        ' needed because WinForms does not dispose a form shown with ShowDialog
                        ' when it closes.
                        .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.RECEIVE
                        .ShowDialog()
                        If .IsSelected Then
                            Ret = .ReturnRowID
                        End If
                        .Dispose()
                    End With

                    ' Ret stays -1 when the dialog closes without a selection, which ends the
                    ' method with nothing changed.
                    If Ret = -1 Then Exit Sub

                    ' The chosen row and WORK_IN_PROCESS are passed to UPDATE_RecordRowID. If it
                    ' returns False, the cartable is not refreshed.
                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, Ret, Enums.WF_Fix_ProcessStepResult.WORK_IN_PROCESS) = False Then Exit Sub
                    RefreshCartable(_WF_WorkParams)
                    Return
                End If
                If _WF_WorkParams.RecordRowID > 0 Then
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub

        ''' <summary>
        ''' Deletes a receive-type bank transaction with the same lock and financial-year checks as
        ''' the TR_RecPayH delete, keyed by auto-document type TR_BankTransaction_Rec.
        ''' </summary>
        Private Function DELETE_TR_BankTransaction_2_Rec(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            Dim Ret_ As Boolean = False

            Dim cn_ As New SqlConnection(PublicVariables.CnString)
            Dim tr_ As SqlTransaction

            Try
                cn_.Open()
                tr_ = cn_.BeginTransaction()

                Dim _TR_BankTransaction_2 As New Treasury.TR_BankTransaction_2(tr_, cn_)
                Dim _AC_DocD As New Accounting.AC_DocD(tr_, cn_)
                Dim _AC_DocH As New Accounting.AC_DocH(tr_, cn_)

                Dim _LastAccDocID As Long = -1
                ' The auto-document type here must match the one given to Delete_2 below.
                ' Otherwise the checks would inspect one document and the delete would remove
                ' another's lines.
                _LastAccDocID = _AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_BankTransaction_Rec, _WF_WorkParams.RecordRowID)

                If _LastAccDocID <> -1 Then
                    If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AcDocH, _LastAccDocID) = True Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        GoTo ERR_
                    End If

                    Dim _LastAccDocData As DataTable
                    Dim _FinYearRowID As Long
                    _LastAccDocData = _AC_DocH.Select_By_RowID(_LastAccDocID)
                    _FinYearRowID = -1
                    ' If the header has no readable row, the -1 start value fails the current-year
                    ' comparison below.
                    If _LastAccDocData.Rows.Count > 0 Then
                        _FinYearRowID = CLng(GetNumericValue(_LastAccDocData.Rows(0)("AC_FinancialYear_ID"), -1))
                    End If
                    If _FinYearRowID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        GoTo ERR_
                    End If
                End If

                ' Here the accounting lines are removed before the bank transaction row, the
                ' reverse of DELETE_TR_RecPayH_Rec. Both run inside one transaction, so either
                ' order commits fully or not at all.
                If _AC_DocD.Delete_2(Enums.AC_Fix_AutoDoc.TR_BankTransaction_Rec, _WF_WorkParams.RecordRowID) = False Then
                    GoTo ERR_
                End If

                If _TR_BankTransaction_2.Delete_(_WF_WorkParams.RecordRowID) = False Then
                    GoTo ERR_
                End If

                Dim _WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr_, cn_)
                ' The step is unlinked from the deleted row and, next, its result is set back to
                ' NEW_.
                If _WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then
                    GoTo ERR_
                End If

                'update Cartable and WorkItems as "new"(deleted from Result_ID) 
                If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.NEW_) = False Then
                    GoTo ERR_
                End If

                ' This is the only successful exit. Every failed step above jumps past this
                ' commit.
                tr_.Commit()
                Ret_ = True
ERR_:
            Catch ex As Exception
                PublicVariables.Err_.ErrDesc = ex.Message
            Finally
            End Try
            ' Closing without a commit rolls back whatever part of the deletion had already run.
            If cn_.State = ConnectionState.Open Then cn_.Close()
            tr_ = Nothing : cn_ = Nothing

            Return Ret_
        End Function

        ''' <summary>
        ''' Same as the receive insert handler, but with type PAY and "Pay" in the form names. A
        ''' receive form and a pay form for the same step therefore don't block each other.
        ''' </summary>
        Private Sub INSERT_TR_BankTransaction_2_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try

                Dim frmName_ As String = ""

                If _WF_WorkParams.RecordRowID = -1 Then

                    frmName_ = "TR_FrmNewBankTransaction_2_PayINSERT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                    If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                    Dim frm As New TR_FrmNewBankTransaction_2
                    With frm
                        ' PAY makes the new form record an outgoing bank transaction.
                        .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.PAY
                        .Name = frmName_
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.INSERT_MODE
                        .Show() : .Focus()
                    End With
                    Exit Sub
                End If

                If _WF_WorkParams.RecordRowID > 0 Then
                    ' A positive RecordRowID goes to the pay edit handler; values other than -1
                    ' and positive IDs do nothing.
                    EDIT_TR_BankTransaction_2_Pay(_WF_WorkParams)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the pay-type form in edit mode on the step's existing record. It does not check
        ''' RecordRowID itself.
        ''' </summary>
        Private Sub EDIT_TR_BankTransaction_2_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim frmName_ As String = ""

                frmName_ = "TR_FrmNewBankTransaction_2_PayUPDATE_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                Dim frm As New TR_FrmNewBankTransaction_2
                With frm
                    .Name = frmName_
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = Enums.FrmNewEditModes.EDIT_MODE
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show() : .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the pay-type form read-only for any RecordRowID except -1.
        ''' </summary>
        Private Sub VIEW_TR_BankTransaction_2_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then

                    Dim frmName_ As String = ""

                    frmName_ = "TR_FrmNewBankTransaction_2_PayVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                    If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                    Dim frm As New TR_FrmNewBankTransaction_2
                    With frm
                        .Name = frmName_
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.VIEW_MODE
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show() : .Focus()
                    End With

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Links an existing pay-type bank transaction to the step through a modal picker filtered
        ''' to PAY.
        ''' </summary>
        Private Sub SELECT_TR_BankTransaction_2_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If (_WF_WorkParams.RecordRowID = -1) Or (_WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1) Then

                    Dim Ret As Long = -1

                    Dim frm As New TR_FrmReturnBankTransaction_2
                    With frm
                        .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.PAY
                        .ShowDialog()
                        If .IsSelected Then
                            Ret = .ReturnRowID
                        End If
                        .Dispose()
                    End With

                    ' A closed dialog with no selection leaves Ret at -1 and ends here with the
                    ' step untouched.
                    If Ret = -1 Then Exit Sub

                    ' The step moves to WORK_IN_PROCESS with the chosen row. If the update fails,
                    ' the cartable is left as it was.
                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, Ret, Enums.WF_Fix_ProcessStepResult.WORK_IN_PROCESS) = False Then Exit Sub
                    RefreshCartable(_WF_WorkParams)
                    Return
                End If
                If _WF_WorkParams.RecordRowID > 0 Then
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub

        ''' <summary>
        ''' Deletes a pay-type bank transaction, using auto-document type TR_BankTransaction_Pay for
        ''' both the lookup and the line deletion.
        ''' </summary>
        Private Function DELETE_TR_BankTransaction_2_Pay(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            Dim Ret_ As Boolean = False

            Dim cn_ As New SqlConnection(PublicVariables.CnString)
            Dim tr_ As SqlTransaction

            Try
                cn_.Open()
                tr_ = cn_.BeginTransaction()

                Dim _TR_BankTransaction_2 As New Treasury.TR_BankTransaction_2(tr_, cn_)
                Dim _AC_DocD As New Accounting.AC_DocD(tr_, cn_)
                Dim _AC_DocH As New Accounting.AC_DocH(tr_, cn_)

                Dim _LastAccDocID As Long = -1
                _LastAccDocID = _AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_BankTransaction_Pay, _WF_WorkParams.RecordRowID)

                If _LastAccDocID <> -1 Then
                    ' A lock on the generated accounting header blocks the whole delete.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AcDocH, _LastAccDocID) = True Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        GoTo ERR_
                    End If

                    Dim _LastAccDocData As DataTable
                    Dim _FinYearRowID As Long
                    _LastAccDocData = _AC_DocH.Select_By_RowID(_LastAccDocID)
                    _FinYearRowID = -1
                    If _LastAccDocData.Rows.Count > 0 Then
                        _FinYearRowID = CLng(GetNumericValue(_LastAccDocData.Rows(0)("AC_FinancialYear_ID"), -1))
                    End If
                    ' Deletion is allowed only when the document's year row equals the current
                    ' financial year's RowID.
                    If _FinYearRowID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        GoTo ERR_
                    End If
                End If

                ' The accounting lines go first, then the transaction row. A False from either
                ' jumps to ERR_ without committing.
                If _AC_DocD.Delete_2(Enums.AC_Fix_AutoDoc.TR_BankTransaction_Pay, _WF_WorkParams.RecordRowID) = False Then
                    GoTo ERR_
                End If

                If _TR_BankTransaction_2.Delete_(_WF_WorkParams.RecordRowID) = False Then
                    GoTo ERR_
                End If

                Dim _WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr_, cn_)
                If _WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then
                    GoTo ERR_
                End If

                'update Cartable and WorkItems as "new"(deleted from Result_ID) 
                If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.NEW_) = False Then
                    GoTo ERR_
                End If

                ' Commit runs only after the step's record link is cleared and its result is set
                ' back to NEW_.
                tr_.Commit()
                Ret_ = True
ERR_:
            Catch ex As Exception
                PublicVariables.Err_.ErrDesc = ex.Message
            Finally
            End Try
            If cn_.State = ConnectionState.Open Then cn_.Close()
            tr_ = Nothing : cn_ = Nothing

            Return Ret_
        End Function

        ''' <summary>
        ''' Opens the warehouse input document form for a step. RecordRowID -1 opens a new insert
        ''' form, and a positive ID goes to EDIT_WH_InputDocH. No direction property is set here.
        ''' </summary>
        Private Sub INSERT_WH_InputDocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try

                Dim frmName_ As String = ""

                If _WF_WorkParams.RecordRowID = -1 Then

                    ' For example, step 12 gives "WH_FrmNewInputDocHINSERT_12", so a second insert
                    ' call for step 12 returns while that window is open.
                    frmName_ = "WH_FrmNewInputDocHINSERT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                    If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                    Dim frm As New WH_FrmNewInputDocH
                    With frm
                        .Name = frmName_
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.INSERT_MODE
                        .Show() : .Focus()
                    End With
                    Exit Sub
                End If

                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_WH_InputDocH(_WF_WorkParams)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the input document form in edit mode on the step's record, one window per step.
        ''' </summary>
        Private Sub EDIT_WH_InputDocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim frmName_ As String = ""

                frmName_ = "WH_FrmNewInputDocHUPDATE_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                Dim frm As New WH_FrmNewInputDocH
                With frm
                    .Name = frmName_
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = Enums.FrmNewEditModes.EDIT_MODE
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show() : .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the input document read-only for any RecordRowID except -1.
        ''' </summary>
        Private Sub VIEW_WH_InputDocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then

                    Dim frmName_ As String = ""

                    frmName_ = "WH_FrmNewInputDocHVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                    If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                    Dim frm As New WH_FrmNewInputDocH
                    With frm
                        .Name = frmName_
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.VIEW_MODE
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show() : .Focus()
                    End With

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Links an existing warehouse input document to the step. This picker has no type filter,
        ''' unlike the bank transaction pickers.
        ''' </summary>
        Private Sub SELECT_WH_InputDocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If (_WF_WorkParams.RecordRowID = -1) Or (_WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1) Then

                    Dim Ret As Long = -1

                    Dim frm As New WH_FrmReturnInputDocH
                    With frm
                        .ShowDialog()
                        If .IsSelected Then
                            Ret = .ReturnRowID
                        End If
                        .Dispose()
                    End With

                    ' No selection means no change and no cartable refresh.
                    If Ret = -1 Then Exit Sub

                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, Ret, Enums.WF_Fix_ProcessStepResult.WORK_IN_PROCESS) = False Then Exit Sub
                    RefreshCartable(_WF_WorkParams)
                    Return
                End If
                If _WF_WorkParams.RecordRowID > 0 Then
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub

        ''' <summary>
        ''' Deletes a warehouse input document and unlinks the step in one transaction. Unlike the
        ''' treasury deletes, it runs no accounting lock or financial-year check.
        ''' </summary>
        Private Function DELETE_WH_InputDocH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            Dim Ret_ As Boolean = False

            Dim cn_ As New SqlConnection(PublicVariables.CnString)
            Dim tr_ As SqlTransaction

            Try
                cn_.Open()
                tr_ = cn_.BeginTransaction()

                Dim _WH_InputDocH As New Warehouse.WH_InputDocH(tr_, cn_)

                ' Only the header's Delete_ is called here; anything else it removes depends on
                ' that method.
                If _WH_InputDocH.Delete_(_WF_WorkParams.RecordRowID) = False Then
                    GoTo ERR_
                End If

                Dim _WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr_, cn_)
                ' The step must stop pointing at the deleted document before its result is reset
                ' to NEW_.
                If _WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then
                    GoTo ERR_
                End If

                'update Cartable and WorkItems as "new"(deleted from Result_ID) 
                If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.NEW_) = False Then
                    GoTo ERR_
                End If

                ' A commit here means the document is gone and the step is back to NEW_ with no
                ' linked record.
                tr_.Commit()
                Ret_ = True
ERR_:
            Catch ex As Exception
                PublicVariables.Err_.ErrDesc = ex.Message
            Finally
            End Try
            ' A failed delete leaves no committed change, because the transaction closes
            ' uncommitted.
            If cn_.State = ConnectionState.Open Then cn_.Close()
            tr_ = Nothing : cn_ = Nothing

            Return Ret_

        End Function

        ''' <summary>
        ''' Opens the warehouse output document form for a step in insert mode when it has no
        ''' record, or sends a positive RecordRowID to EDIT_WH_OutputDocH.
        ''' </summary>
        Private Sub INSERT_WH_OutputDocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try

                Dim frmName_ As String = ""

                If _WF_WorkParams.RecordRowID = -1 Then

                    ' The output form names differ from the input ones, so input and output
                    ' windows for the same step can be open together.
                    frmName_ = "WH_FrmNewOutputDocHINSERT_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                    If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                    Dim frm As New WH_FrmNewOutputDocH
                    With frm
                        .Name = frmName_
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.INSERT_MODE
                        .Show() : .Focus()
                    End With
                    Exit Sub
                End If

                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_WH_OutputDocH(_WF_WorkParams)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the output document form in edit mode on the step's record. It does not check
        ''' RecordRowID itself.
        ''' </summary>
        Private Sub EDIT_WH_OutputDocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim frmName_ As String = ""

                frmName_ = "WH_FrmNewOutputDocHUPDATE_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                Dim frm As New WH_FrmNewOutputDocH
                With frm
                    .Name = frmName_
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = Enums.FrmNewEditModes.EDIT_MODE
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show() : .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the output document read-only for any RecordRowID except -1, at most one view
        ''' window per step.
        ''' </summary>
        Private Sub VIEW_WH_OutputDocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID <> -1 Then

                    Dim frmName_ As String = ""

                    frmName_ = "WH_FrmNewOutputDocHVIEW_" & CStr(_WF_WorkParams.WF_ProcessStep_ID)

                    If ClsGeneral.IsFormOpen(frmName_) = True Then : Exit Sub : End If

                    Dim frm As New WH_FrmNewOutputDocH
                    With frm
                        .Name = frmName_
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.VIEW_MODE
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show() : .Focus()
                    End With

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub


#End Region


    End Class

End Namespace
