' Drives the user-side actions of workflow process steps for three record kinds: accounting
' voucher headers, paid cheques and received cheques. Each action takes a WF_WorkParams whose
' RecordRowID links the step to a record, with -1 meaning none yet, and whose step ID is built
' into the names of the forms it opens. The insert, edit, view and confirm methods open non-modal
' forms named from a form name, a mode word and the step ID, and a request is dropped while
' ClsGeneral.IsFormOpen reports that name. The select methods let the user pick an existing
' record, link it to the step as Deferred and refresh the cartable. The delete functions remove
' the record and its linked rows, then clear the step's link and set it back to Pending, all in
' one SQL transaction on a new connection. UI methods show exceptions in a message box, while
' delete functions leave their message in PublicVariables.Err_.ErrDesc and return False.
Imports ERP_DatabaseLayer
Imports ERP_WinFormApp.SharedClasses
Imports System.Data.SqlClient
Imports ERP_Common.Enums
Imports ERP_Common
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_WinFormApp.SharedClasses.Initializer

Namespace Workflow

    Partial Public Class WF_Operations

        Private Const ClassFullName_ As String = "ERP_WinFormApp.Workflow.WF_Operations."

#Region "Reserved Words"
        ''' <summary>
        ''' INSERT_, UPDATE_ and VIEW_ are placed between a form's name and the step ID to build the
        ''' form's Name, so the windows of one step get different names per mode: step 42 yields
        ''' names ending in INSERT_42, UPDATE_42 and VIEW_42, which can be open side by side.
        ''' </summary>
        Private Const INSERT_ As String = "INSERT_"
        Private Const UPDATE_ As String = "UPDATE_"
        Private Const VIEW_ As String = "VIEW_"
        Private Const DISJUNCT_ As String = "DISJUNCT_"
#End Region


#Region "WF_ProcessStep_Functions"

        ''' <summary>
        ''' Links a step to an existing record and sets its result code in one transaction, so both
        ''' updates take effect together or not at all. Returns True only after Commit. The select
        ''' methods call it with Deferred after the user picks a record. RecordRowID_ is typed
        ''' Object, and here it receives the Long row ID taken from a picker.
        ''' </summary>
        Private Function UPDATE_RecordRowID(ByVal WF_ProcessStep_ID_ As Long, ByVal RecordRowID_ As Object, ByVal WF_Fix_ProcessStepResult_ID_ As Enums.WF_Fix_ProcessStepResult) As Boolean

            Dim myRes As Boolean = False

            Dim sqlcn As New SqlConnection(PublicVariables.CnString)
            Dim sqlTrans As SqlTransaction
            Try
                sqlcn.Open()
                ' The transaction is handed to the data-layer object below together with the
                ' connection, and nothing becomes permanent until Commit.
                sqlTrans = sqlcn.BeginTransaction()

                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(sqlTrans, sqlcn)

                '---------- Update WF_ProcessStep
                If WF_ProcessStep_.Update_RecordRowID(WF_ProcessStep_ID_, RecordRowID_) = False Then Exit Try

                '---------- Update WF_Fix_ProcessStepResult_ID in WF_ProcessStep
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, WF_Fix_ProcessStepResult_ID_) = False Then Exit Try


                '---------- End
                sqlTrans.Commit()

                ' Reached only when both updates returned True and Commit did not throw; any
                ' earlier Exit Try or exception leaves myRes False.
                myRes = True
            Catch ex As Exception
                ' An exception from Open, BeginTransaction, either update or Commit is shown in a
                ' critical message box; the caller itself only sees False.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
            End Try
            ' Every Exit Try skips Commit and lands here. Closing the connection while its
            ' transaction is still pending rolls that transaction back, so a failed step leaves no
            ' partial update. An exception's message is shown, and False is returned.
            If (sqlcn.State = ConnectionState.Open) Then sqlcn.Close()
            sqlTrans = Nothing
            sqlcn = Nothing
            Return myRes

        End Function

        ''' <summary>
        ''' Sets only the step's result code, in its own transaction. Unlike UPDATE_RecordRowID, an
        ''' exception here is caught and dropped without any message, so a False return is the
        ''' caller's only sign of failure, whether the update returned False or something threw.
        ''' </summary>
        Private Function UPDATE_WF_Fix_ProcessStepResult_ID(ByVal WF_ProcessStep_ID_ As Long, ByVal WF_Fix_ProcessStepResult_ID_ As Enums.WF_Fix_ProcessStepResult) As Boolean

            Dim myRes As Boolean = False

            Dim sqlcn As New SqlConnection(PublicVariables.CnString)
            Dim sqlTrans As SqlTransaction
            Try
                sqlcn.Open()
                sqlTrans = sqlcn.BeginTransaction()

                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(sqlTrans, sqlcn)

                '---------- Update WF_Fix_ProcessStepResult_ID in WF_ProcessStep
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, WF_Fix_ProcessStepResult_ID_) = False Then Exit Try


                '---------- End
                sqlTrans.Commit()

                myRes = True
            Catch ex As Exception
            Finally
            End Try
            If (sqlcn.State = ConnectionState.Open) Then sqlcn.Close()
            sqlTrans = Nothing
            sqlcn = Nothing
            Return myRes

        End Function

        ''' <summary>
        ''' Stores a failure text for a step and sets its result to Failed; the caller supplies the
        ''' text but not the status. Both updates share one transaction, so the description and the
        ''' Failed result are written together or not at all. Errors are swallowed as in
        ''' UPDATE_WF_Fix_ProcessStepResult_ID and reported only through False.
        ''' </summary>
        Private Function UPDATE_FailDesc(ByVal WF_ProcessStep_ID_ As Long, ByVal FailDesc_ As String) As Boolean

            Dim myRes As Boolean = False

            Dim sqlcn As New SqlConnection(PublicVariables.CnString)
            Dim sqlTrans As SqlTransaction
            Try
                sqlcn.Open()
                sqlTrans = sqlcn.BeginTransaction()

                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(sqlTrans, sqlcn)
                ' Fixed to Failed here rather than taken as a parameter, so every call through
                ' this method marks the step as failed.
                Dim WF_Fix_ProcessStepResult_ID_ As Enums.WF_Fix_ProcessStepResult = WF_Fix_ProcessStepResult.Failed

                '---------- Update FailDesc in WF_ProcessStep
                If WF_ProcessStep_.Update_FailDesc(WF_ProcessStep_ID_, FailDesc_) = False Then Exit Try

                '---------- Update WF_Fix_ProcessStepResult_ID in WF_ProcessStep
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_ProcessStep_ID_, WF_Fix_ProcessStepResult_ID_) = False Then Exit Try

                '---------- End
                sqlTrans.Commit()

                myRes = True
            Catch ex As Exception
            Finally
            End Try
            If (sqlcn.State = ConnectionState.Open) Then sqlcn.Close()
            sqlTrans = Nothing
            sqlcn = Nothing
            Return myRes

        End Function

#End Region

#Region "Refresh"

        ''' <summary>
        ''' Reloads the cartable grid and moves to the row whose RowID column equals this step's ID,
        ''' so the step just changed is the current row. When WF_FrmCartable is not visible, neither
        ''' the grid nor its position is touched.
        ''' </summary>
        Private Sub RefreshCartable(ByVal _WF_WorkParams As WF_WorkParams)
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                ' The search runs after Fill_Grid so it looks at the reloaded rows.
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, _WF_WorkParams.WF_ProcessStep_ID, -1, 1)
            End If
        End Sub

#End Region

#Region "AC_DocH Functions"

        ''' <summary>
        ''' Chooses the action from RecordRowID: -1 opens a new voucher form in Insert mode, a
        ''' positive ID hands over to EDIT_AC_DocH, and any other value such as 0 or -5 does
        ''' nothing. For step 42 the insert form's name is AC_FrmNewDocH.MyFormName followed by
        ''' INSERT_42.
        ''' </summary>
        Private Sub INSERT_AC_DocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                '------------ New
                If _WF_WorkParams.RecordRowID = -1 Then
                    chFormName = AC_FrmNewDocH.MyFormName & INSERT_ & _WF_WorkParams.WF_ProcessStep_ID
                    ' If a form with this name is already open the call ends here, so asking for
                    ' Insert again on the same step does not open a second blank voucher.
                    If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                    With New AC_FrmNewDocH()
                        .Name = chFormName
                        ' The form receives WorkflowMode and the step's WF_WorkParams; no RowID_
                        ' is set in Insert mode because there is no record yet.
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.Insert
                        ' Show is non-modal, so this method returns while the form stays open, and
                        ' nothing the user does in it is seen here.
                        .Show()
                        .Focus()
                    End With
                    Exit Sub
                End If
                '------------ Edit
                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_AC_DocH(_WF_WorkParams)
                End If
                '------------ End
            Catch ex As Exception
                ' Any exception, including one from the form's constructor or Show, is shown as a
                ' message and not rethrown.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the voucher in Update mode for the step's record. Two guards run in order before
        ''' any form is created: an edit form already open for this step ends the call, then a
        ''' voucher that IsLocked reports as locked ends it as well. The cheque edit methods further
        ''' down have the open-form guard but no lock check.
        ''' </summary>
        Private Sub EDIT_AC_DocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                ' UPDATE_ keeps this name apart from the view form of the same step, so both can
                ' be open together.
                chFormName = AC_FrmNewDocH.MyFormName & UPDATE_ & _WF_WorkParams.WF_ProcessStep_ID
                '------------ Check for Open
                If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                '------------ Check for Lock
                If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH_, _WF_WorkParams.RecordRowID, True) = True Then Exit Sub
                '------------ Edit
                With New AC_FrmNewDocH()
                    .Name = chFormName
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = Enums.FrmNewEditModes.Update
                    ' RowID_ tells the form which voucher to load; when reached through
                    ' INSERT_AC_DocH the value is above 0.
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show()
                    .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the voucher read-only for any RecordRowID other than -1, 0 included; with -1 the
        ''' step has no record and nothing is opened.
        ''' </summary>
        Private Sub VIEW_AC_DocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                '------------ View
                If _WF_WorkParams.RecordRowID <> -1 Then
                    chFormName = AC_FrmNewDocH.MyFormName & VIEW_ & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                    With New AC_FrmNewDocH()
                        .Name = chFormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.View
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show()
                        .Focus()
                    End With
                End If
                '------------ End
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Lets the user attach an existing voucher instead of creating one. It acts when the step
        ''' has no record or its result code is -1. A modal picker returns the chosen RowID, which
        ''' UPDATE_RecordRowID stores on the step with the Deferred result before the cartable is
        ''' refreshed.
        ''' </summary>
        Private Sub SELECT_AC_DocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                ' VB Or evaluates both sides and either one is enough, so a step that already has
                ' a record but a result of -1 can have its record replaced.
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then

                    ' Stays -1 unless the picker reports a selection, so closing the picker
                    ' without choosing ends the method at the check below.
                    Dim MySelectedRowID As Long = -1
                    With New AC_FrmReturnDocH()
                        ' ShowDialog blocks until the picker closes, so IsSelected and ReturnRowID
                        ' are read after the user is done.
                        .ShowDialog()
                        If .IsSelected = True Then
                            MySelectedRowID = .ReturnRowID
                        End If
                        ' A form shown with ShowDialog is not disposed when it closes, so it is
                        ' disposed here once its values are read.
                        .Dispose()
                    End With

                    If MySelectedRowID = -1 Then Exit Sub

                    ' UPDATE_RecordRowID has already shown any exception; on False the cartable is
                    ' not refreshed and keeps its old rows.
                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, MySelectedRowID, Enums.WF_Fix_ProcessStepResult.Deferred) = False Then Exit Sub

                    RefreshCartable(_WF_WorkParams)

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the step's voucher and resets the step in one transaction: the voucher delete,
        ''' clearing RecordRowID to DBNull and setting the result to Pending commit together. An
        ''' exception is stored in PublicVariables.Err_.ErrDesc instead of shown, leaving the report
        ''' to the caller; when a data-layer call just returns False, this method sets no message.
        ''' </summary>
        Private Function DELETE_AC_DocH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim myRes As Boolean = False

            Dim sqlcn As New SqlConnection(PublicVariables.CnString)
            Dim sqlTrans As SqlTransaction
            Try
                sqlcn.Open()
                sqlTrans = sqlcn.BeginTransaction()


                '----------------------------- Delete AC_DocH
                Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH(sqlTrans, sqlcn)
                If AC_DocH_.Delete_(_WF_WorkParams.RecordRowID) = False Then Exit Try

                '---------- Update RecordRowID in WF_ProcessStep
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(sqlTrans, sqlcn)
                If WF_ProcessStep_.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then Exit Try

                '---------- Update WF_Fix_ProcessStepResult_ID in WF_ProcessStep
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Pending) = False Then Exit Try


                '---------- End
                sqlTrans.Commit()

                ' Only reached after Commit, so True means the voucher delete, the cleared link
                ' and the Pending result were all committed together.
                myRes = True
            Catch ex As Exception
                PublicVariables.Err_.ErrDesc = ex.Message
            Finally
            End Try
            If (sqlcn.State = ConnectionState.Open) Then sqlcn.Close()
            sqlTrans = Nothing
            sqlcn = Nothing
            Return myRes

        End Function

        ''' <summary>
        ''' Opens the voucher acceptance form when the step's result is -1 or AwaitingConfirmation;
        ''' for any other result value it does nothing. The name has no mode word, so there is one
        ''' acceptance form per step: step 42 gives AC_FrmNewAcceptDocH.MyFormName followed by 42.
        ''' RecordRowID is passed as AC_DocH_ID_ without any range check.
        ''' </summary>
        Private Sub CONFIRM_AC_DocH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                If _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = WF_Fix_ProcessStepResult.AwaitingConfirmation Then
                    chFormName = AC_FrmNewAcceptDocH.MyFormName & _WF_WorkParams.WF_ProcessStep_ID

                    If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub

                    With New AC_FrmNewAcceptDocH()
                        .Name = chFormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .AC_DocH_ID_ = _WF_WorkParams.RecordRowID
                        .Show()
                        .Focus()
                    End With

                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

#End Region

#Region "TR_ChequePayH Functions"

        ''' <summary>
        ''' Same flow as INSERT_AC_DocH for paid cheques: -1 opens a new form in Insert mode, a
        ''' positive ID goes to EDIT_TR_ChequePayH, and other values do nothing. NameOf yields the
        ''' class name, so step 42 gives the form name TR_FrmNewChequePayHINSERT_42.
        ''' </summary>
        Private Sub INSERT_TR_ChequePayH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                '------------ New
                If _WF_WorkParams.RecordRowID = -1 Then
                    chFormName = NameOf(TR_FrmNewChequePayH) & INSERT_ & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                    With New TR_FrmNewChequePayH()
                        .Name = chFormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                    Exit Sub
                End If
                '------------ Edit
                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_TR_ChequePayH(_WF_WorkParams)
                End If
                '------------ End
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the paid cheque in Update mode. Only the open-form guard applies; no record lock
        ''' is checked before the form is created.
        ''' </summary>
        Private Sub EDIT_TR_ChequePayH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                ' Step 42 gives TR_FrmNewChequePayHUPDATE_42, which differs from the view name
                ' TR_FrmNewChequePayHVIEW_42 of the same step.
                chFormName = NameOf(TR_FrmNewChequePayH) & UPDATE_ & _WF_WorkParams.WF_ProcessStep_ID
                '------------ Check for Open
                If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                '------------ Edit
                With New TR_FrmNewChequePayH()
                    .Name = chFormName
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = Enums.FrmNewEditModes.Update
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show()
                    .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Read-only view of the paid cheque for any RecordRowID other than -1, 0 included.
        ''' </summary>
        Private Sub VIEW_TR_ChequePayH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                '------------ View
                If _WF_WorkParams.RecordRowID <> -1 Then
                    chFormName = NameOf(TR_FrmNewChequePayH) & VIEW_ & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                    With New TR_FrmNewChequePayH()
                        .Name = chFormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.View
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show()
                        .Focus()
                    End With
                End If
                '------------ End
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Attaches an existing paid cheque chosen in a modal picker, under the same rules as
        ''' SELECT_AC_DocH: it runs when the step has no record or its result is -1, stops if
        ''' nothing is picked, then links the choice with Deferred and refreshes.
        ''' </summary>
        Private Sub SELECT_TR_ChequePayH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then

                    Dim MySelectedRowID As Long = -1
                    With New TR_FrmReturnChequePayH()
                        .ShowDialog()
                        If .IsSelected = True Then
                            MySelectedRowID = .ReturnRowID
                        End If
                        ' Disposed after ReturnRowID is read, since a form shown with ShowDialog
                        ' is left undisposed when it closes.
                        .Dispose()
                    End With

                    If MySelectedRowID = -1 Then Exit Sub

                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, MySelectedRowID, Enums.WF_Fix_ProcessStepResult.Deferred) = False Then Exit Sub

                    RefreshCartable(_WF_WorkParams)

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes a paid cheque, its detail row and the voucher lines posted for it, then unlinks
        ''' the step and sets it to Pending. Before anything is removed it refuses, with a message
        ''' in Err_.ErrDesc, when the cheque has more than one detail row, when it is linked to a
        ''' receipt or payment header, or when its voucher is locked or belongs to another financial
        ''' year. All reads and deletes share one transaction.
        ''' </summary>
        Private Function DELETE_TR_ChequePayH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim myRes As Boolean = False

            Dim sqlcn As New SqlConnection(PublicVariables.CnString)
            Dim sqlTrans As SqlTransaction
            Try
                sqlcn.Open()
                sqlTrans = sqlcn.BeginTransaction()

                '----------------------------- Delete TR_ChequePayH
                Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(sqlTrans, sqlcn)
                Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(sqlTrans, sqlcn)
                ' Smallest detail RowID of the cheque; a value that GetNumericValue cannot read as
                ' a number becomes -1 and is passed on as is to the voucher lookup and the
                ' deletes.
                Dim lngMinDetailRowID As Long = CLng(Validating.GetNumericValue(TR_ChequePayD_.Get_Min_RowID(_WF_WorkParams.RecordRowID), -1))
                ' Only a cheque with at most one detail row may be deleted: rows 10 and 14 give a
                ' count of 2 and stop here, while a single row 10 gives 1 and passes.
                If TR_ChequePayD_.Get_Count_RowID(CLng(Validating.GetNumericValue(_WF_WorkParams.RecordRowID, -1))) > 1 Then
                    PublicVariables.Err_.ErrDesc = "بر روی چک انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                    Exit Try
                End If

                ' Get_TR_RecPayH returns -1 when no receipt or payment header is linked; any other
                ' value refuses the delete with a message.
                Dim myTR_RecPayHID As Long = TR_ChequePayH_.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
                If myTR_RecPayHID = -1 Then
                Else
                    PublicVariables.Err_.ErrDesc = "این چک از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & _
                                                   "امکان حذف از این قسمت وجود ندارد"
                    Exit Try
                End If

                Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD(sqlTrans, sqlcn)
                Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH(sqlTrans, sqlcn)
                Dim myAC_DocH_ID As Long

                myAC_DocH_ID = -1
                ' Looks up the voucher for this cheque, keyed by the TR_Chequepay auto-document
                ' type and the detail row read above, as the cheque screen posts it. -1 means no
                ' voucher, and the lock and financial-year checks are skipped.
                myAC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_Chequepay, lngMinDetailRowID)

                If myAC_DocH_ID <> -1 Then

                    '--------------------------- Check for Lock
                    If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH_, myAC_DocH_ID, False) = True Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        Exit Try
                    End If

                    '--------------------------- Check for relation to Financial Year
                    Dim dtblDocH As DataTable = AC_DocH_.Select_By_RowID(myAC_DocH_ID)
                    ' Stays -1 when the voucher row cannot be read, and then passes the year check
                    ' only if the current year's RowID is also -1.
                    Dim myAC_FinancialYear_ID As Long = -1
                    If dtblDocH.Rows.Count > 0 Then
                        myAC_FinancialYear_ID = Validating.GetNumericValue(dtblDocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
                    End If

                    ' The voucher must belong to PublicVariables.CurrentFinancialYearInfo_: with
                    ' year RowID 8 current, a cheque whose voucher is in year 7 cannot be deleted.
                    If myAC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "چک انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Exit Try
                    End If

                End If


                ' Rows go in this order: detail row, header, then the voucher lines keyed by the
                ' same type and detail RowID as the lookup above. The step is unlinked only after
                ' all three succeed, all in one transaction.
                If TR_ChequePayD_.Delete_(lngMinDetailRowID) = False Then Exit Try

                ' lngMinDetailRowID was read before the detail row was deleted, so the
                ' voucher-line delete below still has its key once that row is gone.
                If TR_ChequePayH_.Delete_(_WF_WorkParams.RecordRowID) = False Then Exit Try

                '---------- Clear AC_DocD in Document
                If AC_DocD_.Delete_2(AC_Fix_AutoDoc.TR_Chequepay, lngMinDetailRowID) = False Then Exit Try

                '---------- Update RecordRowID in WF_ProcessStep
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(sqlTrans, sqlcn)
                If WF_ProcessStep_.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then Exit Try

                '---------- Update WF_Fix_ProcessStepResult_ID in WF_ProcessStep
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Pending) = False Then Exit Try


                '---------- End
                sqlTrans.Commit()

                myRes = True
            Catch ex As Exception
                ' An exception overwrites ErrDesc, so the caller sees either a rule message set
                ' above or the exception text, whichever was written last.
                PublicVariables.Err_.ErrDesc = ex.Message
            Finally
            End Try
            If (sqlcn.State = ConnectionState.Open) Then sqlcn.Close()
            sqlTrans = Nothing
            sqlcn = Nothing
            Return myRes

        End Function

#End Region

#Region "TR_ChequeRecH Functions"

        ''' <summary>
        ''' Received-cheque counterpart of INSERT_TR_ChequePayH, with TR_FrmNewChequeRecH as the
        ''' form; the same RecordRowID rules choose insert, edit or nothing.
        ''' </summary>
        Private Sub INSERT_TR_ChequeRecH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                '------------ New
                If _WF_WorkParams.RecordRowID = -1 Then
                    chFormName = NameOf(TR_FrmNewChequeRecH) & INSERT_ & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                    With New TR_FrmNewChequeRecH()
                        .Name = chFormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.Insert
                        .Show()
                        .Focus()
                    End With
                    Exit Sub
                End If
                '------------ Edit
                If _WF_WorkParams.RecordRowID > 0 Then
                    EDIT_TR_ChequeRecH(_WF_WorkParams)
                End If
                '------------ End
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Update-mode open for a received cheque, guarded only by the open-form check; step 42
        ''' gives TR_FrmNewChequeRecHUPDATE_42.
        ''' </summary>
        Private Sub EDIT_TR_ChequeRecH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                chFormName = NameOf(TR_FrmNewChequeRecH) & UPDATE_ & _WF_WorkParams.WF_ProcessStep_ID
                '------------ Check for Open
                If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                '------------ Edit
                With New TR_FrmNewChequeRecH()
                    .Name = chFormName
                    .WorkflowMode = True
                    .WF_WorkParams_ = _WF_WorkParams
                    .FormMode_ = Enums.FrmNewEditModes.Update
                    .RowID_ = _WF_WorkParams.RecordRowID
                    .Show()
                    .Focus()
                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Read-only view of the received cheque for any RecordRowID other than -1.
        ''' </summary>
        Private Sub VIEW_TR_ChequeRecH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                Dim chFormName As String = ""
                '------------ View
                If _WF_WorkParams.RecordRowID <> -1 Then
                    chFormName = NameOf(TR_FrmNewChequeRecH) & VIEW_ & _WF_WorkParams.WF_ProcessStep_ID
                    If ClsGeneral.IsFormOpen(chFormName) Then Exit Sub
                    With New TR_FrmNewChequeRecH()
                        .Name = chFormName
                        .WorkflowMode = True
                        .WF_WorkParams_ = _WF_WorkParams
                        .FormMode_ = Enums.FrmNewEditModes.View
                        .RowID_ = _WF_WorkParams.RecordRowID
                        .Show()
                        .Focus()
                    End With
                End If
                '------------ End
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Picks an existing received cheque in a modal dialog and links it to the step as
        ''' Deferred, under the same conditions as the other select methods.
        ''' </summary>
        Private Sub SELECT_TR_ChequeRecH(ByVal _WF_WorkParams As WF_WorkParams)
            Try
                If _WF_WorkParams.RecordRowID = -1 Or _WF_WorkParams.WF_Fix_ProcessStepResult_ID = -1 Then

                    Dim MySelectedRowID As Long = -1
                    With New TR_FrmReturnChequeRecH()
                        .ShowDialog()
                        If .IsSelected = True Then
                            MySelectedRowID = .ReturnRowID
                        End If
                        .Dispose()
                    End With

                    ' A cancelled picker leaves -1, so nothing is written and the cartable is not
                    ' refreshed.
                    If MySelectedRowID = -1 Then Exit Sub

                    If UPDATE_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, MySelectedRowID, Enums.WF_Fix_ProcessStepResult.Deferred) = False Then Exit Sub

                    RefreshCartable(_WF_WorkParams)

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes a received cheque with the same checks and order as DELETE_TR_ChequePayH. The
        ''' difference is the voucher key: the lookup and the voucher-line delete use the header
        ''' RowID with the TR_RecCheque type, while the detail row is still removed by its smallest
        ''' RowID.
        ''' </summary>
        Private Function DELETE_TR_ChequeRecH(ByVal _WF_WorkParams As WF_WorkParams) As Boolean

            Dim myRes As Boolean = False

            Dim sqlcn As New SqlConnection(PublicVariables.CnString)
            Dim sqlTrans As SqlTransaction
            Try
                sqlcn.Open()
                sqlTrans = sqlcn.BeginTransaction()

                '----------------------------- Delete TR_ChequeRecH
                Dim TR_ChequeRecH_ As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH(sqlTrans, sqlcn)
                Dim TR_ChequeRecD_ As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD(sqlTrans, sqlcn)
                ' Here the smallest detail RowID is used only to delete the detail row; the
                ' voucher work below goes by the header RowID.
                Dim lngMinDetailRowID As Long = CLng(Validating.GetNumericValue(TR_ChequeRecD_.Get_Min_RowID(_WF_WorkParams.RecordRowID), -1))
                ' Same one-detail-row rule as for paid cheques: a count above 1 refuses the delete
                ' before anything is removed.
                If TR_ChequeRecD_.Get_Count_RowID(CLng(Validating.GetNumericValue(_WF_WorkParams.RecordRowID, -1))) > 1 Then
                    PublicVariables.Err_.ErrDesc = "بر روی چک انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                    Exit Try
                End If

                ' -1 means no receipt or payment header is linked; any other value refuses the
                ' delete.
                Dim myTR_RecPayHID As Long = TR_ChequeRecH_.Get_TR_RecPayH(_WF_WorkParams.RecordRowID)
                If myTR_RecPayHID = -1 Then
                Else
                    PublicVariables.Err_.ErrDesc = "این چک از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & _
                                                   "امکان حذف از این قسمت وجود ندارد"
                    Exit Try
                End If

                Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD(sqlTrans, sqlcn)
                Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH(sqlTrans, sqlcn)
                Dim myAC_DocH_ID As Long

                myAC_DocH_ID = -1
                ' Same lookup as for paid cheques, but keyed by the TR_RecCheque type and the header
                ' RowID, as the cheque screen posts it. -1 skips the lock and year checks.
                myAC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_RecCheque, _WF_WorkParams.RecordRowID)

                If myAC_DocH_ID <> -1 Then

                    '--------------------------- Check for Lock
                    If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH_, myAC_DocH_ID, False) = True Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        Exit Try
                    End If

                    '--------------------------- Check for relation to Financial Year
                    Dim dtblDocH As DataTable = AC_DocH_.Select_By_RowID(myAC_DocH_ID)
                    ' Stays -1 if the voucher row cannot be read, which then fails the year check
                    ' below unless the current year's RowID is also -1.
                    Dim myAC_FinancialYear_ID As Long = -1
                    If dtblDocH.Rows.Count > 0 Then
                        myAC_FinancialYear_ID = Validating.GetNumericValue(dtblDocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
                    End If

                    If myAC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "چک انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Exit Try
                    End If

                End If


                If TR_ChequeRecD_.Delete_(lngMinDetailRowID) = False Then Exit Try

                ' The header goes after its detail row, and the voucher lines are then cleared by
                ' type TR_RecCheque and the header RowID, the same key used for the lookup.
                If TR_ChequeRecH_.Delete_(_WF_WorkParams.RecordRowID) = False Then Exit Try

                '---------- Clear AC_DocD in Document
                If AC_DocD_.Delete_2(AC_Fix_AutoDoc.TR_RecCheque, _WF_WorkParams.RecordRowID) = False Then Exit Try

                '---------- Update RecordRowID in WF_ProcessStep
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(sqlTrans, sqlcn)
                ' With the cheque rows gone, the step's link is cleared and its result set back to
                ' Pending, still uncommitted until Commit below.
                If WF_ProcessStep_.Update_RecordRowID(_WF_WorkParams.WF_ProcessStep_ID, DBNull.Value) = False Then Exit Try

                '---------- Update WF_Fix_ProcessStepResult_ID in WF_ProcessStep
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(_WF_WorkParams.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Pending) = False Then Exit Try


                '---------- End
                sqlTrans.Commit()

                ' True only after Commit; every refusal above leaves myRes False with ErrDesc set,
                ' while a False from a data-layer call gets no message from this method.
                myRes = True
            Catch ex As Exception
                PublicVariables.Err_.ErrDesc = ex.Message
            Finally
            End Try
            If (sqlcn.State = ConnectionState.Open) Then sqlcn.Close()
            sqlTrans = Nothing
            sqlcn = Nothing
            Return myRes

        End Function

#End Region

    End Class

End Namespace
