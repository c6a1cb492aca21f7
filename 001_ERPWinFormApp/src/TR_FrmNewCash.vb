' Adds, edits or views a single cash receipt or cash payment slip stored in TR_Cash, and can tie
' it to a receipt/payment notice header, a workflow step and an accounting document.
' FormLoadEvents reads the public fields the caller set before showing the form. It resolves the
' cash type, builds the picker filters and lays out the form for Add, Edit or View. SaveData runs
' access checks and Validating_, then calls INSERT_ or UPDATE_. Each of those does all its
' database work inside one SqlTransaction. After saving, the form either closes or clears itself,
' then refreshes the calling list or the workflow cartable. TR_Fix_CashType_ID_,
' AC_Fix_AutoDoc_ID_, RowID_ and the TR_RecPayH fields are shared state that load, validation and
' save all depend on.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_WinFormApp.General
Imports ERP_WinFormApp.Workflow
Imports ERP_DatabaseLayer

Public Class TR_FrmNewCash
    ''' <summary>
    ''' Must be set before the form loads, because FormLoadEvents, the picker filters, validation
    ''' and SaveData all branch on it.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add
    ''' <summary>
    ''' Id of the TR_Cash row being edited or viewed; it is -1 in Add mode. INSERT_ keeps the new id
    ''' in a local variable and does not write it back here, so RowID_ stays -1 across repeated
    ''' save-and-new cycles.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' The form that opened this one. After a save, a visible TR_FrmSelectCash or TR_FrmNewRecPayH
    ''' is refilled. Any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Receipt or payment. The caller supplies it for Add, but in Edit and View FormLoadEvents
    ''' overwrites it with the stored value. It selects the access code, labels, messages, the
    ''' RecPayD detail type and the auto-document kind.
    ''' </summary>
    Public TR_Fix_CashType_ID_ As Enums.TR_Fix_CashType = Enums.TR_Fix_CashType.None_Invalid
    ''' <summary>
    ''' Header of the notice this slip belongs to. INSERT_ passes it to TR_Cash.Insert_ even when
    ''' TR_RecPayH_Mode is False, in which case it is still -1.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    ''' <summary>
    ''' When True, coffer and person are locked to the header's values and a RecPayD detail row is
    ''' inserted. The auto document is then built for the whole header instead of this slip.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False

    ''' <summary>
    ''' Derived from the cash type in FormLoadEvents, so it stays None_Invalid for any other type.
    ''' It is read by the accounting control and by the non-notice branch of INSERT_ and UPDATE_.
    ''' </summary>
    Private AC_Fix_AutoDoc_ID_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.None_Invalid


    ''' <summary>
    ''' Set when the form is opened from a workflow cartable. WF_WorkParams_ must then be filled,
    ''' because saving reads its WF_ProcessStep_ID and WF_Fix_FunctionType_ID.
    ''' </summary>
    Public WorkflowMode As Boolean = False
    Public WF_WorkParams_ As WF_WorkParams

#Region "Control Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Save-and-new keeps the form open and resets it through CLEAR_DATA_; save-and-close closes
    ''' it. Both paths go through the same checks in SaveData.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick rather than calling SaveData directly. PerformClick does
    ''' nothing on a disabled button, so F2 and F3 are inert wherever the form disabled those
    ''' buttons, as in View mode.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter moves focus like Tab. Handled and SuppressKeyPress stop the key from also reaching the
    ''' text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtBabat.KeyDown, txtDocNo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Only in Edit mode with the accounting grid shown, this copies the new amount into the
    ''' article rows. A row with AutoDoc_Recognition 1 gets the amount as BedTot and 0 as BesTot,
    ''' and recognition 2 gets the reverse. For example, 500 gives row 1 Bed 500/Bes 0 and row 2 Bed
    ''' 0/Bes 500. Other rows are left alone and any exception is swallowed.
    ''' </summary>
    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged
        Try
            If AC_ucAutoDoc1.Visible = True And FormMode_ = Enums.FrmNewEditModes.Edit Then
                For I = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    ' A null or non-numeric recognition reads as -1 and so matches neither case.
                    If GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = 1 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BedTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BesTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                    End If
                    If GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = 2 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BedTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BesTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps every article description in step with the slip number while the user types.
    ''' </summary>
    Private Sub txtDocNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocNo.TextChanged
        Change_RowDesc_Articles()
    End Sub

    ''' <summary>
    ''' Raised by the accounting control's button; fills default accounts from the chosen coffer and
    ''' person.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        PreferAccountTreesBySystem()
    End Sub

#End Region

    ''' <summary>
    ''' Order matters: permission, then validation, then clearing the error holder, then insert or
    ''' update, then close or clear, then refreshing the callers. The refresh still runs after
    ''' Me.Close because it only reads this form's fields.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' Only Add mode checks access here, using a separate access code for receipt and for
        ' payment. Any other cash type skips the check, and Edit relies on GN_Validation.CanEdit
        ' inside Validating_.
        If FormMode_ = Enums.FrmNewEditModes.Add Then
            Select Case TR_Fix_CashType_ID_
                Case Enums.TR_Fix_CashType.Cash_Receipt 'دریافت نقدی
                    If ERP_DatabaseLayer.General.Functions.IsAccess(11013, True) = False Then Exit Sub
                Case Enums.TR_Fix_CashType.Cash_Payment 'پرداخت نقدی
                    If ERP_DatabaseLayer.General.Functions.IsAccess(11012, True) = False Then Exit Sub
            End Select
        End If

        If Validating_() = False Then Exit Sub
        ' Cleared first so that MsgErr shows only the text set by this save attempt.
        PublicVariables.Err_.ClearErr()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                ' On failure the form stays open with the user's input intact, and the error text
                ' is shown.
                If INSERT_() = False Then PublicVariables.Err_.MsgErr() : Exit Sub
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then PublicVariables.Err_.MsgErr() : Exit Sub
        End Select

        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' Callers are refreshed only while visible. In Edit mode the saved row is re-selected by
        ' RowID_, matched on RowID in the select list and on RecordRowID in the notice form. In
        ' Add mode no row is re-selected.
        If IsNothing(CalledForm_) = False Then
            If TypeOf (CalledForm_) Is TR_FrmSelectCash Then
                With CType(CalledForm_, TR_FrmSelectCash)
                    If .Visible = True Then
                        .Fill_Grid()
                        If FormMode_ = Enums.FrmNewEditModes.Edit Then
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, +1)
                        End If
                    End If
                End With
            End If
            If TypeOf (CalledForm_) Is TR_FrmNewRecPayH Then
                With CType(CalledForm_, TR_FrmNewRecPayH)
                    If .Visible = True Then
                        .Fill_Grid()
                        If FormMode_ = Enums.FrmNewEditModes.Edit Then
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RecordRowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, +1)
                        End If
                    End If
                End With
            End If
        End If

        ' Refills the cartable and moves to the process step this form was working on.
        If WorkflowMode = True Then
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, +1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalises the three text boxes in place, then checks rules in a fixed order. It stops at
    ''' the first failure with a message, focusing the offending control where it does so. The
    ''' database-backed checks come last: slip number uniqueness, a document issued since load,
    ''' notice consistency and the notice lock.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim objClass As New ERP_DatabaseLayer.Treasury.TR_Cash
        ' This setting decides whether the manually edited article grid must be validated and
        ' whether a newly issued document blocks the edit.
        Dim IsAutoDoc_ As Boolean = (New ERP_DatabaseLayer.General.GN_AppSetting).Get_IsAC_AutoDoc_TR()

        txtDocNo.Text = GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtBabat.Text = GetRemoveExtraBlank(txtBabat.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        ' The cleaned text is written back to the controls, so what gets saved is exactly what was
        ' validated.
        txtDocNo.Text = GetFarsi(txtDocNo.Text.Trim)
        txtBabat.Text = GetFarsi(txtBabat.Text.Trim)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                If ERP_WinFormApp.General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.Edit
                If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        ' ReturnId -1 means nothing has been picked.
        If ucfTR_Coffer.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("صندوق را انتخاب کنید", "خطا")
            Me.ucfTR_Coffer.Focus()
            Return False
        End If

        ' The message names the payer for a receipt and the receiver for a payment.
        If ucfGN_Person.ReturnId = -1 Then
            Select Case TR_Fix_CashType_ID_
                Case Enums.TR_Fix_CashType.Cash_Receipt
                    WelmeviaLibrary.Msg.Err("پرداخت کننده را انتخاب کنید", "خطا")
                Case Enums.TR_Fix_CashType.Cash_Payment
                    WelmeviaLibrary.Msg.Err("دریافت کننده را انتخاب کنید", "خطا")
            End Select
            Me.ucfGN_Person.Focus()
            Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' IsNumeric rejects text such as "12a"; the range check then rejects "0", negatives and
        ' values above Long.MaxValue. That keeps the later CType to Long from overflowing; for
        ' example "15" passes.
        If IsNumeric(txtDocNo.Text) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        If CType(txtDocNo.Text, Decimal) <= 0 OrElse CType(txtDocNo.Text, Decimal) > Long.MaxValue Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' Test_Date returns an error message for a bad date, and that same message is shown to the
        ' user.
        If WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate.Value), "خطا")
            Me.ucFDate.Focus()
            Return False
        End If

        ' Zero or negative amounts are rejected.
        If ucTot.Value <= 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            Me.ucTot.Focus()
            Return False
        End If

        ' The manual article grid is validated only when it is shown in Edit mode and documents
        ' are not generated automatically.
        If AC_ucAutoDoc1.Visible = True And FormMode_ = Enums.FrmNewEditModes.Edit And IsAutoDoc_ = False Then
            If AC_ucAutoDoc1.IsValid_DocData = False Then Return False
        End If

        ' بررسی شماره برگه
        If objClass.IsUnique_DocNo(TR_Fix_CashType_ID_, CType(txtDocNo.Text, Long), RowID_) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' A hidden grid here means no accounting document existed when the form loaded. If one has
        ' been issued since, the edit is refused so the user can reopen the slip and see its
        ' articles.
        If AC_ucAutoDoc1.Visible = False And FormMode_ = Enums.FrmNewEditModes.Edit And IsAutoDoc_ = False Then
            Dim objAC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ID_ As Long = -1
            Select Case TR_Fix_CashType_ID_
                Case Enums.TR_Fix_CashType.Cash_Receipt 'دریافت نقدی
                    AC_DocH_ID_ = objAC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.Cash_Receipt, RowID_)
                Case Enums.TR_Fix_CashType.Cash_Payment 'پرداخت نقدی
                    AC_DocH_ID_ = objAC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.Cash_Payment, RowID_)
            End Select
            If AC_DocH_ID_ <> -1 Then
                WelmeviaLibrary.Msg.Err("در حین ویرایش برای برگه انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" & vbCrLf & "جهت ویرایش این برگه مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If
        End If

        ' اعتبارسنجی اطلاعات اعلامیه های پرداخت و رسیدهای دریافت
        If TR_RecPayH_Mode = True Then
            Dim objTR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dt As DataTable = objTR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)
            Dim TR_Coffer_ID_From_ As Long = -1
            Dim TR_Fix_RecPayHType_ID_ As Integer = -1
            Dim GN_Person_ID_To_ As Long = -1

            If dt.Rows.Count > 0 Then
                TR_Coffer_ID_From_ = CType(GetNumericValue(dt.Rows(0)("TR_Coffer_ID_From"), -1), Long)
                TR_Fix_RecPayHType_ID_ = CType(GetNumericValue(dt.Rows(0)("TR_Fix_RecPayHType_ID"), -1), Integer)
                GN_Person_ID_To_ = CType(GetNumericValue(dt.Rows(0)("GN_Person_ID_To"), -1), Long)
            End If

            ' Payment notices and receipt notices compare against the same two columns; only the
            ' wording of the message differs.
            Select Case TR_Fix_RecPayHType_ID_
                Case Enums.TR_Fix_RecPayHType.Pardakht
                    If ucfTR_Coffer.ReturnId <> TR_Coffer_ID_From_ Then
                        WelmeviaLibrary.Msg.Err("صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
                    If ucfGN_Person.ReturnId <> GN_Person_ID_To_ Then
                        WelmeviaLibrary.Msg.Err("دریافت کننده انتخاب شده با دریافت کننده مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If

                Case Enums.TR_Fix_RecPayHType.Daryaft
                    If ucfTR_Coffer.ReturnId <> TR_Coffer_ID_From_ Then
                        WelmeviaLibrary.Msg.Err("صندوق انتخاب شده با صندوق مربوط به رسید دریافت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
                    If ucfGN_Person.ReturnId <> GN_Person_ID_To_ Then
                        WelmeviaLibrary.Msg.Err("پرداخت کننده انتخاب شده با پرداخت کننده مربوط به رسید دریافت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
            End Select
        End If
        ' ----------------------------------------------------------------------------------------------
        If FormMode_ = Enums.FrmNewEditModes.Edit Then
            If TR_RecPayH_Mode = False Then
                ' This local shadows the field of the same name, so the field is not changed by
                ' the lookup.
                Dim TR_RecPayH_ID_ As Long = objClass.Get_TR_RecPayH(RowID_)
                If TR_RecPayH_ID_ <> -1 Then
                    WelmeviaLibrary.Msg.Err("این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & "امکان ویرایش از این قسمت وجود ندارد", "خطا")
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Every database object gets the same connection and transaction, so the slip, its RecPayD
    ''' link, the workflow update and the auto document commit together or not at all. Any False
    ''' result jumps to Err_, skipping Commit and leaving Ret_Val False. The error text is left in
    ''' Err_.ErrDesc for SaveData to show.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Ret_Val As Boolean = False
        Dim CN As New SqlConnection(PublicVariables.CnString)
        Dim Tran As SqlTransaction

        Try
            CN.Open()
            Tran = CN.BeginTransaction
            Dim obj As New ERP_DatabaseLayer.Treasury.TR_Cash(Tran, CN)
            ' A fresh identifier tags the new row so its generated RowID can be found right after
            ' the insert.
            Dim sUniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If obj.Insert_(TR_Fix_CashType_ID_, ucfGN_Person.ReturnId, ucfTR_Coffer.ReturnId, ucTot.Value, Me.txtBabat.Text, ucFDate.Value, txtDocNo.Text, txtRowDesc.Text, TR_RecPayH_ID_, sUniqueIdentifier) = False Then GoTo Err_

            ' The new row's id is needed for the RecPayD link, the workflow step and the auto
            ' document.
            Dim RowID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_Cash", sUniqueIdentifier)

            ' Links the slip to its notice header through a RecPayD detail row. The detail type
            ' follows the cash type: a receipt gives Receipt_Cash and a payment gives Pay_Cash.
            If TR_RecPayH_Mode = True Then
                Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                Dim objTR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD(Tran, CN)
                Dim TR_Fix_RecPayDType_ID_ As Integer = -1
                Select Case TR_Fix_CashType_ID_
                    Case Enums.TR_Fix_CashType.Cash_Receipt  'دریافت نقدی
                        TR_Fix_RecPayDType_ID_ = Enums.TR_Fix_RecPayDType.Receipt_Cash
                    Case Enums.TR_Fix_CashType.Cash_Payment 'پرداخت نقدی
                        TR_Fix_RecPayDType_ID_ = Enums.TR_Fix_RecPayDType.Pay_Cash
                End Select
                If objTR_RecPayD.Insert_(TR_Fix_RecPayDType_ID_, TR_RecPayH_ID_, RowID, "", UniqueIdentifier_) = False Then GoTo Err_
            End If

            ' If the process step already has a RecordRowID, its work was done before, so this
            ' insert is rolled back with an explanatory message. Otherwise the step records the
            ' new row and is marked Completed_OK inside the same transaction.
            If WorkflowMode = True Then
                Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tran, CN)

                Dim dt As DataTable = objWF_ProcessStep.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dt.Rows.Count > 0 Then
                    Dim RecordRowID As Long = CType(GetNumericValue(dt.Rows(0)("RecordRowID"), -1), Long)
                    If RecordRowID <> -1 Then
                        PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Ret_Val = False
                        GoTo Err_
                    End If
                End If

                If objWF_ProcessStep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, RowID) = False Then Ret_Val = False : GoTo Err_
                If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Completed_OK) = False Then Ret_Val = False : GoTo Err_
            End If

            ' In notice mode the document is built for the whole header, using the header's date
            ' and auto-document kind. Otherwise it is built for this slip, using the form's date
            ' and AC_Fix_AutoDoc_ID_.
            Dim IsAutoDoc_ As Boolean = (New ERP_DatabaseLayer.General.GN_AppSetting).Get_IsAC_AutoDoc_TR()
            If IsAutoDoc_ = True Then
                Dim ObjAutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tran, CN)
                If TR_RecPayH_Mode = True Then
                    Dim objTR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim FDate_ As String = objTR_RecPayH.Get_FDate(TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc_ID_ As Integer = objTR_RecPayH.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                    If ObjAutoDoc.Create_AutoDoc(TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_ID_, 2) = False Then GoTo Err_
                Else
                    If ObjAutoDoc.Create_AutoDoc(RowID, ucFDate.Value, AC_Fix_AutoDoc_ID_, 2) = False Then GoTo Err_
                End If
            End If

            ' Reached only when every step above returned True.
            Tran.Commit()
            Ret_Val = True
' Both GoTo jumps and normal completion land here, so Ret_Val is True only after Commit.
Err_:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            ' Closing the connection without a commit makes SQL Server roll back the open
            ' transaction.
            If CN.State = ConnectionState.Open Then CN.Close()
            Tran = Nothing
            CN = Nothing
        End Try
        Return Ret_Val
    End Function

    ''' <summary>
    ''' Same single-transaction pattern as INSERT_. It updates the TR_Cash row and leaves any
    ''' RecPayD link alone.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Ret_Val As Boolean = False
        Dim CN As New SqlConnection(PublicVariables.CnString)
        Dim Tran As SqlTransaction

        Try
            CN.Open()
            Tran = CN.BeginTransaction
            Dim obj As New ERP_DatabaseLayer.Treasury.TR_Cash(Tran, CN)
            If obj.Update_(RowID_, ucfGN_Person.ReturnId, ucfTR_Coffer.ReturnId, ucTot.Value, Me.txtBabat.Text, ucFDate.Value, txtDocNo.Text, txtRowDesc.Text) = False Then GoTo Err_

            If WorkflowMode = True Then
                Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tran, CN)
                ' The workflow result follows the step's function type: Corrective gives
                ' Completed_OK, and Rejection or any other type gives Completed_No_Default. Unlike
                ' INSERT_, RecordRowID is not touched.
                Dim WF_Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.Completed_No_Default
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.TR_Cash_Corrective
                        WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.Completed_OK
                    Case Enums.WF_Fix_FunctionType.TR_Cash_Rejection
                        WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.Completed_No_Default
                End Select
                If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_ID) = False Then Ret_Val = False : GoTo Err_
            End If

            ' With automatic documents on, the document is generated again the same way as in
            ' INSERT_. With them off, the articles edited in the grid are saved in the same
            ' transaction, whether or not the grid is visible.
            Dim IsAutoDoc_ As Boolean = (New ERP_DatabaseLayer.General.GN_AppSetting).Get_IsAC_AutoDoc_TR()
            If IsAutoDoc_ = True Then
                Dim ObjAutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tran, CN)
                If TR_RecPayH_Mode = True Then
                    Dim objTR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim FDate_ As String = objTR_RecPayH.Get_FDate(TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc_ID_ As Integer = objTR_RecPayH.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                    If ObjAutoDoc.Create_AutoDoc(TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_ID_, 2) = False Then GoTo Err_
                Else
                    If ObjAutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, AC_Fix_AutoDoc_ID_, 2) = False Then GoTo Err_
                End If
            Else
                If AC_ucAutoDoc1.Save_Data(CN, Tran) = False Then GoTo Err_
            End If

            Tran.Commit()
            Ret_Val = True
Err_:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            If CN.State = ConnectionState.Open Then CN.Close()
            Tran = Nothing
            CN = Nothing
        End Try
        Return Ret_Val
    End Function

    ''' <summary>
    ''' Loads the stored slip into the controls; if no row is found they keep their current values.
    ''' In Edit mode this runs before the accounting control loads its rows.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim objClass As New ERP_DatabaseLayer.Treasury.TR_Cash
        Dim TR_Fix_CashType_ID_of_List As Long = -1
        Dim dt As New DataTable
        dt = objClass.Select_By_RowID(RowID_)

        If dt.Rows.Count > 0 Then
            txtRowDesc.Text = GetStringValue(dt.Rows(0)("RowDesc"), "")
            txtBabat.Text = GetStringValue(dt.Rows(0)("Babat"), "")
            ucTot.Value = GetNumericValue(dt.Rows(0)("Tot"), 0)
            ucfGN_Person.ID = GetNumericValue(dt.Rows(0)("GN_Person_ID"), -1)
            ucfTR_Coffer.ID = GetNumericValue(dt.Rows(0)("TR_Coffer_ID"), -1)
            ucFDate.Value = GetStringValue(dt.Rows(0)("FDate"), "")
            txtDocNo.Text = GetStringValue(dt.Rows(0)("DocNo"), "")
        End If

        dt = Nothing
        objClass = Nothing

    End Sub

    ''' <summary>
    ''' The cash type must be resolved first, because the labels, AC_Fix_AutoDoc_ID_ and the new
    ''' slip number depend on it. The pickers get their filters before the notice block presets
    ''' their ids. MinimumSize is captured only after the optional grid has been hidden.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtBabat.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtDocNo.MaxLength = 20

        ' In Edit and View the stored cash type replaces whatever the caller passed in.
        If FormMode_ = Enums.FrmNewEditModes.Edit Or FormMode_ = Enums.FrmNewEditModes.View Then
            With New ERP_DatabaseLayer.Treasury.TR_Cash 'مربوط به فرم برگه های دریافت نقدی صندوق است
                TR_Fix_CashType_ID_ = .Get_TR_Fix_CashType_ID(RowID_)
            End With
        End If

        Dim PageText As String = ""
        ' An unrecognised type leaves the title suffix empty and AC_Fix_AutoDoc_ID_ at
        ' None_Invalid.
        Select Case TR_Fix_CashType_ID_
            Case Enums.TR_Fix_CashType.Cash_Receipt  'دریافت نقدی
                PageText = "دریافت نقدی"
                lblucFDate1.Text = "تاریخ دریافت"
                lblucfGN_Person.Text = "پرداخت کننده"
                lblucfTR_Coffer.Text = "محل دریافت (صندوق)"
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.Cash_Receipt

            Case Enums.TR_Fix_CashType.Cash_Payment  'پرداخت نقدی
                PageText = "پرداخت نقدی"
                lblucFDate1.Text = "تاریخ پرداخت"
                lblucfGN_Person.Text = "دریافت کننده"
                lblucfTR_Coffer.Text = "محل پرداخت (صندوق)"
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.Cash_Payment

        End Select

        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfTR_Coffer()
        lblTR_RecPayH_Desc.Text = ""
        ' Shows which notice this slip belongs to. TR_Fix_RecPayType_ID 1 is labelled as a receipt
        ' and 2 as a payment, and any other value leaves the label empty.
        If TR_RecPayH_Mode = True Then
            With New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim dt As DataTable = .Select_By_RowID(TR_RecPayH_ID_)
                Dim TR_RecPayH_DocNo As String = ""
                Dim TR_Fix_RecPayType_ID_ As Integer = -1
                Dim TR_Coffer_ID_From_ As Long = -1
                Dim TR_Fix_RecPayHType_ID_ As Integer = -1
                Dim GN_Person_ID_To_ As Long = -1

                If dt.Rows.Count > 0 Then
                    TR_RecPayH_DocNo = GetStringValue(dt.Rows(0)("DocNo"), "")
                    TR_Fix_RecPayType_ID_ = CType(GetNumericValue(dt.Rows(0)("TR_Fix_RecPayType_ID"), -1), Integer)
                    TR_Coffer_ID_From_ = CType(GetNumericValue(dt.Rows(0)("TR_Coffer_ID_From"), -1), Long)
                    TR_Fix_RecPayHType_ID_ = CType(GetNumericValue(dt.Rows(0)("TR_Fix_RecPayHType_ID"), -1), Integer)
                    GN_Person_ID_To_ = CType(GetNumericValue(dt.Rows(0)("GN_Person_ID_To"), -1), Long)
                End If

                Select Case TR_Fix_RecPayType_ID_
                    Case 1  'دریافت
                        lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & TR_RecPayH_DocNo
                    Case 2  'پرداخت
                        lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & TR_RecPayH_DocNo
                End Select

                ' For both header types the coffer and person are copied from the header and their
                ' pickers disabled. Validating_ still rechecks them against the database.
                Select Case TR_Fix_RecPayHType_ID_
                    Case Enums.TR_Fix_RecPayHType.Pardakht, Enums.TR_Fix_RecPayHType.Daryaft
                        ucfTR_Coffer.ID = TR_Coffer_ID_From_
                        ucfTR_Coffer.Enabled = False
                        ucfGN_Person.ID = GN_Person_ID_To_
                        ucfGN_Person.Enabled = False
                End Select

            End With
        End If

        ' Each path that hides the accounting control also subtracts its height once, so the form
        ' closes up around it.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                Me.Text = "افزودن " & PageText
                ' Add mode starts with today's Farsi date and the next free slip number for this
                ' cash type.
                Me.ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
                AC_ucAutoDoc1.Visible = False : Me.Height -= AC_ucAutoDoc1.Height
                Show_New_DocNo()
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & PageText
                ' Edit mode offers only save-and-close.
                Me.btnSaveAndNew.Enabled = False
                SHOW_INFO_()

                ' With automatic documents off, the existing document is shown for editing.
                ' Accounts, floats, expense centers and projects can be changed, but description
                ' and amounts are locked because ucTot_TextChenged and Change_RowDesc_Articles
                ' drive them. If no document exists (AC_DocH_ID -1), the grid is hidden.
                Dim IsAutoDoc_ As Boolean = (New ERP_DatabaseLayer.General.GN_AppSetting).Get_IsAC_AutoDoc_TR()
                If IsAutoDoc_ = False Then
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                    AC_ucAutoDoc1.AutoDocID = RowID_

                    AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = True
                    AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = True
                    AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = True
                    AC_ucAutoDoc1.AllowEditAC_Project_ID = True

                    AC_ucAutoDoc1.AllowEditRowDesc = False
                    AC_ucAutoDoc1.AllowEditBedTot = False
                    AC_ucAutoDoc1.AllowEditBesTot = False

                    AC_ucAutoDoc1.AllowEditInGrid = True
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False : Me.Height -= AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False : Me.Height -= AC_ucAutoDoc1.Height
                End If
            ' View mode disables both save buttons and the pickers' buttons, and turns the text
            ' boxes read-only with the Info background.
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & PageText
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False

                ucfTR_Coffer.ButtonEnabled = False
                ucfGN_Person.ButtonEnabled = False
                ucFDate.ButtonEnabled = False

                txtBabat.ReadOnly = True
                ucTot.txtMoneyTabStop = False
                ucTot.txtMoneyBackColor = SystemColors.Info
                ucTot.txtMoneyReadOnly = True
                ucTot.TabStop = False


                txtBabat.BackColor = SystemColors.Info
                txtBabat.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info

                SHOW_INFO_()

                ' With automatic documents off, the stored document is shown without the
                ' default-accounts button, and hidden when none exists.
                If (New ERP_DatabaseLayer.General.GN_AppSetting).Get_IsAC_AutoDoc_TR() = False Then
                    AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False

                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False : Me.Height -= AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False : Me.Height -= AC_ucAutoDoc1.Height
                End If
        End Select

        ' Captured after any shrinking, so the user cannot resize the form smaller than its final
        ' layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
        ' One workflow step produces one record, so save-and-new is turned off.
        If WorkflowMode = True Then Set_WorkflowMode()
    End Sub

    ''' <summary>
    ''' Builds the person lookup's WHERE clause. It always limits to the current company; Add allows
    ''' only active persons. Edit also allows the slip's stored person, so an inactivated person
    ''' still displays: a stored person 42 adds "OR (RowID = 42)". View gets the company filter
    ''' only.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString

            Dim strWhereClause As String
            strWhereClause = ""
            strWhereClause += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    strWhereClause += "AND (IsActive=1)" & vbCrLf
                Case Enums.FrmNewEditModes.Edit
                    Dim GN_Person_ID_ As Long = -1
                    With New ERP_DatabaseLayer.Treasury.TR_Cash
                        Dim dt As DataTable = .Select_By_RowID(RowID_)
                        If dt.Rows.Count > 0 Then GN_Person_ID_ = CType(GetNumericValue(dt.Rows(0)("GN_Person_ID"), -1), Long)
                    End With
                    ' If the slip row is missing, the extra condition becomes RowID = -1.
                    strWhereClause += "AND ((IsActive=1) OR (RowID = " & GN_Person_ID_ & "))" & vbCrLf
            End Select

            .WhereClause = strWhereClause

        End With
    End Sub

    ''' <summary>
    ''' Same filtering rules as the person lookup, applied to coffers: the current company, active
    ''' only in Add, and in Edit the stored coffer as well.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_Coffer()
        With ucfTR_Coffer
            .ConnectionString = PublicVariables.CnString

            Dim strWhereClause As String
            strWhereClause = ""
            strWhereClause += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    strWhereClause += "AND (IsActive=1)" & vbCrLf
                Case Enums.FrmNewEditModes.Edit
                    Dim TR_Coffer_ID As Long = -1
                    With New ERP_DatabaseLayer.Treasury.TR_Cash
                        Dim dt As DataTable = .Select_By_RowID(RowID_)
                        If dt.Rows.Count > 0 Then TR_Coffer_ID = CType(GetNumericValue(dt.Rows(0)("TR_Coffer_ID"), -1), Long)
                    End With

                    strWhereClause += "AND ((IsActive=1) OR (RowID = " & TR_Coffer_ID & "))" & vbCrLf
            End Select

            .WhereClause = strWhereClause

        End With
    End Sub

    ''' <summary>
    ''' Prepares the form for another entry after save-and-new; coffer and date are kept. In notice
    ''' mode the person is kept because it is locked to the header, and focus goes to the amount
    ''' instead.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtBabat.Text = ""
        txtRowDesc.Text = ""
        If FormMode_ = Enums.FrmNewEditModes.Add Then Show_New_DocNo()
        ucTot.Value = 0
        If TR_RecPayH_Mode = False Then ucfGN_Person.ID = -1
        If TR_RecPayH_Mode = False Then
            ucfGN_Person.Focus()
        Else
            ucTot.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites every article row's description to name the cash type and current slip number. An
    ''' unknown cash type writes an empty description, and any exception is swallowed.
    ''' </summary>
    Private Sub Change_RowDesc_Articles()
        Try
            If AC_ucAutoDoc1.Visible = True And FormMode_ = Enums.FrmNewEditModes.Edit Then
                Dim RowDesc_ As String = ""
                Select Case TR_Fix_CashType_ID_
                    Case Enums.TR_Fix_CashType.Cash_Receipt
                        RowDesc_ = "دریافت نقدی به شماره برگه " & txtDocNo.Text
                    Case Enums.TR_Fix_CashType.Cash_Payment
                        RowDesc_ = "پرداخت نقدی به شماره برگه " & txtDocNo.Text
                End Select
                For I = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                    AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("RowDesc").Value = RowDesc_
                    AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the next slip number for the current cash type. On failure the text box keeps its
    ''' previous value without a message.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim objClass As New ERP_DatabaseLayer.Treasury.TR_Cash
            txtDocNo.Text = objClass.Get_New_DocNo(TR_Fix_CashType_ID_).ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills system-preferred accounts into the two article rows. For a receipt, row 1 gets the
    ''' coffer's account and row 2 the person's account plus the person's floating account. For a
    ''' payment, row 1 gets the person's payment account plus the floating account and row 2 the
    ''' coffer's account.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        Dim Res As Boolean = False
        Try
            PublicVariables.Err_.ClearErr()

            Dim GN_Person_ID_ As Long = ucfGN_Person.ReturnId
            Dim TR_Coffer_ID_ As Long = ucfTR_Coffer.ReturnId
            Dim AC_AccountFloat_ID_ As Long = -1

            With New ERP_DatabaseLayer.General.GN_Person
                ' If no person is picked or the row is missing, the floating account passed on
                ' stays -1.
                Dim dt As DataTable = .Select_By_RowID(GN_Person_ID_)
                If dt.Rows.Count > 0 Then
                    AC_AccountFloat_ID_ = CType(GetNumericValue(dt.Rows(0)("AC_AccountFloat_ID"), -1), Long)
                End If
            End With

            With New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts
                Select Case TR_Fix_CashType_ID_
                    Case Enums.TR_Fix_CashType.Cash_Receipt  'دریافت نقدی

                        Dim AC_AccountTree_ID_1 As Long = .Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree_ForOtherParts.Coffer, TR_Coffer_ID_)
                        Dim AC_AccountTree_ID_2 As Long = .Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree_ForOtherParts.Person, GN_Person_ID_)
                        AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_1)
                        AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_2)
                        AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_)

                    Case Enums.TR_Fix_CashType.Cash_Payment 'پرداخت نقدی
                        Dim AC_AccountTree_ID_1 As Long = .Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree_ForOtherParts.Coffer, TR_Coffer_ID_)
                        Dim AC_AccountTree_ID_2 As Long = .Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree_ForOtherParts.Person_Payment, GN_Person_ID_)
                        AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_2)
                        AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_)
                        AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_1)

                End Select

                ' Set only when all lookups and updates ran without an exception; otherwise the
                ' exception text is shown through MsgErr.
                Res = True
            End With

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Res = False Then PublicVariables.Err_.MsgErr()
    End Sub
    
#Region "Workflow Functions"

    ''' <summary>
    ''' Called at the end of FormLoadEvents, after the mode-specific layout, so it overrides the Add
    ''' mode button state.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            btnSaveAndNew.Enabled = False
        End If
    End Sub

#End Region

#Region "Form Settings"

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

#End Region

#Region "Form Access"

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
