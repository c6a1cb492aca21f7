' Handles workflow steps for treasury records: cash receipts, bank deposits (Rec), bank drawings
' (Pay) and bank-to-bank transfers, each driven by a WF_WorkParams that carries the step ID, the
' linked record ID and the step result. For the bank and transfer kinds, INSERT, EDIT and VIEW
' open a modeless entry form whose name is built from the kind, the mode and the step ID, so
' IsFormOpen can stop a second window for the same step; INSERT hands over to EDIT once the step
' already has a record. Each SELECT lets the user pick an existing record in a modal list, stores
' it on the step with a Register result through UPDATE_RecordRowID, then refreshes the cartable.
' Each DELETE runs inside one SqlTransaction: it refuses records that came from a receipt/payment
' header or whose accounting header is locked or belongs to another financial year, and otherwise
' removes the record and its automatic accounting lines, clears the step's link and marks the step
' Deleted.
Imports System.Data.SqlClient
Imports ERP_WinFormApp.ClsGeneral
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicFunctions
Imports ERP_Common.PublicVariables

Namespace Workflow
Partial Public Class WF_Operations

#Region "Tr"
#Region "TR_Cash"
    ''' <summary>
    ''' Links an existing cash record to the step. The picker opens when the step has no record
    ''' (RecordRowID -1) or no result (WF_Fix_ProcessStepResult_ID -1). A step that has both does
    ''' nothing. A RecordRowID of 0, or one below -1, with a result set matches neither branch and
    ''' is ignored as well.
    ''' </summary>
    Private Sub SELECT_TR_Cash_Rec(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            ' Or evaluates both sides. A step with RecordRowID 12 but result -1 still reopens the
            ' picker, and a new choice overwrites record 12 on the step.
            If (_WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1) Then
                Dim SelectedRowID As Int64 = -1
                ' TR_Fix_CashType_ID_ is set before ShowDialog, so the list opens with the Recie
                ' cash type already in place.
                Dim _TR_FrmReturnCash As New TR_FrmReturnCash
                With _TR_FrmReturnCash
                    .TR_Fix_CashType_ID_ = TR_Fix_CashType.Recie 'توجه
                    .ShowDialog()
                    ' ReturnRowID is read only when IsSelected is True, and before Dispose.
                    ' Closing the dialog without a choice leaves SelectedRowID at -1.
                    If (.IsSelected) Then
                        SelectedRowID = .ReturnRowID
                    End If
                    ' ShowDialog does not dispose the form when it closes, so it is disposed here
                    ' once its values have been read.
                    .Dispose()
                End With
                ' -1 is the sentinel for a cancelled pick, so nothing is written to the step.
                If (SelectedRowID = -1) Then 'Cancel Doing
                    Exit Sub
                End If
                ' Stores the chosen row ID on the step with the Register result. On False the
                ' method stops before the refresh, so the cartable stays as it was.
                If (UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, SelectedRowID, WF_Fix_ProcessStepResult.Register) = False) Then 'Can't Update
                    Exit Sub
                End If

                ' Runs only after the step was updated, so the refresh can show the newly linked
                ' record.
                RefreshCartable(_WF_WorkParams)
            ElseIf (_WF_WorkParams.RecordRowID > 0) Then
                'Already Doing For That Message --> Nothing
            End If

        Catch ex As Exception
            ' The Sub has no result, so any error from the dialog, the update or the refresh is
            ' shown to the user here.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a cash record, its automatic accounting lines and the step's link in one
    ''' transaction. Returns True only after Commit. Err_.ErrDesc is set by the three checks below
    ''' and by an exception, so a failing delete or update returns False without a message from
    ''' here.
    ''' </summary>
    Private Function DELETE_TR_Cash_Rec(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
        ' Result stays False on every early Exit Try; only the line after Commit sets it True.
        Dim Result As Boolean = False
        ' Each call opens its own connection, so the transaction below covers only this delete.
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim tr As SqlTransaction
        Try
            cn.Open()
            ' Every data-layer object below gets this same transaction and connection. The record
            ' delete, the accounting-line delete and both step updates therefore commit or fail
            ' together.
            tr = cn.BeginTransaction
            Dim bl_TR_Cash As New ERP_DatabaseLayer.Treasury.TR_Cash(tr, cn)
            Dim TR_RecPayH_ID As Int64
            ' Get_TR_RecPayH returns -1 when the cash record has no receipt/payment header. Any
            ' other value means the record was registered through those documents, so the delete
            ' is refused before anything changes.
            TR_RecPayH_ID = bl_TR_Cash.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
            If (TR_RecPayH_ID <> -1) Then
                Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                                "امکان حذف از این قسمت وجود ندارد"
                Exit Try
            End If

            Dim bl_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(tr, cn)
            Dim bl_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(tr, cn)
            Dim AC_DocH_ID As Int64 = -1
            ' Looks up the accounting header holding the automatic lines for this cash record
            ' (auto-doc kind TR_Cash). -1 means no document exists, and the lock and year checks
            ' are skipped.
            AC_DocH_ID = bl_AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_Cash, _WF_WorkParams.RecordRowID)
            If (AC_DocH_ID <> -1) Then 'Can't Delete
                ' A header that is currently locked for editing cannot lose its lines under that
                ' editor.
                If (ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID)) Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                    Exit Try
                End If
                'Check AC_DocH
                Dim DT_AC_DocH As DataTable = bl_AC_DocH.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Int64 = -1
                ' If the header row is not returned, AC_FinancialYear_ID stays at -1. -1 is also
                ' the fallback passed to GetNumericValue.
                If (DT_AC_DocH.Rows.Count > 0) Then AC_FinancialYear_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_AC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1))
                ' Only documents of the current financial year may lose lines. For example, a
                ' header in year 7 while CurrentFinancialYearInfo_.RowID is 8 blocks the delete,
                ' and so does the -1 left by a missing row.
                If (AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID) Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    Exit Try
                End If
            End If

            ' Here the cash record goes before its accounting lines. A False from either call
            ' skips Commit.
            If (bl_TR_Cash.Delete_(_WF_WorkParams.RecordRowID) = False) Then Exit Try
            ' Delete_2 removes lines by auto-doc kind and source row ID rather than by header ID,
            ' so it also runs when no header was found above.
            If (bl_AC_DocD.Delete_2(AC_Fix_AutoDoc.TR_Cash, _WF_WorkParams.RecordRowID) = False) Then Exit Try

            Dim bl_WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, cn)
            ' Writes DBNull to detach the step from the deleted record; the next line sets the
            ' step result to Deleted. Both must succeed before Commit.
            If (bl_WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False) Then Exit Try
            If (bl_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Deleted) = False) Then Exit Try

            tr.Commit()
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' Any Exit Try skips Commit, and SqlConnection.Close rolls back a pending transaction, so
        ' a refused or failed delete leaves no partial changes. The state check covers the case
        ' where cn.Open threw.
        If (cn.State = ConnectionState.Open) Then cn.Close()
        tr = Nothing : cn = Nothing
        Return Result
    End Function

#End Region
#Region "TR_BankTransaction_Rec"
    ''' <summary>
    ''' For a step without a record, opens the deposit (Rec) bank-transaction form in insert mode. A
    ''' step that already has a record (RecordRowID &gt; 0) is sent to the edit form instead, so one
    ''' cartable action serves both cases.
    ''' </summary>
    Private Sub INSERT_TR_BankTransaction_Rec(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim FormName As String = ""
            If (_WF_WorkParams.RecordRowID = -1) Then
                ' The window name combines the kind, the mode and the step ID; for example, step
                ' 57 gives TR_FrmNewBankTransaction_RecINSERT_57. IsFormOpen then keeps one insert
                ' window per step, while other steps get their own.
                FormName = "TR_FrmNewBankTransaction_RecINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                If (IsFormOpen(FormName)) Then Exit Sub

                Dim _TR_FrmNewBankTransaction As New TR_FrmNewBankTransaction
                With _TR_FrmNewBankTransaction
                    ' The same form class serves both the Rec and Pay regions, so the transaction
                    ' type must be set here.
                    .TR_Fix_BankTransactionType_ID_ = TR_Fix_BankTransactionType.Rec 'توجه
                    .Name = FormName
                    ' The step is handed to the form through WorkflowMode and WF_WorkParams_. The
                    ' form is shown modeless and is not disposed here.
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = FrmNewEditModes.Insert
                    .Show() : .Focus()
                End With

            ElseIf (_WF_WorkParams.RecordRowID > 0) Then
                'Already Doing For That Message --> Edit
                EDIT_TR_BankTransaction_Rec(_WF_WorkParams)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the form in UpdateRec mode on the step's linked record. This method does not check
    ''' RecordRowID itself; INSERT_TR_BankTransaction_Rec calls it only when RecordRowID &gt; 0.
    ''' </summary>
    Private Sub EDIT_TR_BankTransaction_Rec(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim FormName As String = ""
            ' The UPDATE name differs from the INSERT and VIEW names. An edit window and a view
            ' window for one step can both be open, but two edit windows cannot.
            FormName = "TR_FrmNewBankTransaction_RecUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
            If (IsFormOpen(FormName)) Then Exit Sub

            Dim _TR_FrmNewBankTransaction As New TR_FrmNewBankTransaction
            With _TR_FrmNewBankTransaction
                .Name = FormName
                .WorkflowMode = True
                .WF_WorkParams_ = _WF_WorkParams
                ' No transaction type is set in update or view mode; the form receives the step
                ' and RowID_.
                .FormMode_ = FrmNewEditModes.UpdateRec
                .RowID_ = _WF_WorkParams.RecordRowID
                .Show() : .Focus()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a read-only window. A step without a record (-1) has nothing to show, so the method
    ''' returns before any window is built.
    ''' </summary>
    Private Sub VIEW_TR_BankTransaction_Rec(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If (_WF_WorkParams.RecordRowID = -1) Then Exit Sub

            Dim FormName As String = ""
            FormName = "TR_FrmNewBankTransaction_RecVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
            If (IsFormOpen(FormName)) Then Exit Sub

            Dim _TR_FrmNewBankTransaction As New TR_FrmNewBankTransaction
            With _TR_FrmNewBankTransaction
                .Name = FormName
                .WorkflowMode = True
                .WF_WorkParams_ = _WF_WorkParams
                .FormMode_ = FrmNewEditModes.View
                .RowID_ = _WF_WorkParams.RecordRowID
                .Show() : .Focus()
            End With


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pick-and-link flow as SELECT_TR_Cash_Rec, but the list form is given the
    ''' Rec bank-transaction type.
    ''' </summary>
    Private Sub SELECT_TR_BankTransaction_Rec(ByVal _WF_WorkParams As WF_WorkParams)
        Try

            If (_WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1) Then
                Dim SelectedRowID As Int64 = -1
                Dim _TR_FrmReturnBankTransaction As New TR_FrmReturnBankTransaction
                With _TR_FrmReturnBankTransaction
                    .TR_Fix_BankTransactionType_ID_ = TR_Fix_BankTransactionType.Rec 'توجه
                    .ShowDialog()
                    If (.IsSelected) Then
                        SelectedRowID = .ReturnRowID
                    End If
                    .Dispose()
                End With
                If (SelectedRowID = -1) Then 'Cancel Doing
                    Exit Sub
                End If
                ' On success the step result becomes Register and the cartable is refreshed. A
                ' False return stops here without a message.
                If (UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, SelectedRowID, WF_Fix_ProcessStepResult.Register) = False) Then 'Can't Update
                    Exit Sub
                End If

                RefreshCartable(_WF_WorkParams)
            ElseIf (_WF_WorkParams.RecordRowID > 0) Then
                'Already Doing For That Message --> Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same transactional delete for a deposit bank transaction. It returns True only
    ''' after Commit; otherwise the reason is left in Err_.ErrDesc.
    ''' </summary>
    Private Function DELETE_TR_BankTransaction_Rec(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
        Dim Result As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim tr As SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction
            Dim bl_TR_BankTransaction As New ERP_DatabaseLayer.Treasury.TR_BankTransaction(tr, cn)
            Dim TR_RecPayH_ID As Int64
            ' A bank transaction tied to a receipt/payment header is refused before any write.
            TR_RecPayH_ID = bl_TR_BankTransaction.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
            If (TR_RecPayH_ID <> -1) Then
                Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                                "امکان حذف از این قسمت وجود ندارد"
                Exit Try
            End If

            Dim bl_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(tr, cn)
            Dim bl_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(tr, cn)
            Dim AC_DocH_ID As Int64 = -1
            ' Deposits use auto-doc kind TR_BankTransaction_Deposit_Rec. The same kind is passed
            ' to Delete_2 below, so the header that was checked is the one whose lines are
            ' removed.
            AC_DocH_ID = bl_AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_BankTransaction_Deposit_Rec, _WF_WorkParams.RecordRowID)
            If (AC_DocH_ID <> -1) Then 'Can't Delete
                If (ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID)) Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                    Exit Try
                End If
                'Check AC_DocH
                Dim DT_AC_DocH As DataTable = bl_AC_DocH.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Int64 = -1
                ' AC_FinancialYear_ID stays -1 when the header row is missing, which then fails
                ' the current-year comparison.
                If (DT_AC_DocH.Rows.Count > 0) Then AC_FinancialYear_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_AC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1))
                If (AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID) Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    Exit Try
                End If
            End If

            ' Accounting lines go first, then the bank transaction. A False from either skips
            ' Commit.
            If (bl_AC_DocD.Delete_2(AC_Fix_AutoDoc.TR_BankTransaction_Deposit_Rec, _WF_WorkParams.RecordRowID) = False) Then Exit Try
            If (bl_TR_BankTransaction.Delete_(_WF_WorkParams.RecordRowID) = False) Then Exit Try

            Dim bl_WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, cn)
            ' Detaches the step from the record and marks it Deleted, in the same transaction as
            ' the deletes.
            If (bl_WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False) Then Exit Try
            If (bl_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Deleted) = False) Then Exit Try

            tr.Commit()
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' Runs on both success and failure. After a failure, closing also discards the uncommitted
        ' transaction.
        If (cn.State = ConnectionState.Open) Then cn.Close()
        tr = Nothing : cn = Nothing
        Return Result
    End Function
#End Region
#Region "TR_BankTransaction_Pay"
    ''' <summary>
    ''' Drawing (Pay) counterpart of INSERT_TR_BankTransaction_Rec. It uses the same form class with
    ''' the Pay type, and its window names carry a Pay prefix so Rec and Pay windows for one step
    ''' never collide.
    ''' </summary>
    Private Sub INSERT_TR_BankTransaction_Pay(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim FormName As String = ""
            If (_WF_WorkParams.RecordRowID = -1) Then
                ' For example, step 57 gives TR_FrmNewBankTransaction_PayINSERT_57.
                FormName = "TR_FrmNewBankTransaction_PayINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                If (IsFormOpen(FormName)) Then Exit Sub

                Dim _TR_FrmNewBankTransaction As New TR_FrmNewBankTransaction
                With _TR_FrmNewBankTransaction
                    .TR_Fix_BankTransactionType_ID_ = TR_Fix_BankTransactionType.Pay 'توجه
                    .Name = FormName
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = FrmNewEditModes.Insert
                    .Show() : .Focus()
                End With

            ElseIf (_WF_WorkParams.RecordRowID > 0) Then
                'Already Doing For That Message --> Edit
                EDIT_TR_BankTransaction_Pay(_WF_WorkParams)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the edit form for a linked drawing. It is reached from INSERT_TR_BankTransaction_Pay
    ''' when RecordRowID &gt; 0.
    ''' </summary>
    Private Sub EDIT_TR_BankTransaction_Pay(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim FormName As String = ""
            FormName = "TR_FrmNewBankTransaction_PayUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
            If (IsFormOpen(FormName)) Then Exit Sub

            Dim _TR_FrmNewBankTransaction As New TR_FrmNewBankTransaction
            With _TR_FrmNewBankTransaction
                .Name = FormName
                .WorkflowMode = True
                .WF_WorkParams_ = _WF_WorkParams
                .FormMode_ = FrmNewEditModes.UpdateRec
                .RowID_ = _WF_WorkParams.RecordRowID
                .Show() : .Focus()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns early when the step has no record; otherwise opens one read-only window per step.
    ''' </summary>
    Private Sub VIEW_TR_BankTransaction_Pay(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If (_WF_WorkParams.RecordRowID = -1) Then Exit Sub

            Dim FormName As String = ""
            FormName = "TR_FrmNewBankTransaction_PayVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
            If (IsFormOpen(FormName)) Then Exit Sub

            Dim _TR_FrmNewBankTransaction As New TR_FrmNewBankTransaction
            With _TR_FrmNewBankTransaction
                .Name = FormName
                .WorkflowMode = True
                .WF_WorkParams_ = _WF_WorkParams
                .FormMode_ = FrmNewEditModes.View
                .RowID_ = _WF_WorkParams.RecordRowID
                .Show() : .Focus()
            End With


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Pick-and-link for drawings: the list form gets the Pay type, and the chosen row is stored
    ''' with the Register result before the cartable is refreshed.
    ''' </summary>
    Private Sub SELECT_TR_BankTransaction_Pay(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If (_WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1) Then
                Dim SelectedRowID As Int64 = -1
                Dim _TR_FrmReturnBankTransaction As New TR_FrmReturnBankTransaction
                With _TR_FrmReturnBankTransaction
                    .TR_Fix_BankTransactionType_ID_ = TR_Fix_BankTransactionType.Pay 'توجه
                    .ShowDialog()
                    If (.IsSelected) Then
                        SelectedRowID = .ReturnRowID
                    End If
                    .Dispose()
                End With
                ' -1 after the dialog means the user closed it without choosing.
                If (SelectedRowID = -1) Then 'Cancel Doing
                    Exit Sub
                End If
                If (UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, SelectedRowID, WF_Fix_ProcessStepResult.Register) = False) Then 'Can't Update
                    Exit Sub
                End If

                RefreshCartable(_WF_WorkParams)
            ElseIf (_WF_WorkParams.RecordRowID > 0) Then
                'Already Doing For That Message --> Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional delete for a drawing. The checks match the deposit version, but the auto-doc
    ''' kind is TR_BankTransaction_Drawing_Pay.
    ''' </summary>
    Private Function DELETE_TR_BankTransaction_Pay(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
        Dim Result As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim tr As SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction
            Dim bl_TR_BankTransaction As New ERP_DatabaseLayer.Treasury.TR_BankTransaction(tr, cn)
            Dim TR_RecPayH_ID As Int64
            TR_RecPayH_ID = bl_TR_BankTransaction.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
            If (TR_RecPayH_ID <> -1) Then
                Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                                "امکان حذف از این قسمت وجود ندارد"
                Exit Try
            End If

            Dim bl_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(tr, cn)
            Dim bl_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(tr, cn)
            Dim AC_DocH_ID As Int64 = -1
            ' This kind must match the one passed to Delete_2 below, so the header that was
            ' checked is the one whose lines go.
            AC_DocH_ID = bl_AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_BankTransaction_Drawing_Pay, _WF_WorkParams.RecordRowID)
            If (AC_DocH_ID <> -1) Then 'Can't Delete
                If (ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID)) Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                    Exit Try
                End If
                'Check AC_DocH
                Dim DT_AC_DocH As DataTable = bl_AC_DocH.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Int64 = -1
                If (DT_AC_DocH.Rows.Count > 0) Then AC_FinancialYear_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_AC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1))
                ' Refuses when the header lies outside the current financial year or its row could
                ' not be read.
                If (AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID) Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    Exit Try
                End If
            End If

            ' Lines go first, then the bank transaction, then the step updates; all of them share
            ' tr.
            If (bl_AC_DocD.Delete_2(AC_Fix_AutoDoc.TR_BankTransaction_Drawing_Pay, _WF_WorkParams.RecordRowID) = False) Then Exit Try
            If (bl_TR_BankTransaction.Delete_(_WF_WorkParams.RecordRowID) = False) Then Exit Try

            Dim bl_WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, cn)
            If (bl_WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False) Then Exit Try
            If (bl_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Deleted) = False) Then Exit Try

            tr.Commit()
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' Closing without Commit rolls back any work done before an Exit Try or exception.
        If (cn.State = ConnectionState.Open) Then cn.Close()
        tr = Nothing : cn = Nothing
        Return Result
    End Function
#End Region
#Region "TR_BankToBank"
    ''' <summary>
    ''' Transfers use their own form, which gets no transaction-type property. Otherwise, the
    ''' insert/edit routing matches the bank-transaction handlers.
    ''' </summary>
    Private Sub INSERT_TR_BankToBank(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim FormName As String = ""
            If (_WF_WorkParams.RecordRowID = -1) Then
                ' For example, step 57 gives TR_FrmNewBankToBankINSERT_57, which keeps one insert
                ' window per step.
                FormName = "TR_FrmNewBankToBankINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                If (IsFormOpen(FormName)) Then Exit Sub

                Dim _TR_FrmNewBankToBank As New TR_FrmNewBankToBank
                With _TR_FrmNewBankToBank
                    .Name = FormName
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = FrmNewEditModes.Insert
                    .Show() : .Focus()
                End With

            ElseIf (_WF_WorkParams.RecordRowID > 0) Then
                'Already Doing For That Message --> Edit
                EDIT_TR_BankToBank(_WF_WorkParams)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the transfer in UpdateRec mode. It is reached from INSERT_TR_BankToBank only when
    ''' RecordRowID &gt; 0.
    ''' </summary>
    Private Sub EDIT_TR_BankToBank(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            Dim FormName As String = ""
            FormName = "TR_FrmNewBankToBankUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
            If (IsFormOpen(FormName)) Then Exit Sub

            Dim _TR_FrmNewBankToBank As New TR_FrmNewBankToBank
            With _TR_FrmNewBankToBank
                .Name = FormName
                .WorkflowMode = True
                .WF_WorkParams_ = _WF_WorkParams
                .FormMode_ = FrmNewEditModes.UpdateRec
                .RowID_ = _WF_WorkParams.RecordRowID
                .Show() : .Focus()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub VIEW_TR_BankToBank(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            ' View mode needs an existing record, so -1 exits before any window is made.
            If (_WF_WorkParams.RecordRowID = -1) Then Exit Sub

            Dim FormName As String = ""
            FormName = "TR_FrmNewBankToBankVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
            If (IsFormOpen(FormName)) Then Exit Sub

            Dim _TR_FrmNewBankToBank As New TR_FrmNewBankToBank
            With _TR_FrmNewBankToBank
                .Name = FormName
                .WorkflowMode = True
                .WF_WorkParams_ = _WF_WorkParams
                .FormMode_ = FrmNewEditModes.View
                .RowID_ = _WF_WorkParams.RecordRowID
                .Show() : .Focus()
            End With


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Pick-and-link for transfers. Unlike the bank-transaction pickers, the list form is shown
    ''' with no type property set.
    ''' </summary>
    Private Sub SELECT_TR_BankToBank(ByVal _WF_WorkParams As WF_WorkParams)
        Try
            If (_WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1) Then
                Dim SelectedRowID As Int64 = -1
                Dim _TR_FrmReturnBankToBank As New TR_FrmReturnBankToBank
                With _TR_FrmReturnBankToBank
                    .ShowDialog()
                    If (.IsSelected) Then
                        SelectedRowID = .ReturnRowID
                    End If
                    .Dispose()
                End With
                ' -1 means the pick was cancelled, so the step is not touched.
                If (SelectedRowID = -1) Then 'Cancel Doing
                    Exit Sub
                End If
                ' The cartable is refreshed only after the row ID and the Register result were
                ' stored successfully.
                If (UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, SelectedRowID, WF_Fix_ProcessStepResult.Register) = False) Then 'Can't Update
                    Exit Sub
                End If

                RefreshCartable(_WF_WorkParams)
            ElseIf (_WF_WorkParams.RecordRowID > 0) Then
                'Already Doing For That Message --> Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional delete for a transfer, with auto-doc kind TR_BankToBank. It returns True only
    ''' after Commit; otherwise Err_.ErrDesc holds the reason.
    ''' </summary>
    Private Function DELETE_TR_BankToBank(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
        Dim Result As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim tr As SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction
            Dim bl_TR_BankToBank As New ERP_DatabaseLayer.Treasury.TR_BankToBank(tr, cn)
            Dim TR_RecPayH_ID As Int64
            ' A transfer created through a receipt/payment header is refused here, before anything
            ' changes.
            TR_RecPayH_ID = bl_TR_BankToBank.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
            If (TR_RecPayH_ID <> -1) Then
                Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                                "امکان حذف از این قسمت وجود ندارد"
                Exit Try
            End If

            Dim bl_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(tr, cn)
            Dim bl_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(tr, cn)
            Dim AC_DocH_ID As Int64 = -1
            ' -1 means no automatic accounting document exists, so only the transfer and the step
            ' are changed.
            AC_DocH_ID = bl_AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_BankToBank, _WF_WorkParams.RecordRowID)
            If (AC_DocH_ID <> -1) Then 'Can't Delete
                If (ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID)) Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                    Exit Try
                End If
                'Check AC_DocH
                Dim DT_AC_DocH As DataTable = bl_AC_DocH.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Int64 = -1
                If (DT_AC_DocH.Rows.Count > 0) Then AC_FinancialYear_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_AC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1))
                If (AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID) Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    Exit Try
                End If
            End If

            ' The TR_BankToBank lines go before the transfer itself. A False from either skips
            ' Commit.
            If (bl_AC_DocD.Delete_2(AC_Fix_AutoDoc.TR_BankToBank, _WF_WorkParams.RecordRowID) = False) Then Exit Try
            If (bl_TR_BankToBank.Delete_(_WF_WorkParams.RecordRowID) = False) Then Exit Try

            Dim bl_WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, cn)
            ' The step loses its record link and gets the Deleted result, both inside tr.
            If (bl_WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False) Then Exit Try
            If (bl_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Deleted) = False) Then Exit Try

            tr.Commit()
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' Close rolls back an uncommitted transaction. A refused or failed delete therefore leaves
        ' the transfer, its lines and the step unchanged.
        If (cn.State = ConnectionState.Open) Then cn.Close()
        tr = Nothing : cn = Nothing
        Return Result
    End Function
#End Region
#End Region

End Class
End Namespace
