' A form that adds, edits or shows a paid cheque, stored as a TR_ChequePayH header row plus its
' first TR_ChequePayD detail row. It can optionally link to a receipt or payment header, a
' workflow step and an accounting document. The caller sets the public fields before showing the
' form, because Load reads them all: FormMode_ and RowID_ pick the branch and build every lookup
' filter. Picking a bank account cascades to the cheque book picker and then to the page combo.
' Both save buttons run SaveData, which runs Validating_ and then INSERT_ or UPDATE_, each inside
' one SqlTransaction. On success SaveData closes or clears the form and refreshes whichever caller
' or cartable is still visible.
Imports System.Data.SqlClient
Public Class TR_FrmNewChequePayH
    ''' <summary>
    ''' FormLoadEvents, the Set_ucf_Properties_ filters, Validating_ and SaveData all read this
    ''' value. Set it before the form loads, because changing it afterwards does not reconfigure the
    ''' controls already set up for the old mode.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Add 'حالت نمایش فرم اضافه کردن/ویرایش اطلاعات/مشاهده اطلاعات
    ''' <summary>
    ''' In Add mode it stays -1, so every existing payment header keeps its page out of the "NOT IN"
    ''' page filters and out of the uniqueness check. In Edit mode this row is excluded, so the
    ''' record's own cheque page stays selectable.
    ''' </summary>
    Public RowID_ As Int64 = -1 'شماره سطر رکوردی که میخواهیم ویرایش شود
    ''' <summary>
    ''' After a successful save, SaveData refreshes this form only if it is a TR_FrmSelectChequePayH
    ''' or a TR_FrmNewRecPayH and is still visible. Any other form type is left alone.
    ''' </summary>
    Public CalledForm_ As Form = Nothing 'فرمی که این فرم از طریق آن فراخوانی شده است
    ''' <summary>
    ''' INSERT_ passes this to the detail insert even when TR_RecPayH_Mode is False, in which case
    ''' the detail gets -1. The receipt/payment lookups, the validation match and the auto-document
    ''' call use it only when TR_RecPayH_Mode is True.
    ''' </summary>
    Public TR_RecPayH_ID_ As Int64 = -1 'در صورتی که این برگه چک از طریق اعلامیه پرداخت یا برگه دریافت ثبت شود شماره سطر اعلامیه پرداخت در اینجا ست می شود
    ''' <summary>
    ''' When True, loading shows the linked document's number and may lock the coffer and person.
    ''' Validation then checks both against the header, INSERT_ adds a TR_RecPayD link row, and
    ''' auto-accounting builds the document for the whole header instead of this cheque. CLEAR_DATA_
    ''' also keeps the person.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False 'وضعیت ثبت اعلامیه پرداخت از طریق ورود اطلاعات یا گزینش
    ''' <summary>
    ''' When True, INSERT_ writes the new header id into the workflow step and UPDATE_ sets the step
    ''' result. SaveData refreshes WF_FrmCartable, and Save and New is disabled.
    ''' </summary>
    Public WorkflowMode As Boolean = False ''در وضعیت ثبت از طریق گردشگر کار قرار دارد
    ''' <summary>
    ''' Must be assigned whenever WorkflowMode is True. Its WF_ProcessStep_ID and
    ''' WF_Fix_FunctionType_ID are dereferenced without a null check in INSERT_, UPDATE_ and
    ''' SaveData.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams

#Region " Events "
    ''' <summary>
    ''' Closing raises FormClosing, so SaveSettings runs on this path too.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Passes False so a successful save clears the entry fields and keeps the form open for the
    ''' next cheque.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    ''' <summary>
    ''' Passes True so a successful save closes the form before the caller is refreshed.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    ''' <summary>
    ''' Runs on every close, including the Me.Close() inside SaveData.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' The shortcuts go through PerformClick, which raises Click only when the button is enabled.
    ''' F2 therefore does nothing in Edit, View or workflow mode, where Save and New is disabled,
    ''' and F3 does nothing in View.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape 'Esc
                btnExit.PerformClick()
            Case Keys.F2 'Save And New
                btnSaveAndNew.PerformClick()
            Case Keys.F3 'Save And Close
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Makes Enter behave like Tab in the two text boxes and the cheque page combo, so the user can
    ''' walk the form from the keyboard.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBabat.KeyDown, txtRowDesc.KeyDown, cboTR_ChequeBookPage_ID.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Return
                ' Handled and SuppressKeyPress stop the Enter key from reaching the control
                ' itself, so no beep and no newline. Only the synthesized Tab moves focus forward.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Copies the payment date into the due date only in Add mode. In Edit the user must align the
    ''' two dates by hand, and Validating_ rejects a today's cheque whose dates differ.
    ''' </summary>
    Private Sub chkIsTodayCheque_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsTodayCheque.CheckedChanged
        If chkIsTodayCheque.Checked = True And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Add Then
            ucFDate2.Value = ucFDate1.Value
        End If
    End Sub
    ''' <summary>
    ''' A new bank account invalidates the chosen cheque book and its pages, so both are cleared
    ''' first. The cheque book filter is then rebuilt from the new account's ReturnId, and the
    ''' accounting rows get a new description that includes the account.
    ''' </summary>
    Private Sub ucfTR_BankAccount_selectedID_Changed() Handles ucfTR_BankAccount.selectedID_Changed
        ucfTR_ChequeBook.ID = -1
        cboTR_ChequeBookPage_ID.DataSource = Nothing
        Set_ucf_Properties_ucfTR_ChequeBook()
        Change_RowDesc_Articles()
    End Sub
    ''' <summary>
    ''' Reloads the page combo with the unused pages of the newly selected cheque book. The combo is
    ''' emptied first so a stale page cannot stay selected if the reload fails.
    ''' </summary>
    Private Sub ucfTR_ChequeBook_selectedID_Changed() Handles ucfTR_ChequeBook.selectedID_Changed
        cboTR_ChequeBookPage_ID.DataSource = Nothing
        Fill_Combo_cboTR_ChequeBookPage_ID()
    End Sub
    ''' <summary>
    ''' Keeps the amounts of the existing accounting rows in step with the cheque total while
    ''' editing. Rows whose AutoDoc_Recognition is 1 get BedTot equal to the total and BesTot 0.
    ''' Rows whose value is 2 get the reverse. For example, a total of 5,000,000 gives row type 1
    ''' BedTot 5,000,000 and BesTot 0, and row type 2 BedTot 0 and BesTot 5,000,000. Rows with any
    ''' other value, or a null that GetNumericValue turns into -1, are not touched.
    ''' </summary>
    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged
        Try
            ' In Add mode the accounting panel is hidden, so nothing happens. In Edit mode the
            ' panel is visible only when a document already exists and auto-accounting is off (see
            ' FormLoadEvents).
            If AC_ucAutoDoc1.Visible = True And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                Dim I As Integer
                For I = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    If WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = 1 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BedTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BesTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                    End If
                    If WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = 2 Then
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
    ''' The row description includes the page serial taken from the combo's Text, so each page
    ''' change rewrites the accounting row descriptions.
    ''' </summary>
    Private Sub cboTR_ChequeBookPage_ID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_ChequeBookPage_ID.SelectedIndexChanged
        Change_RowDesc_Articles()
    End Sub
    ''' <summary>
    ''' Switches the guaranty pickers and the today's-cheque box by cheque type in Add and Edit. In
    ''' View the controls stay as View mode locked them. A cheque type that is neither Pecuniary nor
    ''' GuarrantyCheque leaves the controls unchanged but still refreshes the row descriptions.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedValueChanged
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Or FormMode_ = ERP_Common.Enums.FrmNewEditModes.Add Then
            Select Case cboTR_Fix_ChequeType.SelectedValue
                Case ERP_Common.Enums.TR_Fix_ChequeType.Pecuniary  'نقدی
                    ucfTR_GuarantyType.ButtonEnabled = False
                    ucfTR_GuarantyTypeObverse.ButtonEnabled = False
                    lblucfTR_GuarantyType.Enabled = False
                    lblucfTR_GuarantyTypeObverse.Enabled = False
                    chkIsTodayCheque.Enabled = True
                    ' Clearing both guaranty ids means a cash cheque never carries guaranty types
                    ' into INSERT_ or UPDATE_. SHOW_INFO_ sets the cheque type before the guaranty
                    ' ids, so a loaded guaranty cheque keeps its stored ids.
                    ucfTR_GuarantyType.ID = -1
                    ucfTR_GuarantyTypeObverse.ID = -1
                Case ERP_Common.Enums.TR_Fix_ChequeType.GuarrantyCheque  'تضمینی
                    ucfTR_GuarantyType.ButtonEnabled = True
                    ucfTR_GuarantyTypeObverse.ButtonEnabled = True
                    lblucfTR_GuarantyType.Enabled = True
                    lblucfTR_GuarantyTypeObverse.Enabled = True
                    ' A guaranty cheque cannot be a today's cheque. Unchecking here means INSERT_
                    ' and UPDATE_ then choose the Cheque_Pay action instead of Cheque_Day_Pay.
                    chkIsTodayCheque.Enabled = False
                    chkIsTodayCheque.Checked = False
            End Select
            Change_RowDesc_Articles()
        End If
    End Sub
    ''' <summary>
    ''' The accounting control raises this event when the user asks for the accounts to be filled
    ''' from the chosen bank, coffer, person and guaranty types.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        PreferAccountTreesBySystem()
    End Sub
#End Region
#Region " Methods "
    ''' <summary>
    ''' Checks the permission, then validates, then writes in one transaction. If the write fails,
    ''' MsgErr shows the error and the method stops without closing, clearing or refreshing anyone.
    ''' The caller refresh runs after Me.Close() or CLEAR_DATA_, using the form's fields, which are
    ''' still readable after closing.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        'Check Permissions
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Add Then
            ' Only Add mode checks this permission id here. Edit relies on the CanEdit check
            ' inside Validating_, and View never reaches a save because both save buttons are
            ' disabled.
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(11008, True) Then
                Exit Sub
            End If
        End If
        'Validation Check
        If Not Validating_() Then
            Exit Sub
        End If
        ' Clears the shared error holder first, so MsgErr reports only what INSERT_ or UPDATE_ put
        ' into ErrDesc during this save.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Add
                If Not INSERT_() Then
                    ERP_Common.PublicVariables.Err_.MsgErr()
                    GoTo ExitProcedure
                End If
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then
                    ERP_Common.PublicVariables.Err_.MsgErr()
                    GoTo ExitProcedure
                End If
        End Select
        If (IsCloseAfterSave_ = True) Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        'اگر این فرم توسط فرم دیگری فراخوانی شده است به فرم فراخوانی کننده اطلاع داده می شود که نیاز به به روز آوری دارد
        If Not IsNothing(CalledForm_) Then
            ' Reloads the selection grid and, in Edit, moves the cursor back to the edited header
            ' by its RowID. In Add mode RowID_ is still -1, so no row is sought.
            If TypeOf CalledForm_ Is TR_FrmSelectChequePayH Then
                Dim CalledForm As TR_FrmSelectChequePayH = CalledForm_
                If CalledForm.Visible Then
                    CalledForm.Fill_Grid()
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        CalledForm.GridEX1.Find(CalledForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
            ' The receipt/payment form's grid is keyed by detail rows, so the edited cheque is
            ' found by RecordRowID. That is the smallest TR_ChequePayD id under this header, which
            ' is the row INSERT_ created and UPDATE_ changes. The lookup also runs in Add mode but
            ' its result is used only in Edit.
            If TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
                Dim CalledForm As TR_FrmNewRecPayH = CalledForm_
                If CalledForm.Visible Then
                    CalledForm.Fill_Grid()
                    Dim RecordRowID As Int64
                    Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
                    RecordRowID = TR_ChequePayD_.Get_Min_RowID(RowID_)
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        CalledForm.GridEX1.Find(CalledForm.GridEX1.CurrentTable.Columns("RecordRowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RecordRowID, -1, 1)
                    End If
                End If
            End If
        End If
        'اگر فرم در وضعیت گردشگر کار با شد به فرم گردشگر کار اطلاع داده میشود
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
ExitProcedure:
    End Sub
    ''' <summary>
    ''' Returns False at the first failed rule, after showing a message and, where a control is at
    ''' fault, moving focus to it. Rules run in order: text clean-up, mode permission, required
    ''' fields, dates, amount, page uniqueness and void state, Edit locks, accounting-document
    ''' state, the receipt/payment header match, and the Edit lock for cheques created from a
    ''' receipt or payment.
    ''' </summary>
    Private Function Validating_() As Boolean
        '-----------------------------------------اعتبار سنجی اطلاعات------------------------------------------------
        Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
        Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        Dim TR_ChequeBookPage_ As ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
        Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
        Dim dt As DataTable
        Dim IsAC_AutoDoc_TR As Boolean
        ' Read once here and reused by the two accounting checks below. INSERT_ and UPDATE_ read
        ' the setting again inside the save.
        IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
        ' Both text fields are trimmed, stripped of extra blanks and passed through GetFarsi in
        ' place, before any rule can fail. The controls therefore show exactly what will be saved,
        ' even when validation stops.
        txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBabat.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtBabat.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)
        'Check Permissions
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Add
                If Not General.GN_Validation.CanInsert(True) Then
                    Return False
                End If
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If Not General.GN_Validation.CanEdit(True) Then
                    Return False
                End If
        End Select
        ' The two guaranty pickers are required only for a guaranty cheque. For a cash cheque the
        ' type handler has already cleared them to -1.
        If cboTR_Fix_ChequeType.SelectedValue = ERP_Common.Enums.TR_Fix_ChequeType.GuarrantyCheque Then
            If ucfTR_GuarantyType.ReturnId = -1 Then
                WelmeviaLibrary.Msg.Err("نوع تضمین را انتخاب کنید", "خطا")
                ucfTR_GuarantyType.Focus()
                Return False
            End If
            If ucfTR_GuarantyTypeObverse.ReturnId = -1 Then
                WelmeviaLibrary.Msg.Err("نوع طرف تضمین را انتخاب کنید", "خطا")
                ucfTR_GuarantyTypeObverse.Focus()
                Return False
            End If
        End If
        ' The required pickers are checked in on-screen order, so focus goes to the first empty
        ' one. The combo is tested by SelectedIndex, which is -1 when no page is selected or when
        ' the page list is empty.
        If ucfTR_Coffer.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("صندوق را انتخاب کنید", "خطا")
            ucfTR_Coffer.Focus()
            Return False
        End If
        If ucfTR_BankAccount.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccount.Focus()
            Return False
        End If
        If ucfTR_ChequeBook.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("دسته چک را انتخاب کنید", "خطا")
            ucfTR_ChequeBook.Focus()
            Return False
        End If
        If cboTR_ChequeBookPage_ID.SelectedIndex = -1 Then
            WelmeviaLibrary.Msg.Err("شماره چک را انتخاب کنید", "خطا")
            cboTR_ChequeBookPage_ID.Focus()
            Return False
        End If
        If ucfGN_Person.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("دریافت کننده را انتخاب کنید", "خطا")
            ucfGN_Person.Focus()
            Return False
        End If
        ' Test_Date returns an empty string for a valid date and the error text otherwise, which
        ' becomes the message. The payment date is checked for every cheque type, but the due date
        ' only for cash cheques.
        If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate1.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate1.Value), "خطا")
            ucFDate1.Focus()
            Return False
        End If
        If cboTR_Fix_ChequeType.SelectedValue = ERP_Common.Enums.TR_Fix_ChequeType.Pecuniary Then
            If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate2.Value) <> "" Then
                WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate2.Value), "خطا")
                ucFDate2.Focus()
                Return False
            End If
        End If
        ' A today's cheque must have identical payment and due dates. The values are compared as
        ' strings.
        If chkIsTodayCheque.Checked = True Then
            If ucFDate1.Value <> ucFDate2.Value Then
                WelmeviaLibrary.Msg.Err("در چک روز تاریخ پرداخت و سررسید باید یکی باشند", "خطا")
                ucFDate2.Focus()
                Return False
            End If
        End If
        ' Zero and negative totals are rejected.
        If ucTot.Value <= 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ چک صحیح نمی باشد", "خطا")
            ucTot.Focus()
            Return False
        End If
        ' RowID_ is passed so that in Edit the record's own use of the page does not count as a
        ' duplicate.
        If Not TR_ChequePayH_.IsUnique_TR_ChequeBookPage_ID(cboTR_ChequeBookPage_ID.SelectedValue, RowID_) Then
            WelmeviaLibrary.Msg.Err("شماره چک انتخاب شده تکراری می باشد", "خطا")
            cboTR_ChequeBookPage_ID.Focus()
            Return False
        End If
        ' The page row is read again so a page voided after the combo was filled is still caught.
        ' If the row is missing the flag stays False. A null IsVoid becomes -1 through
        ' GetNumericValue, and -1 converts to True, so that page is treated as void.
        Dim Is_TR_ChequeBookPage_IsVoid As Boolean = False
        TR_ChequeBookPage_ = New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
        dt = TR_ChequeBookPage_.Select_By_RowID(cboTR_ChequeBookPage_ID.SelectedValue)
        If dt.Rows.Count > 0 Then
            Is_TR_ChequeBookPage_IsVoid = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("IsVoid"), -1)
        End If
        TR_ChequeBookPage_ = Nothing
        dt = Nothing
        If Is_TR_ChequeBookPage_IsVoid Then
            WelmeviaLibrary.Msg.Err("شماره چک انتخاب شده ابطال شده است", "خطا")
            cboTR_ChequeBookPage_ID.Focus()
            Return False
        End If
        ' The first detail row is the payment itself. Any further TR_ChequePayD row under this
        ' header means another operation was recorded on the cheque, so editing is refused.
        If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
            If TR_ChequePayD_.Get_Count_RowID(RowID_) > 1 Then
                WelmeviaLibrary.Msg.Err("بر روی این چک عملیات صورت پذیرفته است، امکان ویرایش وجود ندارد", "خطا")
                Return False
            End If
        End If
        '----------------------------------------------اعتبار سنجی سند حسابداری--------------------------------
        If AC_ucAutoDoc1.Visible = True And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit And IsAC_AutoDoc_TR = False Then
            If Not AC_ucAutoDoc1.IsValid_DocData Then
                Return False
            End If
        End If
        ' The panel is hidden in Edit only when no document existed at load time. If one now
        ' exists for the first detail row, it was issued while the form was open, so the save is
        ' refused and the user must reopen the cheque to see it.
        If AC_ucAutoDoc1.Visible = False And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit And IsAC_AutoDoc_TR = False Then
            Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ID As Int64 = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Chequepay, TR_ChequePayD_.Get_Min_RowID(RowID_))
            If AC_DocH_ID <> -1 Then
                WelmeviaLibrary.Msg.Err("در حین ویرایش برای چک انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" + ControlChars.NewLine + "جهت ویرایش این چک مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If
        End If

        ' When the cheque belongs to a payment notice, its coffer and recipient must equal the
        ' notice header's TR_Coffer_ID_From and GN_Person_ID_To. Other header types, or a missing
        ' header (type -1), skip the check. FormLoadEvents already locks both pickers to these
        ' values, and this recheck still applies if they change.
        If TR_RecPayH_Mode Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dtx As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            Dim TR_Coffer_ID_From As Int64 = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim GN_Person_ID_To As Int64 = -1
            If dtx.Rows.Count > 0 Then
                TR_Coffer_ID_From = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtx.Rows(0)("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtx.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                GN_Person_ID_To = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtx.Rows(0)("GN_Person_ID_To"), -1)
            End If
            Select Case TR_Fix_RecPayHType_ID
                Case ERP_Common.Enums.TR_Fix_RecPayHType.PayNotice 'اعلامیه پرداخت
                    If ucfTR_Coffer.ReturnId <> TR_Coffer_ID_From Then
                        WelmeviaLibrary.Msg.Err("صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" + ControlChars.NewLine + "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
                    If ucfGN_Person.ReturnId <> GN_Person_ID_To Then
                        WelmeviaLibrary.Msg.Err("دریافت کننده انتخاب شده با دریافت کننده مربوط به اعلامیه پرداخت متفاوت می باشد" + ControlChars.NewLine + "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
            End Select
        End If
        '--------------------------------------جلوگیری از ویرایش چک ثبت شده از طریق برگه دریافت/پرداخت------------------------------------------
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit And TR_RecPayH_Mode = False Then
            Dim TR_RecPayH_ID As Int64 = TR_ChequePayH_.Get_TR_RecPayH(RowID_)
            If TR_RecPayH_ID <> -1 Then
                WelmeviaLibrary.Msg.Err("این چک از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" + ControlChars.NewLine + "امکان ویرایش از این قسمت وجود ندارد", "خطا")
                Return False
            End If
        End If
        Return True
    End Function
    Private Function INSERT_() As Boolean
        Dim Result As Boolean = False
        Dim CN As SqlConnection = New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlTransaction_1 As SqlTransaction

        Try
            CN.Open()
            SqlTransaction_1 = CN.BeginTransaction()
            ' A fresh identifier is stored with the header so its generated RowID can be read back
            ' by that identifier right after the insert.
            Dim UniqueIdentifier_H As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            'درج اطلاعات چک پرداختی
            Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(SqlTransaction_1, CN)
            ' The action is Cheque_Day_Pay for a today's cheque and Cheque_Pay otherwise. UPDATE_
            ' uses the same rule, so both tables always get the same action.
            Dim TR_Fix_ChequePayAction_ID As ERP_Common.Enums.TR_Fix_ChequePayAction = ERP_Common.Enums.TR_Fix_ChequePayAction.Cheque_Pay
            If chkIsTodayCheque.Checked = True Then
                TR_Fix_ChequePayAction_ID = ERP_Common.Enums.TR_Fix_ChequePayAction.Cheque_Day_Pay
            End If
            If TR_ChequePayH_.Insert_(cboTR_Fix_ChequeType.SelectedValue, ucfTR_GuarantyType.ReturnId, ucfTR_GuarantyTypeObverse.ReturnId, cboTR_ChequeBookPage_ID.SelectedValue, TR_Fix_ChequePayAction_ID, ucfTR_Coffer.ReturnId, ucfGN_Person.ReturnId, txtRowDesc.Text, ucTot.Value, ucFDate1.Value, ucFDate2.Value, txtBabat.Text, chkIsTodayCheque.Checked, UniqueIdentifier_H) = False Then GoTo ExitProcedure
            Dim TR_ChequePayH_ID As Int64 = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePayH", UniqueIdentifier_H)
            '-----------------------درج اطلاعات  پرداخت چک-------------------------------------------
            Dim TR_ChequePayD_ID As Int64
            ' The detail row gets its own identifier for the same read-back of its RowID.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            ' A fixed description chosen by the action is stored on the detail row.
            Dim TxtDesc As String = ""
            Select Case TR_Fix_ChequePayAction_ID
                Case ERP_Common.Enums.TR_Fix_ChequePayAction.Cheque_Pay  'پرداخت چک
                    TxtDesc = "پرداخت چک"
                Case ERP_Common.Enums.TR_Fix_ChequePayAction.Cheque_Day_Pay 'پرداخت چک روز
                    TxtDesc = "پرداخت چک روز"
            End Select
            Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(SqlTransaction_1, CN)
            ' TR_RecPayH_ID_ goes in as is, so outside receipt/payment mode the detail carries -1.
            If TR_ChequePayD_.Insert_(cboTR_Fix_ChequeType.SelectedValue, ucfTR_GuarantyType.ReturnId, ucfTR_GuarantyTypeObverse.ReturnId, TR_ChequePayH_ID, TR_Fix_ChequePayAction_ID, ucfGN_Person.ReturnId, ucFDate1.Value, ucFDate2.Value, ucTot.Value, TxtDesc, TR_RecPayH_ID_, UniqueIdentifier_) = False Then GoTo ExitProcedure
            TR_ChequePayD_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePayD", UniqueIdentifier_)
            'درج اطلاعات نوع ایجاد رکورد در برگه چک پرداختی
            If TR_RecPayH_Mode Then
                Dim TR_RecPayD_ As New ERP_DatabaseLayer.Treasury.TR_RecPayD(SqlTransaction_1, CN)
                Dim UniqueIdentifier_1 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
                If TR_RecPayD_.Insert_(ERP_Common.Enums.TR_Fix_RecPayDType.CreateByTR_ChequePayD, TR_RecPayH_ID_, TR_ChequePayD_ID, "", UniqueIdentifier_1) = False Then GoTo ExitProcedure
            End If
            ' A workflow step can point to only one record. If the step row already has a
            ' RecordRowID, the insert is abandoned with a message telling the user to edit through
            ' the cartable. Otherwise the step gets the new header id and the result
            ' WaitForComplete.
            If WorkflowMode Then
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(SqlTransaction_1, CN)
                Dim dt As DataTable = WF_ProcessStep_.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dt.Rows.Count > 0 Then
                    Dim RecordRowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("RecordRowID"), -1)
                    If RecordRowID <> -1 Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" + ControlChars.NewLine + "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Result = False
                        GoTo ExitProcedure
                    End If
                End If
                If Not WF_ProcessStep_.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, TR_ChequePayH_ID) Then
                    Result = False
                    GoTo ExitProcedure
                End If
                If Not WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, ERP_Common.Enums.WF_Fix_ProcessStepResult.WaitForComplete) Then
                    Result = False
                    GoTo ExitProcedure
                End If
            End If
            'چک کردن عملیات حسابداری اتوماتیک
            Dim IsAC_AutoDoc_TR As Boolean
            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
            If IsAC_AutoDoc_TR Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(SqlTransaction_1, CN)
                If Me.TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim TR_RecPayH_FDate As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                    Dim TR_RecPayH_AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                    If AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, TR_RecPayH_FDate, TR_RecPayH_AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury) = False Then GoTo ExitProcedure
                Else
                    If AC_AutoDoc_.Create_AutoDoc(TR_ChequePayD_ID, ucFDate1.Value, ERP_Common.Enums.AC_Fix_AutoDoc.TR_Chequepay, ERP_Common.Enums.GN_Fix_Systems.Treasury) = False Then GoTo ExitProcedure
                End If
            End If
            ' Commit runs only after every step above has succeeded.
            SqlTransaction_1.Commit()
            Result = True
        Catch ex As Exception
            ' The message is kept for SaveData, which shows it through MsgErr when this returns
            ' False.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            GoTo ExitProcedure
        Finally

        End Try
ExitProcedure:
        ' Reached on success, on failure and after an exception. The connection is closed here in
        ' every case.
        If CN.State = ConnectionState.Open Then
            CN.Close()
        End If
        SqlTransaction_1 = Nothing
        CN = Nothing
        Return Result
    End Function
    ''' <summary>
    ''' Updates the header and its first detail row in one transaction. Validating_ has already
    ''' ensured that the first detail row is the only one. It then updates the workflow step result,
    ''' and either regenerates the auto document or saves the user's manual accounting edits. Any
    ''' failure skips Commit, so the closed connection discards the partial changes.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        Dim CN As SqlConnection = New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlTransaction_1 As SqlTransaction
        Try
            CN.Open()
            SqlTransaction_1 = CN.BeginTransaction()
            '--------------------------------------ویرایش اطلاعات ثابت  چک پرداختی------------------------------------------
            Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(SqlTransaction_1, CN)
            Dim TR_Fix_ChequePayAction_ID As ERP_Common.Enums.TR_Fix_ChequePayAction = ERP_Common.Enums.TR_Fix_ChequePayAction.Cheque_Pay
            If chkIsTodayCheque.Checked = True Then
                TR_Fix_ChequePayAction_ID = ERP_Common.Enums.TR_Fix_ChequePayAction.Cheque_Day_Pay
            End If
            If TR_ChequePayH_.Update_(RowID_, cboTR_Fix_ChequeType.SelectedValue, ucfTR_GuarantyType.ReturnId, ucfTR_GuarantyTypeObverse.ReturnId, cboTR_ChequeBookPage_ID.SelectedValue, TR_Fix_ChequePayAction_ID, ucfTR_Coffer.ReturnId, ucfGN_Person.ReturnId, txtRowDesc.Text, ucTot.Value, ucFDate1.Value, ucFDate2.Value, txtBabat.Text, chkIsTodayCheque.Checked) = False Then GoTo ExitProcedure
            '-----------------------ویرایش  اطلاعات  پرداخت چک-------------------------------------------
            Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(SqlTransaction_1, CN)
            Dim TxtDesc As String = ""
            Select Case TR_Fix_ChequePayAction_ID
                Case ERP_Common.Enums.TR_Fix_ChequePayAction.Cheque_Pay  'پرداخت چک
                    TxtDesc = "پرداخت چک"
                Case ERP_Common.Enums.TR_Fix_ChequePayAction.Cheque_Day_Pay 'پرداخت چک روز
                    TxtDesc = "پرداخت چک روز"
            End Select
            ' The detail row changed is the one with the smallest RowID under this header, the
            ' same row INSERT_ created.
            Dim TR_ChequePayD_ID As Int64 = TR_ChequePayD_.Get_Min_RowID(RowID_)
            If TR_ChequePayD_.Update_(TR_ChequePayD_ID, cboTR_Fix_ChequeType.SelectedValue, ucfTR_GuarantyType.ReturnId, ucfTR_GuarantyTypeObverse.ReturnId, TR_Fix_ChequePayAction_ID, ucfGN_Person.ReturnId, TxtDesc, ucFDate1.Value, ucFDate2.Value, ucTot.Value) = False Then GoTo ExitProcedure
            ' The step result depends on why the workflow opened the form: ApplyChanges gives
            ' WaitForComplete, while EditProcess and any other function type give ErrorComplete.
            If WorkflowMode Then
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(SqlTransaction_1, CN)
                Dim WF_Fix_ProcessStepResult_ID As ERP_Common.Enums.WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.ErrorComplete
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.ApplyChanges 'ثبت تغییرات
                        WF_Fix_ProcessStepResult_ID = ERP_Common.Enums.WF_Fix_ProcessStepResult.WaitForComplete
                    Case ERP_Common.Enums.WF_Fix_FunctionType.EditProcess 'ویرایش فرآیند
                        WF_Fix_ProcessStepResult_ID = ERP_Common.Enums.WF_Fix_ProcessStepResult.ErrorComplete
                End Select
                If Not WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_ID) Then
                    Result = False
                    GoTo ExitProcedure
                End If
            End If
            'چک کردن عملیات حسابداری اتوماتیک
            Dim IsAC_AutoDoc_TR As Boolean
            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
            ' With auto-accounting on, the document is rebuilt from the saved data, either for the
            ' receipt/payment header or for the detail row, as in INSERT_.
            If IsAC_AutoDoc_TR Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(SqlTransaction_1, CN)
                If Me.TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim TR_RecPayH_FDate As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                    Dim TR_RecPayH_AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                    If AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, TR_RecPayH_FDate, TR_RecPayH_AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury) = False Then GoTo ExitProcedure
                Else
                    If AC_AutoDoc_.Create_AutoDoc(TR_ChequePayD_ID, ucFDate1.Value, ERP_Common.Enums.AC_Fix_AutoDoc.TR_Chequepay, ERP_Common.Enums.GN_Fix_Systems.Treasury) = False Then GoTo ExitProcedure
                End If
            Else
                ' With auto-accounting off, the account, float, expense center and project choices
                ' made in the grid are written through the same connection and transaction, so
                ' they commit or roll back together with the cheque.
                If AC_ucAutoDoc1.Save_Data(CN, SqlTransaction_1) = False Then GoTo ExitProcedure
            End If
            SqlTransaction_1.Commit()
            Result = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            GoTo ExitProcedure
        Finally

        End Try
ExitProcedure:
        If CN.State = ConnectionState.Open Then
            CN.Close()
        End If
        SqlTransaction_1 = Nothing
        CN = Nothing
        Return Result
    End Function
    ''' <summary>
    ''' Loads the header into the controls, then walks page to cheque book to bank account to fill
    ''' the cascading pickers. Missing rows leave the ids at -1.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
        Dim dt As New DataTable
        Dim TR_ChequeBookPage_ID As Int64 = -1
        dt = TR_ChequePayH_.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            ' The cheque type is set before the guaranty ids, because its change handler clears
            ' them for a cash cheque. Setting them afterwards keeps the stored values.
            cboTR_Fix_ChequeType.SelectedValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Fix_ChequeType_ID"), -1)
            ucfTR_GuarantyType.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_GuarantyType_ID"), -1)
            ucfTR_GuarantyTypeObverse.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("Babat"), "")
            TR_ChequeBookPage_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_ChequeBookPage_ID"), -1)
            ucTot.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("Tot"), 0)
            ucfGN_Person.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("GN_Person_ID"), -1)
            ucfTR_Coffer.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Coffer_ID"), -1)
            ucFDate1.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate1"), "")
            ucFDate2.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate2"), "")
            ' Set after the type, so a guaranty cheque's handler cannot uncheck a value loaded
            ' afterwards.
            chkIsTodayCheque.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsTodayCheque"), False)
        End If
        dt = Nothing
        TR_ChequePayH_ = Nothing
        Dim TR_ChequeBook_ID As Int64 = -1
        Dim TR_ChequeBookPage_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
        dt = TR_ChequeBookPage_.Select_By_RowID(TR_ChequeBookPage_ID)
        If dt.Rows.Count > 0 Then
            TR_ChequeBook_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_ChequeBook_ID"), -1)
        End If
        dt = Nothing
        TR_ChequeBookPage_ = Nothing
        Dim TR_BankAccount_ID As Int64 = -1
        Dim TR_ChequeBook_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBook
        dt = TR_ChequeBook_.Select_By_RowID(TR_ChequeBook_ID)
        If dt.Rows.Count > 0 Then
            TR_BankAccount_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_BankAccount_ID"), -1)
        End If
        dt = Nothing
        TR_ChequeBook_ = Nothing
        ' The bank account is set first, then the cheque book, then the page. This matches the
        ' cascade in which an account change clears the cheque book and the page list, and a
        ' cheque book change refills the pages before the page can be selected.
        ucfTR_BankAccount.ID = TR_BankAccount_ID
        ucfTR_ChequeBook.ID = TR_ChequeBook_ID
        cboTR_ChequeBookPage_ID.SelectedValue = TR_ChequeBookPage_ID
    End Sub
    ''' <summary>
    ''' Reads the public fields set by the caller, builds the lookup filters, and applies the
    ''' receipt/payment header's values. It then configures the controls by mode, loads the record
    ''' for Edit and View, and finally fixes the minimum size and the workflow restrictions.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtBabat.MaxLength = 500
        txtRowDesc.MaxLength = 500
        ' The cheque type combo is filled first, so the type handler has data before SHOW_INFO_
        ' sets a value.
        Fill_Combo()
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfTR_BankAccount()
        Set_ucf_Properties_ucfTR_Coffer()
        Set_ucf_Properties_ucfTR_GuarantyType()
        Set_ucf_Properties_ucfTR_GuarantyTypeObverse()
        lblTR_RecPayH_Desc.Text = ""
        '-----------در صورت ثبت چک از طریق اعلامیه پرداخت ویا برگه دریافت------------
        If TR_RecPayH_Mode Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dt As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            Dim DocNo As String = ""
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Coffer_ID_From As Int64 = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim GN_Person_ID_To As Int64 = -1
            If dt.Rows.Count > 0 Then
                DocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("DocNo"), "")
                TR_Fix_RecPayType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                TR_Coffer_ID_From = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                GN_Person_ID_To = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("GN_Person_ID_To"), -1)
            End If
            Select Case TR_Fix_RecPayType_ID
                Case ERP_Common.Enums.TR_Fix_RecPayType.Recipe '"رسید دریافت"
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " + DocNo
                Case ERP_Common.Enums.TR_Fix_RecPayType.Write '"اعلامیه پرداخت"
                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " + DocNo
            End Select
            Select Case TR_Fix_RecPayHType_ID
                Case ERP_Common.Enums.TR_Fix_RecPayHType.PayNotice 'اعلامیه پرداخت
                    ucfTR_Coffer.ID = TR_Coffer_ID_From
                    ucfTR_Coffer.Enabled = False
                    ucfGN_Person.ID = GN_Person_ID_To
                    ucfGN_Person.Enabled = False
            End Select
        End If

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Add
                Me.Text = "افزودن چک پرداختی"
                ' New cheques default to today's date in the form's date format. The accounting
                ' panel is hidden, and the form is shortened by the panel's height.
                ucFDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
                AC_ucAutoDoc1.Visible = False
                Me.Height = Me.Height - AC_ucAutoDoc1.Height
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش چک پرداختی"
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
                '--------------------بررسی نمایش و مقدار دهی کنترل عملیات حسابداری---------------------------
                Dim IsAC_AutoDoc_TR As Boolean
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                ' With manual accounting, the panel shows the document of the first detail row.
                ' Accounts, float, expense center and project can be edited, but amounts and
                ' descriptions cannot, since the form keeps those in sync itself. If no document
                ' exists (AC_DocH_ID -1), the panel is hidden and the form shortened.
                If IsAC_AutoDoc_TR = False Then
                    Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.TR_Chequepay
                    AC_ucAutoDoc1.AutoDocID = TR_ChequePayD_.Get_Min_RowID(RowID_)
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
                        AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - AC_ucAutoDoc1.Height
                    End If
                Else
                    ' With auto-accounting on, the document is regenerated on save, so the panel
                    ' is never shown for editing.
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If
            Case ERP_Common.Enums.FrmNewEditModes.View
                Me.Text = "مشاهده چک پرداختی"
                ' View mode disables both save buttons and every picker, and makes the combo and
                ' text fields read-only with the info back colour, so nothing can be changed or
                ' saved.
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfTR_BankAccount.ButtonEnabled = False
                ucfTR_ChequeBook.ButtonEnabled = False
                ucfTR_Coffer.ButtonEnabled = False
                ucfGN_Person.ButtonEnabled = False
                cboTR_Fix_ChequeType.Enabled = False
                ucfTR_GuarantyType.ButtonEnabled = False
                ucfTR_GuarantyTypeObverse.ButtonEnabled = False
                ucFDate1.ButtonEnabled = False
                ucFDate2.ButtonEnabled = False
                cboTR_ChequeBookPage_ID.TabStop = False
                cboTR_ChequeBookPage_ID.DropDownStyle = ComboBoxStyle.Simple
                cboTR_ChequeBookPage_ID.BackColor = SystemColors.Info
                cboTR_ChequeBookPage_ID.Enabled = False
                chkIsTodayCheque.Enabled = False
                txtBabat.ReadOnly = True
                ucTot.TabStop = False
                ucTot.txtMoneyTabStop = False
                ucTot.txtMoneyBackColor = SystemColors.Info
                ucTot.txtMoneyReadOnly = True
                txtBabat.BackColor = SystemColors.Info
                txtBabat.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info
                SHOW_INFO_()
                '--------------------نمایش اطلاعات عملیات حسابداری---------------------------------------
                '--------------------بررسی نمایش عملیات حسابداری---------------------------
                Dim IsAC_AutoDoc_TR As Boolean
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                ' Loads the existing document for display only and hides the button that fills
                ' accounts by system rules. The Allow flags are not set here, unlike in Edit.
                If IsAC_AutoDoc_TR = False Then
                    Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.TR_Chequepay
                    AC_ucAutoDoc1.AutoDocID = TR_ChequePayD_.Get_Min_RowID(RowID_)
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - AC_ucAutoDoc1.Height
                    End If
                    AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If
        End Select
        ' Captured after any height reduction, so a form with the accounting panel hidden cannot
        ' be shrunk below its reduced size.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
        If WorkflowMode Then
            Set_WorkflowMode()
        End If
    End Sub
    ''' <summary>
    ''' Limits the person picker to the current company. Add mode lists active persons only. Edit
    ''' mode also keeps the person already on the record, even if that person is now inactive. View
    ''' mode applies the company filter alone.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With ucfGN_Person
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + ControlChars.NewLine
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause + "AND (IsActive=1)" + ControlChars.NewLine
                Case ERP_Common.Enums.FrmNewEditModes.Edit
                    Dim GN_Person_ID As Int64 = -1
                    Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
                    Dim dt As DataTable = TR_ChequePayH_.Select_By_RowID(RowID_)
                    If dt.Rows.Count > 0 Then
                        GN_Person_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("GN_Person_ID"), -1)
                    End If
                    WhereClause = WhereClause + "AND ((IsActive=1) OR (RowID = " & GN_Person_ID & "))" + ControlChars.NewLine
            End Select
            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' In Add and Edit, lists only accounts that have a cheque book of this company with at least
    ''' one non-void page not used by another payment header. RowID_ is excluded from the used-page
    ''' check, so the edited record's own page counts as free. Edit also keeps the record's account
    ''' even if it is inactive. View mode filters by company only.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_BankAccount()
        With ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + ControlChars.NewLine
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause + "AND (IsActive=1)" + ControlChars.NewLine
                    WhereClause = WhereClause + "AND (RowID IN(SELECT CB.TR_BankAccount_ID FROM TR_ChequeBook CB WHERE (CB.GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ")" + ControlChars.NewLine
                    WhereClause = WhereClause + "AND (CB.RowID IN (SELECT CBP.TR_ChequeBook_ID FROM TR_ChequeBookPage CBP WHERE (CBP.GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") AND (CBP.IsVoid = 0)" + ControlChars.NewLine
                    WhereClause = WhereClause + "AND (CBP.RowID NOT IN(SELECT CPH.TR_ChequeBookPage_ID FROM TR_ChequePayH CPH WHERE (CPH.GN_Company_ID=" + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") AND (CPH.RowID <>" & RowID_ & ") ))" + ControlChars.NewLine
                    ' The four closing parentheses end the nested RowID IN, CB.RowID IN and
                    ' CBP.RowID NOT IN subqueries opened above.
                    WhereClause = WhereClause + "))))"

                Case ERP_Common.Enums.FrmNewEditModes.Edit
                    ' Walks header to page to cheque book to find the record's bank account id,
                    ' for the "OR RowID =" clause.
                    Dim TR_ChequeBookPage_ID As Int64 = -1
                    Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
                    Dim dt As DataTable = TR_ChequePayH_.Select_By_RowID(RowID_)
                    If dt.Rows.Count > 0 Then
                        TR_ChequeBookPage_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_ChequeBookPage_ID"), -1)
                    End If
                    TR_ChequePayH_ = Nothing
                    dt = Nothing
                    Dim TR_ChequeBook_ID As Int64 = -1
                    Dim TR_ChequeBookPage_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
                    dt = TR_ChequeBookPage_.Select_By_RowID(TR_ChequeBookPage_ID)
                    If dt.Rows.Count > 0 Then
                        TR_ChequeBook_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_ChequeBook_ID"), -1)
                    End If
                    TR_ChequeBookPage_ = Nothing
                    dt = Nothing
                    Dim TR_BankAccount_ID As Int64 = -1
                    Dim TR_ChequeBook_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBook
                    dt = TR_ChequeBook_.Select_By_RowID(TR_ChequeBook_ID)
                    If dt.Rows.Count > 0 Then
                        TR_BankAccount_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_BankAccount_ID"), -1)
                    End If
                    TR_ChequeBook_ = Nothing
                    dt = Nothing
                    WhereClause = WhereClause + "AND ((IsActive=1) OR (RowID = " + TR_BankAccount_ID.ToString + ")) " + ControlChars.NewLine
                    WhereClause = WhereClause + "AND (RowID IN(SELECT CB.TR_BankAccount_ID FROM TR_ChequeBook CB WHERE (CB.GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ")" + ControlChars.NewLine
                    WhereClause = WhereClause + "AND (CB.RowID IN (SELECT CBP.TR_ChequeBook_ID FROM TR_ChequeBookPage CBP WHERE (CBP.GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") AND (CBP.IsVoid = 0)" + ControlChars.NewLine
                    WhereClause = WhereClause + "AND (CBP.RowID NOT IN(SELECT CPH.TR_ChequeBookPage_ID FROM TR_ChequePayH CPH WHERE (CPH.GN_Company_ID=" + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") AND (CPH.RowID <>" & RowID_ & ") ))" + ControlChars.NewLine
                    WhereClause = WhereClause + "))))"
            End Select
            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Uses the same free-page rule as the bank account filter, restricted to the account selected
    ''' at call time. It must therefore be rebuilt after every account change, as the account
    ''' handler does. With no account selected, the filter compares TR_BankAccount_ID with -1. The
    ''' same filter applies in every mode.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_ChequeBook()
        With ucfTR_ChequeBook
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + ControlChars.NewLine
            WhereClause = WhereClause + "AND (TR_BankAccount_ID = " & ucfTR_BankAccount.ReturnId & ")" + ControlChars.NewLine
            WhereClause = WhereClause + "AND (RowID IN(SELECT CBP.TR_ChequeBook_ID FROM TR_ChequeBookPage CBP WHERE (CBP.GN_Company_ID=" + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") AND (CBP.IsVoid = 0)" + ControlChars.NewLine
            WhereClause = WhereClause + "AND (CBP.RowID NOT IN(SELECT CPH.TR_ChequeBookPage_ID FROM TR_ChequePayH CPH WHERE (CPH.GN_Company_ID=" + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") AND(CPH.RowID <>" & RowID_ & " ) " + ControlChars.NewLine
            WhereClause = WhereClause + "))))" + ControlChars.NewLine
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.Add
                Case ERP_Common.Enums.FrmNewEditModes.Edit
            End Select
            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Lists only the pages that Select_NotUsedPages returns for the chosen cheque book. RowID_ is
    ''' passed so that in Edit the record's own page appears in the list. The combo's value is the
    ''' page RowID and its text is the page Serial.
    ''' </summary>
    Private Sub Fill_Combo_cboTR_ChequeBookPage_ID()
        cboTR_ChequeBookPage_ID.DataSource = Nothing
        Dim dt As DataTable
        Dim TR_ChequeBookPage_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
        dt = TR_ChequeBookPage_.Select_NotUsedPages(ucfTR_ChequeBook.ReturnId, RowID_, "")
        With cboTR_ChequeBookPage_ID
            .DataSource = dt
            .ValueMember = "RowID"
            .DisplayMember = "Serial"
        End With
    End Sub
    ''' <summary>
    ''' The same pattern as the person filter: company, then active only in Add, or active plus the
    ''' record's coffer in Edit.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_Coffer()
        With ucfTR_Coffer
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + ControlChars.NewLine
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause + "AND (IsActive=1)" + ControlChars.NewLine
                Case ERP_Common.Enums.FrmNewEditModes.Edit
                    Dim TR_Coffer_ID As Int64 = -1
                    Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
                    Dim dt As DataTable = TR_ChequePayH_.Select_By_RowID(RowID_)
                    If dt.Rows.Count > 0 Then
                        TR_Coffer_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Coffer_ID"), -1)
                    End If
                    WhereClause = WhereClause + "AND ((IsActive=1) OR (RowID = " & TR_Coffer_ID & "))" + ControlChars.NewLine
            End Select
            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Both guaranty pickers are limited to TR_Fix_GuarantyTypeCategory_ID 2 within the company,
    ''' plus the usual active, or active-plus-current, rule by mode.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_GuarantyType()
        With ucfTR_GuarantyType
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + ControlChars.NewLine
            WhereClause = WhereClause + "AND (TR_Fix_GuarantyTypeCategory_ID = 2) " + ControlChars.NewLine
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause + "AND (IsActive=1)" + ControlChars.NewLine
                Case ERP_Common.Enums.FrmNewEditModes.Edit
                    Dim TR_GuarantyType_ID As Int64 = -1
                    Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
                    Dim dt As DataTable = TR_ChequePayH_.Select_By_RowID(RowID_)
                    If dt.Rows.Count > 0 Then
                        TR_GuarantyType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_GuarantyType_ID"), -1)
                    End If
                    WhereClause = WhereClause + "AND ((IsActive=1) OR (RowID = " & TR_GuarantyType_ID & "))" + ControlChars.NewLine
            End Select
            .WhereClause = WhereClause
        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfTR_GuarantyTypeObverse()
        With ucfTR_GuarantyTypeObverse
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + ControlChars.NewLine
            WhereClause = WhereClause + "AND (TR_Fix_GuarantyTypeCategory_ID = 2) " + ControlChars.NewLine
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause + "AND (IsActive=1)" + ControlChars.NewLine
                Case ERP_Common.Enums.FrmNewEditModes.Edit
                    Dim TR_GuarantyTypeObverse_ID As Int64 = -1
                    Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
                    Dim dt As DataTable = TR_ChequePayH_.Select_By_RowID(RowID_)
                    If dt.Rows.Count > 0 Then
                        TR_GuarantyTypeObverse_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)
                    End If
                    WhereClause = WhereClause + "AND ((IsActive=1) OR (RowID = " & TR_GuarantyTypeObverse_ID & "))" + ControlChars.NewLine
            End Select
            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' ValueMember and DisplayMember are set before DataSource, so from the first bind
    ''' SelectedValue is a RowID, which the type handler and Validating_ compare with the enum
    ''' values.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim TR_Fix_ChequeType_ As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        Dim dt As DataTable = TR_Fix_ChequeType_.Select_All("")
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
        End With
    End Sub
    ''' <summary>
    ''' Resets the per-cheque fields after Save and New. The payment date, cheque type, coffer and
    ''' guaranty types are kept for the next entry. The person is kept in receipt/payment mode,
    ''' where it is locked to the header. Focus returns to the bank account, the start of the
    ''' cascade.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtBabat.Text = ""
        txtRowDesc.Text = ""
        ucFDate2.Value = ""
        ucTot.Value = 0
        If TR_RecPayH_Mode = False Then
            ucfGN_Person.ID = -1
        End If
        ucfTR_BankAccount.ID = -1
        ucfTR_ChequeBook.ID = -1
        cboTR_ChequeBookPage_ID.DataSource = Nothing
        chkIsTodayCheque.Checked = False
        ucfTR_BankAccount.Focus()
    End Sub
    ''' <summary>
    ''' In Edit mode with a visible document, every accounting row's description is rewritten as
    ''' "cheque payment", plus "guaranty" for a guaranty cheque, then "number", the page serial and
    ''' the bank account's description.
    ''' </summary>
    Private Sub Change_RowDesc_Articles()
        Try
            If AC_ucAutoDoc1.Visible = True And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                Dim RowDesc As String = ""
                RowDesc = "پرداخت چک "
                If cboTR_Fix_ChequeType.SelectedValue = ERP_Common.Enums.TR_Fix_ChequeType.GuarrantyCheque Then
                    RowDesc = RowDesc + "تضمینی "
                End If
                RowDesc = RowDesc + "شماره " + cboTR_ChequeBookPage_ID.Text + " " + ucfTR_BankAccount.ReturnDesc
                Dim I As Integer
                For I = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                    AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("RowDesc").Value = RowDesc
                    AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills the two accounting entries from the accounts mapped to the form's selections. The
    ''' variable names do not follow the categories. Dr_Cost holds the bank account's tree, Res_Cost
    ''' the coffer's, and Dr_Temp the person's.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        Dim Result As Boolean = False
        Try
            ERP_Common.PublicVariables.Err_.ClearErr()
            Dim AC_AccountTree_ID_Dr_Cost As Int64
            Dim AC_AccountTree_ID_Res_Cost As Int64
            Dim AC_AccountTree_ID_Dr_Temp As Int64
            Dim AC_AccountTree_ID_Dr_Guaranty As Int64
            Dim AC_AccountTree_ID_Res_Guaranty As Int64
            Dim TR_Fix_ChequeType_ID As Integer
            Dim TR_BankAccount_ID As Int64
            Dim GN_Person_ID As Int64
            Dim TR_GuarantyType_ID As Int64
            Dim TR_GuarantyTypeObverse_ID As Int64
            Dim IsTodayCheque As Boolean
            TR_Fix_ChequeType_ID = cboTR_Fix_ChequeType.SelectedValue
            TR_BankAccount_ID = ucfTR_BankAccount.ReturnId
            GN_Person_ID = ucfGN_Person.ReturnId
            TR_GuarantyType_ID = ucfTR_GuarantyType.ReturnId
            TR_GuarantyTypeObverse_ID = ucfTR_GuarantyTypeObverse.ReturnId
            IsTodayCheque = chkIsTodayCheque.Checked
            Dim AC_AccountTree_ForOtherParts_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts
            AC_AccountTree_ID_Dr_Cost = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountCategory.Bank, TR_BankAccount_ID)
            AC_AccountTree_ID_Res_Cost = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountCategory.Coffer, ucfTR_Coffer.ReturnId)
            AC_AccountTree_ID_Dr_Temp = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountCategory.Person, GN_Person_ID)
            AC_AccountTree_ID_Dr_Guaranty = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountCategory.TR_GuarrantyType, TR_GuarantyType_ID)
            AC_AccountTree_ID_Res_Guaranty = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountCategory.TR_GuarrantyTypeObverse, TR_GuarantyTypeObverse_ID)

            Dim AC_AccountFloat_ID As Int64 = -1
            Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person
            ' The person's AC_AccountFloat_ID is used as the float of entry 1. It stays -1 if the
            ' person row is missing.
            Dim dt As DataTable = GN_Person_.Select_By_RowID(GN_Person_ID)
            If dt.Rows.Count > 0 Then
                AC_AccountFloat_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountFloat_ID"), -1)
            End If
            Dim AC_AccountTree_ID_Dr As Int64 = -1
            Dim AC_AccountTree_ID_Res As Int64 = -1
            ' For a cash cheque, entry 1 gets the person's account. Entry 2 gets the bank's
            ' account, or the coffer's account if it is a today's cheque. For a guaranty cheque,
            ' entry 1 gets the obverse guaranty type's account and entry 2 the guaranty type's
            ' account. Any other type leaves both at -1.
            Select Case TR_Fix_ChequeType_ID
                Case ERP_Common.Enums.TR_Fix_ChequeType.Pecuniary  'نقدی
                    AC_AccountTree_ID_Dr = AC_AccountTree_ID_Dr_Temp
                    If IsTodayCheque = False Then
                        AC_AccountTree_ID_Res = AC_AccountTree_ID_Dr_Cost
                    Else
                        AC_AccountTree_ID_Res = AC_AccountTree_ID_Res_Cost
                    End If
                Case ERP_Common.Enums.TR_Fix_ChequeType.GuarrantyCheque  'تضمینی
                    AC_AccountTree_ID_Dr = AC_AccountTree_ID_Res_Guaranty
                    AC_AccountTree_ID_Res = AC_AccountTree_ID_Dr_Guaranty
            End Select
            Me.AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_Dr)
            Me.AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID)
            Me.AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_Res)
            Result = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' Errors are shown only when the update did not complete. ClearErr at the start means the
        ' message shown is this call's error.
        If Not Result Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Sub
    ''' <summary>
    ''' Save and New is turned off because INSERT_ refuses a workflow step that already has a
    ''' RecordRowID, so a second insert from the same form would fail.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            btnSaveAndNew.Enabled = False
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
#End Region
End Class
