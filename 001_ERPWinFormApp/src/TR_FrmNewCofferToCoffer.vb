' Runs a form for creating, editing or viewing a cash transfer from one coffer (ucfTR_Coffer_ID_1)
' to another (ucfTR_Coffer_ID_2). On Load, FormLoadEvents reads the public fields the caller set
' beforehand, filters the two coffer lookups and shapes the UI for the mode. Saving runs SaveData,
' then Validating_, then INSERT_ or UPDATE_, where every database write shares one SqlTransaction
' that is committed only at the end. Afterwards the calling grid or the workflow cartable is
' refreshed. When the transfer is tied to a receipt/payment header (TR_RecPayH_Mode), the header
' supplies and fixes the coffers and owns the accounting document. Otherwise the accounting
' document is either regenerated from an app setting or edited by hand in AC_ucAutoDoc1, whose
' rows the amount and document-number handlers keep in step.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports Janus.Windows.GridEX


Public Class TR_FrmNewCofferToCoffer

    ''' <summary>
    ''' Selects New, Edit or View behaviour in load, validation and save; callers must set it, along
    ''' with the other public fields, before the form is shown, because FormLoadEvents reads them
    ''' during Load.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = FrmNewEditModes.New
    ''' <summary>
    ''' Primary key of the transfer being edited or viewed, -1 in New mode; it is also passed to
    ''' IsUnique_DocNo so that an edited record is not counted as a duplicate of itself.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Form that opened this one; after a successful save its grid is refilled if it is a
    ''' TR_FrmSelectCofferToCoffer or a TR_FrmNewRecPayH.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Receipt/payment header this transfer belongs to; it is read only when TR_RecPayH_Mode is
    ''' True, but it is always passed to Insert_, as -1 when there is no header.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    ''' <summary>
    ''' When True, the coffers come from the header and are checked against it, a TR_RecPayD detail
    ''' row is added on insert, and the automatic accounting document is built for the header rather
    ''' than for this row.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False

    ''' <summary>
    ''' When True, INSERT_ stores the new RowID on the process step named in WF_WorkParams_, both
    ''' writes set the step result, Save and New is disabled, and the cartable grid is refreshed
    ''' after saving.
    ''' </summary>
    Public WorkflowMode As Boolean = False
    Public WF_WorkParams_ As New Workflow.WF_WorkParams

#Region "Form Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Shortcuts go through PerformClick, so they follow the same path as a mouse click, and a
        ' disabled button (such as Save and New in Edit, View or workflow mode) produces no click.
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()
            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()
            Case Else

        End Select

    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        txtBabat.KeyDown, txtRowDesc.KeyDown, txtDocNo.KeyDown

        ' Enter acts as Tab to move to the next field; the key is marked handled and suppressed so
        ' the text box does not also process it.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Keeps the amounts of the hand-edited accounting rows equal to the transfer total. Rows with
    ''' AutoDoc_Recognition 1 get the total in BedTot and 0 in BesTot; rows with 2 get the reverse;
    ''' other rows are left alone. For example, a total of 5000 sets row 1 to BedTot 5000 / BesTot 0
    ''' and row 2 to BedTot 0 / BesTot 5000. This runs only while the grid is shown in Edit mode.
    ''' </summary>
    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged

        Try
            If Me.AC_ucAutoDoc1.Visible And Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then

                For i As Integer = 0 To Me.AC_ucAutoDoc1.GridEX1.RowCount - 1
                    ' The -1 default means a null or non-numeric recognition cell matches neither
                    ' case.
                    If WelmeviaValidation.GetNumericValue(Me.AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("AutoDoc_Recognition").Value, -1) = 1 Then
                        Me.AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                        Me.AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BedTot").Value = Me.ucTot.Value
                        Me.AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BesTot").Value = 0
                        Me.AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                    End If
                    If WelmeviaValidation.GetNumericValue(Me.AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("AutoDoc_Recognition").Value, -1) = 2 Then
                        Me.AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                        Me.AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BedTot").Value = 0
                        Me.AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BesTot").Value = Me.ucTot.Value
                        Me.AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                    End If
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each change of the document number rewrites the description of every accounting row, so the
    ''' descriptions always carry the current number.
    ''' </summary>
    Private Sub txtDocNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDocNo.TextChanged
        Change_RowDesc_Articles()
    End Sub


    ''' <summary>
    ''' The accounting user control raises this event to ask the form to fill the account trees from
    ''' the coffers currently selected.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        Me.PreferAccountTreesBySystem()
    End Sub
#End Region

#Region "Save Data"
    ''' <summary>
    ''' Steps run in this order: a permission check with IsAccess (New mode only), then Validating_,
    ''' then clearing of the shared error holder, then the insert or update. If the write fails,
    ''' MsgErr shows the description left in Err_ by the database layer or the catch block, and the
    ''' form stays open with its data intact.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Me.FormMode_ = FrmNewEditModes.New Then
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(11016, True) Then Exit Sub
        End If

        If Not Me.Validating_() Then Exit Sub
        ' This must run before the write so that MsgErr reports only this attempt's error and not
        ' an earlier one.
        PublicVariables.Err_.ClearErr()
        ' View mode matches neither case and writes nothing, but it would still close or clear
        ' below; its save buttons are disabled at load.
        Select Case Me.FormMode_
            Case FrmNewEditModes.New
                If Not Me.INSERT_() Then
                    PublicVariables.Err_.MsgErr()
                    Exit Sub
                End If
            Case FrmNewEditModes.Edit
                If Not Me.UPDATE_() Then
                    PublicVariables.Err_.MsgErr()
                    Exit Sub
                End If
        End Select

        ' The caller refresh below still runs after Close, because FormMode_ and RowID_ are plain
        ' fields that stay readable on the closed form.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Me.CLEAR_DATA_()
        End If

        If Not IsNothing(Me.CalledForm_) Then
            ' The caller's list is refilled, and in Edit mode the edited row is selected again; a
            ' new row is not located. The TR_FrmNewRecPayH grid identifies the record by
            ' RecordRowID instead of RowID.
            If TypeOf (Me.CalledForm_) Is TR_FrmSelectCofferToCoffer Then
                Dim form_ As TR_FrmSelectCofferToCoffer = DirectCast(Me.CalledForm_, TR_FrmSelectCofferToCoffer)
                If form_.Visible Then
                    form_.Fill_Grid()
                    If Me.FormMode_ = FrmNewEditModes.Edit Then
                        form_.GridEX1.Find(form_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If
            End If

            If TypeOf (Me.CalledForm_) Is TR_FrmNewRecPayH Then
                Dim form_ As TR_FrmNewRecPayH = DirectCast(Me.CalledForm_, TR_FrmNewRecPayH)
                If form_.Visible Then
                    form_.Fill_Grid()
                    If Me.FormMode_ = FrmNewEditModes.Edit Then
                        form_.GridEX1.Find(form_.GridEX1.CurrentTable.Columns("RecordRowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If
            End If

        End If

        If Me.WorkflowMode Then
            ' WF_FrmCartable is reached through its default instance; its process-step row is
            ' reselected by WF_ProcessStep_ID.
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Text fields are normalized in place (extra blanks removed, then GetFarsi applied) so the
    ''' saved values match what the user sees. The checks then run in order and stop at the first
    ''' failure, showing a message and usually focusing the offending control. The function returns
    ''' True only when every check passes.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim TR_CofferToCoffer_ As New Treasury.TR_CofferToCoffer
        Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        Dim IS_AC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()

        Me.txtDocNo.Text = WelmeviaValidation.GetRemoveExtraBlank(Me.txtDocNo.Text.Trim)
        Me.txtBabat.Text = WelmeviaValidation.GetRemoveExtraBlank(Me.txtBabat.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaValidation.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Me.txtDocNo.Text = WelmeviaValidation.GetFarsi(Me.txtDocNo.Text.Trim)
        Me.txtBabat.Text = WelmeviaValidation.GetFarsi(Me.txtBabat.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaValidation.GetFarsi(Me.txtRowDesc.Text.Trim)

        Select Case Me.FormMode_
            Case FrmNewEditModes.New
                If Not General.GN_Validation.CanInsert(True) Then Return False
            Case FrmNewEditModes.Edit
                If Not General.GN_Validation.CanEdit(True) Then Return False
        End Select

        ' ReturnId of -1 means nothing has been picked in the lookup.
        If Me.ucfTR_Coffer_ID_1.ReturnId = -1 Then
            Msg.Err("صندوق را انتخاب کنید", "خطا")
            Me.ucfTR_Coffer_ID_1.Focus()
            Return False
        End If

        If Me.ucfTR_Coffer_ID_2.ReturnId = -1 Then
            Msg.Err("صندوق را انتخاب کنید", "خطا")
            Me.ucfTR_Coffer_ID_2.Focus()
            Return False
        End If

        ' The source and destination coffers must differ.
        If Me.ucfTR_Coffer_ID_1.ReturnId = Me.ucfTR_Coffer_ID_2.ReturnId Then
            Msg.Err("صندوق مبدا و مقصد نمی توانند یکی باشند", "خطا")
            Me.ucfTR_Coffer_ID_2.Focus()
            Return False
        End If

        If Me.txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        If Not IsNumeric(Me.txtDocNo.Text) Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' Together with IsNumeric, this keeps the number within 1..Long.MaxValue, so the later
        ' CLng calls in IsUnique_DocNo, INSERT_ and UPDATE_ cannot overflow. For example, "0" and
        ' "-3" are rejected and "42" passes.
        If CDec(Me.txtDocNo.Text) <= 0 OrElse CDec(Me.txtDocNo.Text) > Long.MaxValue Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If


        ' Test_Date returns an empty string for a valid date and otherwise the message to display,
        ' so it is called a second time to show that message.
        If FarsiDate.Test_Date(Me.ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(Me.ucFDate.Value), "خطا")
            Me.ucFDate.Focus()
            Return False
        End If

        If Me.ucTot.Value <= 0 Then
            Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            Me.ucTot.Focus()
            Return False
        End If

        ' When the hand-edited accounting grid is shown in Edit mode and documents are not
        ' generated automatically, the edited document must pass the control's own check before
        ' anything is written.
        If Me.AC_ucAutoDoc1.Visible And Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit And Not IS_AC_AutoDoc_TR_ Then

            If Not Me.AC_ucAutoDoc1.IsValid_DocData Then Return False

        End If


        ' RowID_ is excluded from the uniqueness check, so keeping the same number when editing is
        ' allowed.
        If Not TR_CofferToCoffer_.IsUnique_DocNo(CLng(Me.txtDocNo.Text), Me.RowID_) Then
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' The grid is hidden at load when no accounting document exists yet. If one has been
        ' issued for this row since then, the save is refused and the user is told to reopen the
        ' record for editing.
        If Not Me.AC_ucAutoDoc1.Visible And Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit And Not IS_AC_AutoDoc_TR_ Then

            ' Test If DocH is't Created
            Dim AC_DocD_ As New Accounting.AC_DocD
            Dim AC_DocH_ID As Long = -1
            AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.CashPayByCofferOnCoffer, Me.RowID_)
            If AC_DocH_ID <> -1 Then
                Msg.Err("در حین ویرایش برای برگه انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" & vbCrLf & "جهت ویرایش این برگه مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If

        End If

        ' For headers of type CofferToCoffer_MinusPayments, both coffers must equal the header's
        ' coffers; other header types are not checked. If the header row is missing, the type
        ' stays -1 and no case matches.
        If Me.TR_RecPayH_Mode Then

            Dim TR_RecPayH_ As New Treasury.TR_RecPayH
            Dim dt_TR_RecPayH As DataTable = TR_RecPayH_.Select_By_RowID(Me.TR_RecPayH_ID_)

            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim TR_Coffer_ID_To As Long = -1

            If dt_TR_RecPayH.Rows.Count > 0 Then
                TR_Coffer_ID_From = WelmeviaValidation.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID = WelmeviaValidation.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                TR_Coffer_ID_To = WelmeviaValidation.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Coffer_ID_To"), -1)
            End If

            Select Case TR_Fix_RecPayHType_ID
                Case ERP_Common.Enums.TR_Fix_RecPayHType.CofferToCoffer_MinusPayments

                    If Me.ucfTR_Coffer_ID_1.ReturnId <> TR_Coffer_ID_From Then
                        Msg.Err("صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
                    If Me.ucfTR_Coffer_ID_2.ReturnId <> TR_Coffer_ID_To Then
                        Msg.Err("صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If

            End Select


        End If

        ' A transfer linked to a header can be edited only through that header; Get_TR_RecPayH
        ' returns -1 when there is no such link.
        If Me.FormMode_ = FrmNewEditModes.Edit Then
            If Not Me.TR_RecPayH_Mode Then
                Dim TR_RecPayH_ID_ As Long = TR_CofferToCoffer_.Get_TR_RecPayH(Me.RowID_)
                If TR_RecPayH_ID_ <> -1 Then
                    Msg.Err("این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & "امکان ویرایش از این قسمت وجود ندارد", "خطا")
                    Return False
                End If
            End If
        End If


        Return True


    End Function
    ''' <summary>
    ''' All writes use one connection and one transaction. Any failing step jumps to ExitTry with
    ''' Result still False and the transaction uncommitted, and an exception's message is copied
    ''' into Err_.ErrDesc for SaveData to show.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim Result As Boolean = False
        Dim cn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction

        Try

            cn.Open()
            Tr = cn.BeginTransaction

            ' Insert_ returns only success, so the row is tagged with this identifier and its
            ' RowID is read back by it on the next line.
            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim TR_CofferToCoffer_ As New Treasury.TR_CofferToCoffer(Tr, cn)
            If Not TR_CofferToCoffer_.Insert_( _
            CLng(Me.ucfTR_Coffer_ID_1.ReturnId), _
            CLng(Me.ucfTR_Coffer_ID_2.ReturnId), _
            Me.ucTot.Value, _
            Me.txtBabat.Text, _
            Me.ucFDate.Value, _
            CLng(Me.txtDocNo.Text), _
            Me.txtRowDesc.Text, _
            Me.TR_RecPayH_ID_, _
            UniqueIdentifier _
            ) Then GoTo ExitTry
            Dim RowID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_CofferToCoffer", UniqueIdentifier)

            ' In header mode, a detail row links the header to the new transfer, with an empty
            ' description and its own identifier.
            If Me.TR_RecPayH_Mode Then
                Dim UniqueIdentifier_1 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                Dim TR_RecPayD_ As New Treasury.TR_RecPayD(Tr, cn)
                Dim TR_Fix_RecPayDType_ID As Integer = -1
                TR_Fix_RecPayDType_ID = TR_Fix_RecPayDType.CofferToCoffer_MinusPayments

                If Not TR_RecPayD_.Insert_(CType(TR_Fix_RecPayDType_ID, TR_Fix_RecPayDType), _
                    Me.TR_RecPayH_ID_, _
                    RowID, _
                    "", _
                    UniqueIdentifier_1 _
                ) Then GoTo ExitTry
            End If

            ' A workflow step may own only one record. If the step already has a RecordRowID, the
            ' insert is refused; otherwise the new RowID and the Insert result are stored on the
            ' step inside the same transaction.
            If Me.WorkflowMode Then
                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, cn)
                Dim dt As DataTable = WF_ProcessStep.Select_By_RowID(Me.WF_WorkParams_.WF_ProcessStep_ID)

                If dt.Rows.Count > 0 Then
                    Dim RecordRowID As Long = WelmeviaValidation.GetNumericValue(dt.Rows(0)("RecordRowID"), -1)
                    If RecordRowID <> -1 Then
                        PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & _
                                                        "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Result = False
                        GoTo ExitTry
                    End If
                End If

                If Not WF_ProcessStep.Update_RecordRowID(Me.WF_WorkParams_.WF_ProcessStep_ID, RowID) Then
                    Result = False
                    GoTo ExitTry
                End If

                If Not WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(Me.WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Insert) Then
                    Result = False
                    GoTo ExitTry
                End If
            End If

            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IS_AC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()

            ' With automatic documents enabled, the document is rebuilt inside the transaction. In
            ' header mode it is built for the whole header, using the header's date and document
            ' kind; otherwise it is built for this row, using the form's date and
            ' CashPayByCofferOnCoffer.
            If IS_AC_AutoDoc_TR_ Then
                Dim AC_AutoDoc_ As New Accounting.AC_AutoDoc(Tr, cn)
                If Me.TR_RecPayH_Mode Then
                    ' This TR_RecPayH object is created without the Tr and cn handed to the other
                    ' objects used here.
                    Dim TR_RecPayH_ As New Treasury.TR_RecPayH
                    Dim FDate As String = TR_RecPayH_.Get_FDate(Me.TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(Me.TR_RecPayH_ID_)
                    If Not AC_AutoDoc_.Create_AutoDoc(Me.TR_RecPayH_ID_, FDate, CType(AC_Fix_AutoDoc, ERP_Common.Enums.AC_Fix_AutoDoc), GN_Fix_Systems.Treasury) Then GoTo ExitTry
                Else
                    If Not AC_AutoDoc_.Create_AutoDoc(RowID, Me.ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.CashPayByCofferOnCoffer, GN_Fix_Systems.Treasury) Then GoTo ExitTry
                End If
            End If

            ' This is the only commit; every earlier exit leaves the work uncommitted.
            Tr.Commit()
            Result = True
            GoTo ExitTry

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

' Both success and every failure end here. Tr and cn are declared outside the Try block so the
' connection can be closed on either path.
ExitTry:
        If cn.State = ConnectionState.Open Then cn.Close()
        Tr = Nothing : cn = Nothing

        Return Result

    End Function
    ''' <summary>
    ''' Follows the same transaction pattern as INSERT_. Update_ does not receive the header ID, so
    ''' the header link and the workflow RecordRowID stay as they are.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim Result As Boolean = False
        Dim cn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction

        Try

            cn.Open()
            Tr = cn.BeginTransaction

            Dim TR_CofferToCoffer_ As New Treasury.TR_CofferToCoffer(Tr, cn)
            If Not TR_CofferToCoffer_.Update_( _
            Me.RowID_, _
            CLng(Me.ucfTR_Coffer_ID_1.ReturnId), _
            CLng(Me.ucfTR_Coffer_ID_2.ReturnId), _
            Me.ucTot.Value, _
            Me.txtBabat.Text, _
            Me.ucFDate.Value, _
            CLng(Me.txtDocNo.Text), _
            Me.txtRowDesc.Text _
            ) Then GoTo ExitTry

            If Me.WorkflowMode Then
                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, cn)
                Dim WF_Fix_ProcessStepResult_ID As WF_Fix_ProcessStepResult = WF_Fix_ProcessStepResult.Edit

                ' The step result follows the function type: Insert gives Insert, Edit gives Edit,
                ' and any other value keeps the Edit default set above.
                Select Case Me.WF_WorkParams_.WF_Fix_FunctionType_ID

                    Case WF_Fix_FunctionType.Insert
                        WF_Fix_ProcessStepResult_ID = WF_Fix_ProcessStepResult.Insert
                        '''''''''''''''''''''''''''''''''''''''''

                    Case WF_Fix_FunctionType.Edit
                        WF_Fix_ProcessStepResult_ID = WF_Fix_ProcessStepResult.Edit
                        '''''''''''''''''''''''''''''''''''''''''

                End Select

                If Not WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(Me.WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_ID) Then
                    Result = False
                    GoTo ExitTry
                End If

            End If

            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IS_AC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
            ' Automatic mode regenerates the document just as INSERT_ does. Otherwise the
            ' hand-edited grid document is saved by the control on the same connection and
            ' transaction, so it commits or fails together with the transfer.
            If IS_AC_AutoDoc_TR_ Then

                Dim AC_AutoDoc_ As New Accounting.AC_AutoDoc(Tr, cn)

                If Me.TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ As New Treasury.TR_RecPayH
                    Dim FDate As String = TR_RecPayH_.Get_FDate(Me.TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(Me.TR_RecPayH_ID_)
                    If Not AC_AutoDoc_.Create_AutoDoc(Me.TR_RecPayH_ID_, FDate, CType(AC_Fix_AutoDoc, ERP_Common.Enums.AC_Fix_AutoDoc), GN_Fix_Systems.Treasury) Then GoTo ExitTry
                Else
                    If Not AC_AutoDoc_.Create_AutoDoc(Me.RowID_, Me.ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.CashPayByCofferOnCoffer, GN_Fix_Systems.Treasury) Then GoTo ExitTry
                End If

            Else

                If Not Me.AC_ucAutoDoc1.Save_Data(cn, Tr) Then GoTo ExitTry

            End If

            Tr.Commit()
            Result = True
            GoTo ExitTry

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

ExitTry:
        If cn.State = ConnectionState.Open Then cn.Close()
        Tr = Nothing : cn = Nothing

        Return Result

    End Function
#End Region

    ''' <summary>
    ''' Copies the stored transfer into the controls; if the row is not found, the controls keep
    ''' their current values. Setting txtDocNo.Text raises TextChanged, which reaches
    ''' Change_RowDesc_Articles.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim TR_CofferToCoffer_ As New Treasury.TR_CofferToCoffer
        Dim TR_CofferToCoffer_ID As Long = -1
        Dim dt As New DataTable

        dt = TR_CofferToCoffer_.Select_By_RowID(Me.RowID_)

        If dt.Rows.Count > 0 Then
            Me.txtRowDesc.Text = WelmeviaValidation.GetStringValue(dt.Rows(0)("RowDesc"), "")
            Me.txtBabat.Text = WelmeviaValidation.GetStringValue(dt.Rows(0)("Babat"), "")
            Me.ucTot.Value = WelmeviaValidation.GetNumericValue(dt.Rows(0)("Tot"), 0)
            Me.ucfTR_Coffer_ID_1.ID = WelmeviaValidation.GetNumericValue(dt.Rows(0)("TR_Coffer_ID_From"), -1)
            Me.ucfTR_Coffer_ID_2.ID = WelmeviaValidation.GetNumericValue(dt.Rows(0)("TR_Coffer_ID_To"), -1)
            Me.ucFDate.Value = WelmeviaValidation.GetStringValue(dt.Rows(0)("FDate"), "")

            Me.txtDocNo.Text = WelmeviaValidation.GetStringValue(dt.Rows(0)("DocNo"), "")

        End If

        dt = Nothing
        TR_CofferToCoffer_ = Nothing

    End Sub
    ''' <summary>
    ''' The coffer lookups are configured first, so that the IDs assigned later (from the header or
    ''' from SHOW_INFO_) fall within their filters. The mode-specific layout runs next, and
    ''' MinimumSize, access, settings and the workflow adjustments follow once the final size is
    ''' known.
    ''' </summary>
    Private Sub FormLoadEvents()

        Me.txtBabat.MaxLength = 500
        Me.txtRowDesc.MaxLength = 500
        Me.txtDocNo.MaxLength = 20

        Set_ucf_Properties_ucfTR_Coffer_ID_1()
        Set_ucf_Properties_ucfTR_Coffer_ID_2()

        Me.lblTR_RecPayH_Desc.Text = ""

        ' The label names the header's document number, with wording chosen by
        ' TR_Fix_RecPayType_ID 1 or 2; any other value leaves it empty. For
        ' CofferToCoffer_MinusPayments headers, both coffers are filled in and locked.
        If Me.TR_RecPayH_Mode Then

            Dim TR_RecPayH_ As New Treasury.TR_RecPayH
            Dim dt_TR_RecPayH As DataTable = TR_RecPayH_.Select_By_RowID(Me.TR_RecPayH_ID_)

            Dim DocNo As String = ""
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim TR_Coffer_ID_To As Long = -1

            If dt_TR_RecPayH.Rows.Count > 0 Then
                DocNo = WelmeviaValidation.GetStringValue(dt_TR_RecPayH.Rows(0)("DocNo"), "")
                TR_Fix_RecPayType_ID = WelmeviaValidation.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                TR_Coffer_ID_From = WelmeviaValidation.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID = WelmeviaValidation.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                TR_Coffer_ID_To = WelmeviaValidation.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Coffer_ID_To"), -1)
            End If

            Select Case TR_Fix_RecPayType_ID
                Case 1
                    Me.lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & DocNo
                Case 2
                    Me.lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & DocNo
            End Select

            Select Case TR_Fix_RecPayHType_ID
                Case TR_Fix_RecPayHType.CofferToCoffer_MinusPayments
                    Me.ucfTR_Coffer_ID_1.ID = TR_Coffer_ID_From
                    Me.ucfTR_Coffer_ID_1.Enabled = False
                    Me.ucfTR_Coffer_ID_2.ID = TR_Coffer_ID_To
                    Me.ucfTR_Coffer_ID_2.Enabled = False
            End Select


        End If
        Select Case Me.FormMode_
            Case FrmNewEditModes.New
                Me.Text = "افزودن انتقال وجه بین صندوقها"
                Me.ucFDate.Value = FarsiDate.strFarsiDate
                Me.AC_ucAutoDoc1.Visible = False
                ' Hiding the accounting control also shrinks the form by the control's height;
                ' each mode path does this at most once.
                Me.Height = Me.Height - Me.AC_ucAutoDoc1.Height
                Me.Show_New_DocNo()
                '''''''''''''''''''''''''''''''''''''''''''''
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش انتقال وجه بین صندوقها"
                Me.btnSaveAndNew.Enabled = False
                Me.SHOW_INFO_()
                ''''''''''''''''''''''''''''''''''''''''''''
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IS_AC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()

                ' In manual-document mode, the control is pointed at this row's document. Account,
                ' float, expense-center and project columns stay editable, but descriptions and
                ' amounts do not, because Change_RowDesc_Articles and ucTot_TextChenged write
                ' them. If no document exists yet (AC_DocH_ID -1), the control is hidden.
                If Not IS_AC_AutoDoc_TR_ Then

                    Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc.CashPayByCofferOnCoffer
                    Me.AC_ucAutoDoc1.AutoDocID = Me.RowID_

                    Me.AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = True
                    Me.AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = True
                    Me.AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = True
                    Me.AC_ucAutoDoc1.AllowEditAC_Project_ID = True
                    Me.AC_ucAutoDoc1.AllowEditRowDesc = False
                    Me.AC_ucAutoDoc1.AllowEditBedTot = False
                    Me.AC_ucAutoDoc1.AllowEditBesTot = False
                    Me.AC_ucAutoDoc1.AllowEditInGrid = True
                    Me.AC_ucAutoDoc1.UserControl_Load()

                    If Me.AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        Me.AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - Me.AC_ucAutoDoc1.Height
                    End If

                Else
                    Me.AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - Me.AC_ucAutoDoc1.Height

                End If

                '''''''''''''''''''''''''''''''''''''''''''''
            Case FrmNewEditModes.View
                Me.Text = "مشاهده انتقال وجه بین صندوقها"

                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False

                Me.ucfTR_Coffer_ID_1.ButtonEnabled = False
                Me.ucfTR_Coffer_ID_2.ButtonEnabled = False
                Me.ucFDate.ButtonEnabled = False

                Me.ucTot.txtMoneyTabStop = False
                Me.ucTot.txtMoneyBackColor = SystemColors.Info
                Me.ucTot.txtMoneyReadOnly = True
                Me.ucTot.TabStop = False

                Me.txtBabat.ReadOnly = True
                Me.txtBabat.BackColor = SystemColors.Info
                Me.txtBabat.TabStop = False

                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.TabStop = False
                Me.txtRowDesc.BackColor = SystemColors.Info

                Me.txtDocNo.ReadOnly = True
                Me.txtDocNo.TabStop = False
                Me.txtDocNo.BackColor = SystemColors.Info

                Me.SHOW_INFO_()
                ''''''''''''''''''''''''''''''''''''''''''''
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IS_AC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                If Not IS_AC_AutoDoc_TR_ Then

                    ' In View mode the document is loaded for display only, without the
                    ' account-suggestion button.
                    Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False

                    Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc.CashPayByCofferOnCoffer
                    Me.AC_ucAutoDoc1.AutoDocID = Me.RowID_
                    Me.AC_ucAutoDoc1.UserControl_Load()

                    If Me.AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        Me.AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - Me.AC_ucAutoDoc1.Height
                    End If

                Else
                    Me.AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - Me.AC_ucAutoDoc1.Height
                End If

        End Select

        ' MinimumSize is taken after any shrinking, so the user cannot resize the form below the
        ' layout chosen for this mode.
        Me.MinimumSize = Me.Size

        Me.SetUserAccess()

        Me.LoadSettings()

        If Me.WorkflowMode Then
            Me.Set_WorkflowMode()
        End If

    End Sub
    ''' <summary>
    ''' Limits the source-coffer lookup to the current company. New mode lists only active coffers;
    ''' Edit mode also admits the coffer already stored as the source, even if it is now inactive.
    ''' For example, company 3 with stored source 17 gives "(GN_Company_ID = 3) AND ((IsActive=1) OR
    ''' (RowID = 17))". View mode matches neither case and uses the company filter alone.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_Coffer_ID_1()

        With Me.ucfTR_Coffer_ID_1
            .ConnectionString = PublicVariables.CnString

            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf

            Select Case Me.FormMode_
                Case FrmNewEditModes.New
                    WhereClause = WhereClause + "AND (IsActive=1)" + vbCrLf
                Case FrmNewEditModes.Edit

                    Dim ExtraRowID_ As Long = -1

                    Dim TR_CofferToCoffer_ As New Treasury.TR_CofferToCoffer
                    Dim dt As DataTable = TR_CofferToCoffer_.Select_By_RowID(Me.RowID_)

                    If dt.Rows.Count > 0 Then
                        ExtraRowID_ = WelmeviaValidation.GetNumericValue(dt.Rows(0)("TR_Coffer_ID_From"), -1)
                    End If

                    WhereClause = WhereClause + "AND ((IsActive=1) OR (RowID = " & CType(ExtraRowID_, String) & "))" + vbCrLf

            End Select
            .WhereClause = WhereClause

        End With

    End Sub
    ''' <summary>
    ''' Mirrors the source-lookup setup, but admits the stored TR_Coffer_ID_To in Edit mode.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_Coffer_ID_2()

        With Me.ucfTR_Coffer_ID_2
            .ConnectionString = PublicVariables.CnString

            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf

            Select Case Me.FormMode_
                Case FrmNewEditModes.New
                    WhereClause = WhereClause + "AND (IsActive=1)" + vbCrLf
                Case FrmNewEditModes.Edit

                    Dim ExtraRowID_ As Long = -1

                    Dim TR_CofferToCoffer_ As New Treasury.TR_CofferToCoffer
                    Dim dt As DataTable = TR_CofferToCoffer_.Select_By_RowID(Me.RowID_)

                    If dt.Rows.Count > 0 Then
                        ExtraRowID_ = WelmeviaValidation.GetNumericValue(dt.Rows(0)("TR_Coffer_ID_To"), -1)
                    End If

                    WhereClause = WhereClause + "AND ((IsActive=1) OR (RowID = " & CType(ExtraRowID_, String) & "))" + vbCrLf

            End Select
            .WhereClause = WhereClause

        End With

    End Sub
    ''' <summary>
    ''' Prepares the form for the next entry after Save and New. In New mode the next document
    ''' number is fetched again. In header mode the coffers are kept, because they are fixed by the
    ''' header, and focus goes to the amount instead.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        Me.txtBabat.Text = ""
        Me.txtRowDesc.Text = ""

        If Me.FormMode_ = FrmNewEditModes.New Then
            Me.Show_New_DocNo()
        End If

        Me.ucTot.Value = 0

        If Not Me.TR_RecPayH_Mode Then
            Me.ucfTR_Coffer_ID_1.ID = -1
            Me.ucfTR_Coffer_ID_2.ID = -1
        End If

        If Not Me.TR_RecPayH_Mode Then
            Me.ucfTR_Coffer_ID_1.Focus()
        Else
            Me.ucTot.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Sets every accounting row's description to a fixed text followed by the current document
    ''' number. It acts only when the grid is visible in Edit mode, and errors from the grid are
    ''' ignored.
    ''' </summary>
    Private Sub Change_RowDesc_Articles()

        Try

            If Me.AC_ucAutoDoc1.Visible And Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then

                Dim RowDesc As String = ""

                RowDesc = "انتقال وجه بین صندوقها به شماره برگه " & Me.txtDocNo.Text

                For i As Integer = 0 To Me.AC_ucAutoDoc1.GridEX1.RowCount - 1
                    Me.AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                    Me.AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("RowDesc").Value = RowDesc
                    Me.AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Fills in the next document number from Get_New_DocNo; if the call throws, the text is left
    ''' unchanged.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim TR_CofferToCoffer_ As New Treasury.TR_CofferToCoffer
            Me.txtDocNo.Text = TR_CofferToCoffer_.Get_New_DocNo.ToString
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Looks up an account tree for each selected coffer with Get_AC_AccountTree_ID(5, coffer) and
    ''' writes them to grid rows 1 and 2. The destination coffer's account goes to row 1 and the
    ''' source coffer's to row 2. An unselected coffer is passed as -1, and any exception is
    ''' reported through MsgErr.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()

        Dim Result_ As Boolean = False

        Try

            PublicVariables.Err_.ClearErr()


            Dim ucfTR_Coffer_ID_1 As Long = CType(Me.ucfTR_Coffer_ID_1.ReturnId, Long)
            Dim ucfTR_Coffer_ID_2 As Long = CType(Me.ucfTR_Coffer_ID_2.ReturnId, Long)

            Dim AC_AccountTree_ForOtherParts_ As New Accounting.AC_AccountTree_ForOtherParts
            Dim AC_AccountTree_ID_2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(5, ucfTR_Coffer_ID_1)
            Dim AC_AccountTree_ID_1 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(5, ucfTR_Coffer_ID_2)

            Me.AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_1)
            Me.AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_2)

            Result_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not Result_ Then
            PublicVariables.Err_.MsgErr()
        End If

    End Sub
    ''' <summary>
    ''' Save and New stays disabled in workflow mode, since one process step maps to a single record
    ''' and INSERT_ refuses a step that already has one.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If Me.WorkflowMode Then
            Me.btnSaveAndNew.Enabled = False
        End If
    End Sub
    Private Sub LoadSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()

    End Sub

End Class
