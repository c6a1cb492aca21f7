' Opens workflow-driven forms for promissory notes and cash slips, each in a pay and a receive
' type, and deletes such records inside one database transaction. For each record kind, INSERT
' opens a new-record form while the step has no record (RecordRowID -1) and hands off to EDIT once
' it has one. VIEW opens the same form read-only, and SELECT attaches an existing record chosen in
' a modal picker. Window names embed the process step ID, so ClsGeneral.IsFormOpen can find a
' window already open for that step and mode and skip opening another. DELETE runs all its guard
' checks before any write, then removes the rows, their automatic accounting lines and the step's
' record link together.
Imports WelmeviaLibrary.WelmeviaCLS
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer


Namespace Workflow
    Partial Public Class WF_Operations

#Region "TR_SafteH_Pay"

        ''' <summary>
        ''' Routes a workflow step to the note form. RecordRowID -1 means the step has no note yet
        ''' and opens an insert form preset to the pay type. A positive ID goes to
        ''' EDIT_TR_SafteH_Pay. Zero or any other negative value does nothing.
        ''' </summary>
        Private Sub INSERT_TR_SafteH_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim _FormName As String = ""
                If _WF_WorkParams.RecordRowID = -1 Then
                    ' The name carries the step ID, so step 57 gives TR_FrmNewSafteH_PayINSERT_57,
                    ' and a second request for that step returns here instead of opening a
                    ' duplicate window.
                    _FormName = "TR_FrmNewSafteH_PayINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                    Dim _Form As New TR_FrmNewSafteH
                    With _Form
                        ' The pay type is set only in insert mode. The update and view paths give
                        ' the form a RowID_ and no type.
                        .TR_Fix_SafteType_ID_ = TR_Fix_SafteType.Pay
                        .Name = _FormName
                        .WorkflowMode = True
                        ' The form receives the whole parameter object, so it has the step ID and
                        ' record ID of the workflow context it serves.
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        ' Show is modeless, so this method returns at once. Nothing here writes a
                        ' new record's ID back to the step.
                        .Show()
                        .Focus()
                    End With
                    Exit Sub
                End If

                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_TR_SafteH_Pay(_WF_WorkParams)
                    Exit Sub
                End If

            Catch ex As Exception
                ' Errors are shown to the user and not rethrown, so the caller cannot tell whether
                ' a form opened.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the note form in update mode on the step's current record. It is reached from
        ''' INSERT_TR_SafteH_Pay when RecordRowID is positive and does not check the ID itself.
        ''' </summary>
        Private Sub EDIT_TR_SafteH_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim _FormName As String = ""
                ' The UPDATE part of the name keeps the edit window distinct from the insert and
                ' view windows of the same step, so those can be open side by side.
                _FormName = "TR_FrmNewSafteH_PayUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
                If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                Dim _Form As New TR_FrmNewSafteH
                With _Form
                    .Name = _FormName
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = FrmNewEditModes.Update
                    ' RowID_ tells the form which note header to load.
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show()
                    .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the same form read-only. Unlike INSERT, any ID other than -1 passes the check,
        ''' including 0.
        ''' </summary>
        Private Sub VIEW_TR_SafteH_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If Not _WF_WorkParams.RecordRowID = -1 Then
                    Dim _FormName As String = ""
                    _FormName = "TR_FrmNewSafteH_PayVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                    Dim _Form As New TR_FrmNewSafteH
                    With _Form
                        .Name = _FormName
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
        ''' Attaches an existing pay-type note to the step instead of creating a new one.
        ''' </summary>
        Private Sub SELECT_TR_SafteH_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try

                ' Runs when the step has no record or no result yet; VB's Or evaluates both sides.
                ' When the step already has both, the method does nothing.
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim _ReturnRowID As Long = -1
                    Dim _Form As New TR_FrmReturnSafteH
                    With _Form
                        .TR_Fix_SafteType_ID_ = TR_Fix_SafteType.Pay
                        ' ShowDialog blocks until the picker closes, so IsSelected and ReturnRowID
                        ' are read only after the user has finished.
                        .ShowDialog()
                        ' Only a confirmed selection replaces the -1 default. Closing the picker
                        ' without choosing leaves -1, and the check below ends the method.
                        If .IsSelected Then _ReturnRowID = .ReturnRowID
                        ' A form shown with ShowDialog is hidden rather than disposed when it
                        ' closes, so it is disposed here once its result has been read.
                        .Dispose()
                    End With
                    If _ReturnRowID = -1 Then Exit Sub

                    ' Stores the chosen ID on the step with result Selected. If this fails, the
                    ' cartable is not refreshed.
                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _ReturnRowID, WF_Fix_ProcessStepResult.Selected) Then
                        Exit Sub
                    End If
                    ' Refreshes the cartable so the step appears with its newly attached record.
                    RefreshCartable(_WF_WorkParams)
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes a pay-type note and what hangs off it in one transaction. It returns True only
        ''' after Commit; every early exit returns False, and refused deletes leave their reason in
        ''' Err_.ErrDesc.
        ''' </summary>
        Private Function DELETE_TR_SafteH_Pay(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            Dim _Result As Boolean = False
            ' A fresh connection is opened for each call. Every data-layer object below is built
            ' on this connection and transaction, so all reads and writes share one unit of work.
            Dim _Connection As New SqlClient.SqlConnection(CnString)
            Dim _Transaction As SqlClient.SqlTransaction
            Try
                _Connection.Open()
                _Transaction = _Connection.BeginTransaction

                Dim _DL_TR_SafteH As New ERP_DatabaseLayer.Treasury.TR_SafteH(_Transaction, _Connection)
                Dim _DL_AC_DocD As ERP_DatabaseLayer.Accounting.AC_DocD
                Dim _DL_AC_DocH As ERP_DatabaseLayer.Accounting.AC_DocH
                Dim _DL_TR_SafteD As New ERP_DatabaseLayer.Treasury.TR_SafteD(_Transaction, _Connection)
                Dim _DL_WF_ProcessStep As ERP_DatabaseLayer.Workflow.WF_ProcessStep

                ' Takes the lowest detail row ID of the header, because that single row is the one
                ' deleted later. If there is no detail row, the result is -1.
                Dim _TR_SafteD_RowID As Long = GetNumericValue(_DL_TR_SafteD.Get_Min_RowID(_WF_WorkParams.RecordRowID), -1)
                ' More than one detail row means operations have followed the note's first entry,
                ' so the delete is refused. A note with one detail row counts 1 and proceeds; with
                ' two rows it stops here.
                If _DL_TR_SafteD.Get_Count_RowID(GetNumericValue(_WF_WorkParams.RecordRowID, -1)) > 1 Then
                    Err_.ErrDesc = "بر روی سفته انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                    Exit Function
                End If

                Dim _TR_RecPayH_RowID As Long
                ' A value other than -1 means the note was registered through a pay or receive
                ' voucher and cannot be removed from here.
                _TR_RecPayH_RowID = _DL_TR_SafteH.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
                If Not (_TR_RecPayH_RowID = -1) Then
                    Err_.ErrDesc = "این سفته از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf &
                                   "امکان حذف از این قسمت وجود ندارد"
                    Exit Function
                End If

                _DL_AC_DocD = New ERP_DatabaseLayer.Accounting.AC_DocD(_Transaction, _Connection)
                _DL_AC_DocH = New ERP_DatabaseLayer.Accounting.AC_DocH(_Transaction, _Connection)
                Dim _AC_DocH_RowID As Long = -1

                ' Looks up the automatic accounting document generated for this note. A result of
                ' -1 means there is none, and the lock and year checks are skipped.
                _AC_DocH_RowID = _DL_AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.SafteH_Pay, _WF_WorkParams.RecordRowID)

                If Not _AC_DocH_RowID = -1 Then
                    ' A document locked for editing blocks the delete, so its lines are not
                    ' removed while it is being edited.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(1, _AC_DocH_RowID, False) Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        Exit Function
                    End If


                    Dim _FinancialYearRowID As Long
                    Dim _DT_AC_DocH As DataTable = _DL_AC_DocH.Select_By_RowID(_AC_DocH_RowID)
                    ' If the document header row is missing, the year stays -1. That fails the
                    ' check below whenever the current year's RowID is not -1.
                    _FinancialYearRowID = -1
                    If _DT_AC_DocH.Rows.Count > 0 Then
                        _FinancialYearRowID = GetNumericValue(_DT_AC_DocH.Rows(0)("AC_FinancialYear_ID"), -1)
                    End If

                    ' The document must belong to the current financial year. A document from any
                    ' other year blocks the delete.
                    If Not _FinancialYearRowID = CurrentFinancialYearInfo_.RowID Then
                        Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Exit Function
                    End If

                End If

                ' Writes start only after every check has passed: detail row, then header, then
                ' accounting lines. Any failure exits before Commit.
                If Not _DL_TR_SafteD.Delete_(_TR_SafteD_RowID) Then Exit Function

                If Not _DL_TR_SafteH.Delete_(_WF_WorkParams.RecordRowID) Then Exit Function

                ' Delete_2 is called with the auto-doc kind and the note ID rather than a document
                ' ID, so it runs even when no document was found above.
                If Not _DL_AC_DocD.Delete_2(AC_Fix_AutoDoc.SafteH_Pay, _WF_WorkParams.RecordRowID) Then Exit Function

                '########### Update WFRS ###########################

                _DL_WF_ProcessStep = New ERP_DatabaseLayer.Workflow.WF_ProcessStep(_Transaction, _Connection)

                ' Clears the step's record link to DBNull and marks the step Deleted in the same
                ' transaction, so the step and the note's rows change together.
                If Not _DL_WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) Then Exit Function

                If Not _DL_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID,
                     WF_Fix_ProcessStepResult.Deleted) Then Exit Function

                ' Commit is reached only when every delete and update has reported success.
                _Transaction.Commit()
                _Result = True

            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
                ' Closing a connection with an uncommitted transaction rolls that transaction
                ' back. A refused or failed delete therefore leaves the database unchanged.
                If _Connection.State = ConnectionState.Open Then _Connection.Close()
                _Transaction = Nothing
                _Connection = Nothing
            End Try
            Return _Result
        End Function

#End Region

#Region "TR_SafteH_Rec"

        ''' <summary>
        ''' Same routing as the pay note, but it presets the receive type. -1 opens an insert
        ''' window, positive IDs go to EDIT_TR_SafteH_Rec, and other values do nothing.
        ''' </summary>
        Private Sub INSERT_TR_SafteH_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim _FormName As String = ""
                If _WF_WorkParams.RecordRowID = -1 Then
                    ' The Rec part of the name keeps receive windows apart from pay windows that
                    ' share the same step ID.
                    _FormName = "TR_FrmNewSafteH_RecINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                    Dim _Form As New TR_FrmNewSafteH
                    With _Form
                        .TR_Fix_SafteType_ID_ = TR_Fix_SafteType.Rec
                        .Name = _FormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                    Exit Sub
                End If

                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_TR_SafteH_Rec(_WF_WorkParams)
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the receive note for update. No type is set here; the form is given only the row
        ''' ID.
        ''' </summary>
        Private Sub EDIT_TR_SafteH_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim _FormName As String = ""
                _FormName = "TR_FrmNewSafteH_RecUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
                If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                Dim _Form As New TR_FrmNewSafteH
                With _Form
                    .Name = _FormName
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
        ''' Read-only counterpart of EDIT_TR_SafteH_Rec, skipped only when RecordRowID is -1.
        ''' </summary>
        Private Sub VIEW_TR_SafteH_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If Not _WF_WorkParams.RecordRowID = -1 Then
                    Dim _FormName As String = ""
                    _FormName = "TR_FrmNewSafteH_RecVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                    Dim _Form As New TR_FrmNewSafteH
                    With _Form
                        .Name = _FormName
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
        ''' Gives the picker the receive type instead of pay. Otherwise the flow matches
        ''' SELECT_TR_SafteH_Pay, including the Selected result and the cartable refresh.
        ''' </summary>
        Private Sub SELECT_TR_SafteH_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try

                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim _ReturnRowID As Long = -1
                    Dim _Form As New TR_FrmReturnSafteH
                    With _Form
                        .TR_Fix_SafteType_ID_ = TR_Fix_SafteType.Rec
                        .ShowDialog()
                        If .IsSelected Then _ReturnRowID = .ReturnRowID
                        .Dispose()
                    End With
                    ' Cancelling the picker leaves the step untouched.
                    If _ReturnRowID = -1 Then Exit Sub

                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _ReturnRowID, WF_Fix_ProcessStepResult.Selected) Then
                        Exit Sub
                    End If
                    RefreshCartable(_WF_WorkParams)
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Follows DELETE_TR_SafteH_Pay step for step. Only the auto-doc kind SafteH_Rec differs;
        ''' it is used both to find the accounting document and to delete its lines, so both calls
        ''' must name the same kind.
        ''' </summary>
        Private Function DELETE_TR_SafteH_Rec(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            Dim _Result As Boolean = False
            Dim _Connection As New SqlClient.SqlConnection(CnString)
            Dim _Transaction As SqlClient.SqlTransaction
            Try
                _Connection.Open()
                _Transaction = _Connection.BeginTransaction

                Dim _DL_TR_SafteH As New ERP_DatabaseLayer.Treasury.TR_SafteH(_Transaction, _Connection)
                Dim _DL_AC_DocD As ERP_DatabaseLayer.Accounting.AC_DocD
                Dim _DL_AC_DocH As ERP_DatabaseLayer.Accounting.AC_DocH
                Dim _DL_TR_SafteD As New ERP_DatabaseLayer.Treasury.TR_SafteD(_Transaction, _Connection)
                Dim _DL_WF_ProcessStep As ERP_DatabaseLayer.Workflow.WF_ProcessStep

                ' GetNumericValue turns a missing minimum into -1, and that value is still passed
                ' to Delete_ below.
                Dim _TR_SafteD_RowID As Long = GetNumericValue(_DL_TR_SafteD.Get_Min_RowID(_WF_WorkParams.RecordRowID), -1)
                If _DL_TR_SafteD.Get_Count_RowID(GetNumericValue(_WF_WorkParams.RecordRowID, -1)) > 1 Then
                    Err_.ErrDesc = "بر روی سفته انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                    Exit Function
                End If

                Dim _TR_RecPayH_RowID As Long
                _TR_RecPayH_RowID = _DL_TR_SafteH.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
                ' The voucher link is checked before any accounting lookup, so a voucher-owned
                ' note is refused without touching the document tables.
                If Not (_TR_RecPayH_RowID = -1) Then
                    Err_.ErrDesc = "این سفته از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf &
                                   "امکان حذف از این قسمت وجود ندارد"
                    Exit Function
                End If

                _DL_AC_DocD = New ERP_DatabaseLayer.Accounting.AC_DocD(_Transaction, _Connection)
                _DL_AC_DocH = New ERP_DatabaseLayer.Accounting.AC_DocH(_Transaction, _Connection)
                Dim _AC_DocH_RowID As Long = -1

                _AC_DocH_RowID = _DL_AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.SafteH_Rec, _WF_WorkParams.RecordRowID)

                If Not _AC_DocH_RowID = -1 Then
                    ' The lock check comes before the year check, so a locked document reports the
                    ' lock message even if it is also from another year.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(1, _AC_DocH_RowID, False) Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        Exit Function
                    End If


                    Dim _FinancialYearRowID As Long
                    Dim _DT_AC_DocH As DataTable = _DL_AC_DocH.Select_By_RowID(_AC_DocH_RowID)
                    _FinancialYearRowID = -1
                    If _DT_AC_DocH.Rows.Count > 0 Then
                        _FinancialYearRowID = GetNumericValue(_DT_AC_DocH.Rows(0)("AC_FinancialYear_ID"), -1)
                    End If

                    ' A missing header row gives -1 here, as in the pay variant.
                    If Not _FinancialYearRowID = CurrentFinancialYearInfo_.RowID Then
                        Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Exit Function
                    End If

                End If

                ' The detail row goes first and the header second, in the same order as the pay
                ' variant.
                If Not _DL_TR_SafteD.Delete_(_TR_SafteD_RowID) Then Exit Function

                If Not _DL_TR_SafteH.Delete_(_WF_WorkParams.RecordRowID) Then Exit Function

                If Not _DL_AC_DocD.Delete_2(AC_Fix_AutoDoc.SafteH_Rec, _WF_WorkParams.RecordRowID) Then Exit Function

                '########### Update WFRS ###########################

                _DL_WF_ProcessStep = New ERP_DatabaseLayer.Workflow.WF_ProcessStep(_Transaction, _Connection)

                ' The link is cleared only after the rows are gone, within the same transaction.
                If Not _DL_WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) Then Exit Function

                If Not _DL_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID,
                     WF_Fix_ProcessStepResult.Deleted) Then Exit Function

                _Transaction.Commit()
                _Result = True

            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
                ' An early Exit Function skips Commit, so closing here discards every write made
                ' so far.
                If _Connection.State = ConnectionState.Open Then _Connection.Close()
                _Transaction = Nothing
                _Connection = Nothing
            End Try
            Return _Result
        End Function

#End Region

#Region "TR_Cash_Pay"

        ''' <summary>
        ''' Cash slips follow the note pattern, using TR_FrmNewCash and a cash type in place of the
        ''' note form and note type.
        ''' </summary>
        Private Sub INSERT_TR_Cash_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim _FormName As String = ""
                If _WF_WorkParams.RecordRowID = -1 Then
                    ' The window name includes the step ID, so each step gets its own insert
                    ' window for pay cash slips.
                    _FormName = "TR_FrmNewCash_PayINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                    Dim _Form As New TR_FrmNewCash
                    With _Form
                        .TR_Fix_CashType_ID_ = TR_Fix_CashType.Pay
                        .Name = _FormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                    Exit Sub
                End If

                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_TR_Cash_Pay(_WF_WorkParams)
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        Private Sub EDIT_TR_Cash_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim _FormName As String = ""
                ' The window name embeds the step ID, as with the notes, so update windows of
                ' different steps do not collide.
                _FormName = "TR_FrmNewCash_PayUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
                If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                Dim _Form As New TR_FrmNewCash
                With _Form
                    .Name = _FormName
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

        Private Sub VIEW_TR_Cash_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                ' Any ID other than -1 opens the view, including 0.
                If Not _WF_WorkParams.RecordRowID = -1 Then
                    Dim _FormName As String = ""
                    _FormName = "TR_FrmNewCash_PayVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                    Dim _Form As New TR_FrmNewCash
                    With _Form
                        .Name = _FormName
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
        ''' Attaches an existing pay-type cash slip to the step through a modal picker. It runs only
        ''' while the step lacks a record or a result.
        ''' </summary>
        Private Sub SELECT_TR_Cash_Pay(ByVal _WF_WorkParams As WF_WorkParams)
            Try

                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then
                    Dim _ReturnRowID As Long = -1
                    Dim _Form As New TR_FrmReturnCash
                    With _Form
                        .TR_Fix_CashType_ID_ = TR_Fix_CashType.Pay
                        .ShowDialog()
                        If .IsSelected Then _ReturnRowID = .ReturnRowID
                        .Dispose()
                    End With
                    If _ReturnRowID = -1 Then Exit Sub

                    ' A failed update ends the method without refreshing the cartable.
                    If Not UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, _ReturnRowID, WF_Fix_ProcessStepResult.Selected) Then
                        Exit Sub
                    End If
                    RefreshCartable(_WF_WorkParams)
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Unlike the note deletes, there is no detail-row count check. A cash slip is removed as
        ''' one TR_Cash row plus its accounting lines.
        ''' </summary>
        Private Function DELETE_TR_Cash_Pay(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            Dim _Result As Boolean = False
            Dim _Connection As New SqlClient.SqlConnection(CnString)
            Dim _Transaction As SqlClient.SqlTransaction
            Try
                _Connection.Open()
                _Transaction = _Connection.BeginTransaction

                Dim _DL_TR_CashH As New ERP_DatabaseLayer.Treasury.TR_Cash(_Transaction, _Connection)
                Dim _DL_AC_DocD As ERP_DatabaseLayer.Accounting.AC_DocD
                Dim _DL_AC_DocH As ERP_DatabaseLayer.Accounting.AC_DocH
                Dim _DL_WF_ProcessStep As ERP_DatabaseLayer.Workflow.WF_ProcessStep

                Dim _TR_RecPayH_RowID As Long
                ' The voucher link is the first guard here, because there are no detail rows to
                ' inspect first.
                _TR_RecPayH_RowID = _DL_TR_CashH.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
                If Not (_TR_RecPayH_RowID = -1) Then
                    Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf &
                                   "امکان حذف از این قسمت وجود ندارد"
                    Exit Function
                End If

                _DL_AC_DocD = New ERP_DatabaseLayer.Accounting.AC_DocD(_Transaction, _Connection)
                _DL_AC_DocH = New ERP_DatabaseLayer.Accounting.AC_DocH(_Transaction, _Connection)
                Dim _AC_DocH_RowID As Long = -1

                ' The Cash_Pay kind ties this lookup to the Delete_2 call below; both must use the
                ' same kind.
                _AC_DocH_RowID = _DL_AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.Cash_Pay, _WF_WorkParams.RecordRowID)

                If Not _AC_DocH_RowID = -1 Then
                    If ERP_DatabaseLayer.General.Functions.IsLocked(1, _AC_DocH_RowID, False) Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        Exit Function
                    End If


                    Dim _FinancialYearRowID As Long
                    Dim _DT_AC_DocH As DataTable = _DL_AC_DocH.Select_By_RowID(_AC_DocH_RowID)
                    _FinancialYearRowID = -1
                    If _DT_AC_DocH.Rows.Count > 0 Then
                        _FinancialYearRowID = GetNumericValue(_DT_AC_DocH.Rows(0)("AC_FinancialYear_ID"), -1)
                    End If

                    ' A missing document header leaves the year at -1, which fails this check
                    ' whenever the current year's RowID is not -1.
                    If Not _FinancialYearRowID = CurrentFinancialYearInfo_.RowID Then
                        Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Exit Function
                    End If

                End If

                ' The first write happens only after the voucher, lock and year checks have all
                ' passed.
                If Not _DL_TR_CashH.Delete_(_WF_WorkParams.RecordRowID) Then Exit Function

                ' Accounting lines are removed by kind and slip ID, whether or not a document was
                ' found above.
                If Not _DL_AC_DocD.Delete_2(AC_Fix_AutoDoc.Cash_Pay, _WF_WorkParams.RecordRowID) Then Exit Function

                '########### Update WFRS ###########################

                _DL_WF_ProcessStep = New ERP_DatabaseLayer.Workflow.WF_ProcessStep(_Transaction, _Connection)

                ' Clears the step's link and marks it Deleted, in the same transaction as the
                ' deletes.
                If Not _DL_WF_ProcessStep.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) Then Exit Function

                If Not _DL_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID,
                     WF_Fix_ProcessStepResult.Deleted) Then Exit Function

                _Transaction.Commit()
                _Result = True

            Catch ex As Exception
                Err_.ErrDesc = ex.Message
            Finally
                ' Closing the connection rolls back anything left uncommitted by an early exit.
                If _Connection.State = ConnectionState.Open Then _Connection.Close()
                _Transaction = Nothing
                _Connection = Nothing
            End Try
            Return _Result
        End Function

#End Region

#Region "TR_Cash_Rec"

        ''' <summary>
        ''' Routes the step to a receive-type cash slip: -1 opens an insert form, a positive ID goes
        ''' to EDIT_TR_Cash_Rec, and other values do nothing.
        ''' </summary>
        Private Sub INSERT_TR_Cash_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim _FormName As String = ""
                If _WF_WorkParams.RecordRowID = -1 Then
                    _FormName = "TR_FrmNewCash_RecINSERT_" & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                    Dim _Form As New TR_FrmNewCash
                    With _Form
                        ' The receive type is given only to the insert form. The update and view
                        ' paths pass the row ID alone.
                        .TR_Fix_CashType_ID_ = TR_Fix_CashType.Rec
                        .Name = _FormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                    Exit Sub
                End If

                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_TR_Cash_Rec(_WF_WorkParams)
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the receive cash slip in update mode on the step's current record, with a window
        ''' name unique per step.
        ''' </summary>
        Private Sub EDIT_TR_Cash_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim _FormName As String = ""
                _FormName = "TR_FrmNewCash_RecUPDATE_" & _WF_WorkParams.WF_ProcessStep_ID
                If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                Dim _Form As New TR_FrmNewCash
                With _Form
                    .Name = _FormName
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
        ''' Read-only view of the receive cash slip, opened for any RecordRowID other than -1.
        ''' </summary>
        Private Sub VIEW_TR_Cash_Rec(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If Not _WF_WorkParams.RecordRowID = -1 Then
                    Dim _FormName As String = ""
                    _FormName = "TR_FrmNewCash_RecVIEW_" & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(_FormName) Then Exit Sub

                    Dim _Form As New TR_FrmNewCash
                    With _Form
                        .Name = _FormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = FrmNewEditModes.View
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show()
                        .Focus()
                    End With
                End If
            Catch ex As Exception
                ' As in the other openers, the error is shown and swallowed, so the caller
                ' continues whether or not the form opened.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

#End Region

    End Class
End Namespace
