' Provides the dialog for adding, editing or viewing one bank transaction of type
' WAREZ_BE_HESABE_BANK or BARGHERARI_AZ_HESABE_BANK between a coffer (ucfTR_Coffer) and a bank
' account (ucfTR_BankAccount). The caller sets the public fields before showing the form. On Load,
' FormLoadEvents resolves the transaction type, filters the two lookups, fills the fields in
' Edit/Show, and either shows or hides the accounting grid AC_ucAutoDoc1. Saving runs SaveData,
' then Validating_, then INSERT_ or UPDATE_; each write runs inside one SQL transaction that may
' also link a RecPayH header, update a workflow step and build an accounting auto document. After
' a save, the calling grid or the workflow cartable is refreshed.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.General
Imports ERP_Common

Imports ERP_WinFormApp.General

Public Class TR_FrmNewBankTransaction

#Region "PUBLIC VARIABLES"

    ''' <summary>
    ''' Decides New_, Edit or Show and must be set before the form loads, because FormLoadEvents,
    ''' both lookup filters and every save branch read it.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New_
    ''' <summary>
    ''' Key of the bank transaction being edited or shown; stays -1 while creating, and is passed
    ''' as-is to IsUnique_DocNo, Select_By_RowID and the auto-document calls.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Form to refresh after a successful save; only TR_FrmSelectBankTransaction and
    ''' TR_FrmNewRecPayH are recognised, and any other form is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Set by the caller in New_ mode; in Edit/Show, FormLoadEvents overwrites it from the stored
    ''' row. Left at NONE, the title stays bare, AC_Fix_AutoDoc_ID_ stays NONE and SaveData skips
    ''' the access checks.
    ''' </summary>
    Public TR_Fix_BankTransactionType_ID_ As Enums.TR_Fix_BankTransactionType = Enums.TR_Fix_BankTransactionType.NONE
    ''' <summary>
    ''' Only meaningful when TR_RecPayH_Mode is True; then it feeds the header lookup, the RecPayD
    ''' link written by INSERT_ and the auto document.
    ''' </summary>
    Public TR_RecPayH_ID_ As Int64 = -1 'ID از جدول اعلامیه پرداخت یا رسید دریافت
    ''' <summary>
    ''' When True, the coffer and bank account are locked to the header's values, a RecPayD row
    ''' links the new transaction to the header, and the auto document is built for the header
    ''' instead of this transaction.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False 'در حال فراخوانی از طریق جدول اعلامیه پرداخت یا رسید آیا هست یا خیر

    ''' <summary>
    ''' Chosen in FormLoadEvents from the transaction type; used to configure AC_ucAutoDoc1 and to
    ''' create the auto document when not in RecPayH mode.
    ''' </summary>
    Dim AC_Fix_AutoDoc_ID_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.NONE

#End Region

#Region "WORKFLOW"

    ''' <summary>
    ''' True when opened from the workflow cartable. INSERT_ and UPDATE_ then write the process step
    ''' result, SaveData refreshes WF_FrmCartable, and Save-and-New is disabled.
    ''' </summary>
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Supplies WF_ProcessStep_ID, which identifies the step row to update and reselect, and
    ''' WF_Fix_FunctionType_ID, which UPDATE_ maps to a step result.
    ''' </summary>
    Public WF_WorkParams_ As New Workflow.WF_WorkParams

#End Region

#Region "Comman Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick, which raises Click only for enabled buttons; F2 therefore
    ''' does nothing in Edit, Show or workflow mode, where btnSaveAndNew is disabled.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Makes Enter behave like Tab in these four text boxes so data entry can move field to field
    ''' from the keyboard.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtFishNo.KeyDown, txtDocNo.KeyDown, txtBabat.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True 'دكمه اینتر باعث اروربیپ نمیشود
                SendKeys.Send("{TAB}") 'کلید آینتر از همان تب قبلی پیروی کند
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the accounting grid in step with the amount, only in Edit while the grid is visible.
    ''' For example, with ucTot at 5,000,000, the row whose AutoDoc_Recognition is 1 gets BedTot
    ''' 5,000,000 and BesTot 0, and the row with 2 gets BedTot 0 and BesTot 5,000,000, so the
    ''' document stays balanced. Rows with any other or null recognition (read as -1) are left
    ''' untouched.
    ''' </summary>
    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged
        Try
            If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit Then
                For rCount As Integer = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1  'کل سطرها
                    'مانده به‌بستانکار در ستون بدهکار سطر مولّفِ اول قرار می‌گیرد در غیر این صورت عدد صفر در ستون بدهکار سطر مولّفِ اول نمایش داده شود
                    If GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(rCount).Cells("AutoDoc_Recognition").Value, -1) = 1 Then
                        ' BeginEdit/EndEdit wrap each change so the grid commits the new debit and
                        ' credit values to the row.
                        AC_ucAutoDoc1.GridEX1.GetRow(rCount).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(rCount).Cells("BedTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(rCount).Cells("BesTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(rCount).EndEdit()
                    End If
                    'مانده بدهکار در ستون بستانکار سطر مولّف دوم قرار می‌گیرد در غیر اینصورت عدد صفر در ستون بستانکار سطر مولّفِ دوم نمایش داده شود.
                    If GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(rCount).Cells("AutoDoc_Recognition").Value, -1) = 2 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(rCount).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(rCount).Cells("BedTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(rCount).Cells("BesTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(rCount).EndEdit()
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Because the grid rows' descriptions embed the document number, every keystroke in txtDocNo
    ''' rewrites them.
    ''' </summary>
    Private Sub txtDocNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocNo.TextChanged
        Change_RowDesc_Articles() 'تغییر توضیحات اسناد
    End Sub

    ''' <summary>
    ''' The user control only raises the event; the form does the lookup, because only the form
    ''' knows the selected coffer, bank account and transaction type.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        PreferAccountTreesBySystem()
    End Sub

#End Region

#Region "SAVE AND VALIDATING"

    ''' <summary>
    ''' Runs the full save: the access check, validation, the write in the current mode, then either
    ''' closing or clearing for the next entry, and finally refreshing whichever form opened this
    ''' one. Any failed step exits before the later steps run.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '-------------------
        If FormMode_ = Enums.FrmNewEditModes.New_ Then
            ' The per-type access check runs only when creating; edits are gated by
            ' GN_Validation.CanEdit inside Validating_. The numbers 11014 and 11015 are passed to
            ' IsAccess as they stand.
            Select Case TR_Fix_BankTransactionType_ID_
                Case ERP_Common.Enums.TR_Fix_BankTransactionType.WAREZ_BE_HESABE_BANK
                    If Not ERP_DatabaseLayer.General.Functions.IsAccess(11014, True) Then Exit Sub
                Case ERP_Common.Enums.TR_Fix_BankTransactionType.BARGHERARI_AZ_HESABE_BANK
                    If Not ERP_DatabaseLayer.General.Functions.IsAccess(11015, True) Then Exit Sub
            End Select
        End If
        '-------------------
        If Not Validating_() Then Exit Sub
        '-------------------
        ERP_Common.PublicVariables.Err_.ClearErr()
        '-------------------
        Select Case FormMode_
            ' Err_ was cleared just before this Select, so MsgErr reports only what INSERT_ or
            ' UPDATE_ recorded during this save.
            Case Enums.FrmNewEditModes.New_
                If Not INSERT_() Then
                    ERP_Common.PublicVariables.Err_.MsgErr()
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then
                    ERP_Common.PublicVariables.Err_.MsgErr()
                    Exit Sub
                End If
        End Select
        '-------------------
        If IsCloseAfterSave_ Then
            ' Closing does not stop this method; the caller refresh below still runs, using
            ' FormMode_ and RowID_, which remain readable.
            Me.Close()
        Else
            ' Prepares the form for another entry of the same type, including a freshly generated
            ' document number in New_ mode.
            CLEAR_DATA_()
        End If
        '-------------------
        If Not IsNothing(CalledForm_) Then
            ' The caller's grid is reloaded only while that form is visible. In Edit mode the
            ' edited row is reselected by RowID_; a new row is not, because its generated ID is
            ' kept only inside INSERT_.
            If TypeOf CalledForm_ Is TR_FrmSelectBankTransaction Then
                Dim TR_FrmSelectBankTransaction_ As ERP_WinFormApp.TR_FrmSelectBankTransaction = CType(CalledForm_, ERP_WinFormApp.TR_FrmSelectBankTransaction)
                If TR_FrmSelectBankTransaction_.Visible Then
                    TR_FrmSelectBankTransaction_.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        ' Searches the RowID column for RowID_ so the edited transaction stays the
                        ' current row after Fill_Grid reloads the data.
                        TR_FrmSelectBankTransaction_.GridEX1.Find(TR_FrmSelectBankTransaction_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
            '-------------------
            If TypeOf CalledForm_ Is ERP_WinFormApp.TR_FrmNewRecPayH Then
                ' The header form's grid lists linked transactions, so the edited row is matched
                ' on its RecordRowID column instead of RowID.
                Dim TR_FrmNewRecPayH_ As ERP_WinFormApp.TR_FrmNewRecPayH = CType(CalledForm_, ERP_WinFormApp.TR_FrmNewRecPayH)
                If TR_FrmNewRecPayH_.Visible Then
                    TR_FrmNewRecPayH_.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        TR_FrmNewRecPayH_.GridEX1.Find(TR_FrmNewRecPayH_.GridEX1.CurrentTable.Columns("RecordRowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
        '-------------------
        If WorkflowMode Then
            ' The cartable is reloaded and the current step is reselected by WF_ProcessStep_ID, so
            ' the user returns to the step they just completed.
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalises the four text boxes in place, so that what is saved matches what is shown, then
    ''' checks the fields in a fixed order. The first failing check shows its message, focuses the
    ''' offending control and returns False. The local UI checks come before the database checks, so
    ''' a simple input error costs no query.
    ''' </summary>
    Private Function Validating_() As Boolean
        '-------------------
        Dim Obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
        Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        ' Read once and used for both grid checks below. When True, accounting documents are
        ' generated automatically and the manual grid is not validated.
        Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
        '-------------------
        txtDocNo.Text = GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtFishNo.Text = GetRemoveExtraBlank(txtFishNo.Text.Trim)
        txtBabat.Text = GetRemoveExtraBlank(txtBabat.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        '-------------------
        txtDocNo.Text = GetFarsi(txtDocNo.Text.Trim)
        txtFishNo.Text = GetFarsi(txtFishNo.Text.Trim)
        txtBabat.Text = GetFarsi(txtBabat.Text.Trim)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text.Trim)
        '-------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                ' The general insert or edit permission; Show mode reaches neither branch, because
                ' its save buttons are disabled.
                If Not GN_Validation.CanInsert(True) Then Return False
            Case Enums.FrmNewEditModes.Edit
                If Not GN_Validation.CanEdit(True) Then Return False
        End Select
        '-------------------
        If ucfTR_Coffer.ReturnId = -1 Then
            Msg.Err("صندوق را انتخاب کنید", "خطا")
            ucfTR_Coffer.Focus()
            Return False
        End If
        '-------------------
        If ucfTR_BankAccount.ReturnId = -1 Then
            Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccount.Focus()
            Return False
        End If
        '-------------------
        If txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        '-------------------
        If Not IsNumeric(txtDocNo.Text) Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        '-------------------
        If CDec(txtDocNo.Text) <= 0 OrElse CDec(txtDocNo.Text) > Long.MaxValue Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        '-------------------
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        '-------------------
        If ucTot.Value <= 0 Then
            Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            ucTot.Focus()
            Return False
        End If
        '-------------------
        If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit And Not IsAC_AutoDoc_TR Then
            If Not AC_ucAutoDoc1.IsValid_DocData Then Return False
        End If
        '-------------------
        'ولیدیشن متعلق بر جدول
        If Not Obj.IsUnique_DocNo(TR_Fix_BankTransactionType_ID_, txtDocNo.Text, RowID_) Then
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        '-------------------
        If Not AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit And Not IsAC_AutoDoc_TR Then
            Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ID_ As Int64 = -1
            Select Case TR_Fix_BankTransactionType_ID_
                Case Enums.TR_Fix_BankTransactionType.WAREZ_BE_HESABE_BANK
                    ' The auto-document kind depends on the transaction type; a result of -1 means
                    ' no document header exists for this row.
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_Tozie_Warez_BE_Hesabe_Bank, RowID_)
                Case Enums.TR_Fix_BankTransactionType.BARGHERARI_AZ_HESABE_BANK
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_Tozie_Bargherari_Az_Hesabe_Bank, RowID_)
            End Select
            If AC_DocH_ID_ <> -1 Then
                Msg.Err("در حین ویرایش برای برگه انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" & vbCrLf & _
                                 "جهت ویرایش این برگه مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If
        End If
        '-------------------
        If TR_RecPayH_Mode Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim Dt_ As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)

            Dim TR_Coffer_ID_From_ As Int64 = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim TR_BankAccount_ID_From_ As Int64 = -1
            Dim TR_BankAccount_ID_To_ As Int64 = -1
            Dim TR_Coffer_ID_To_ As Int64 = -1

            ' If the header row is missing, every ID and the type stay -1, so no case below
            ' matches and no check is made.
            If Dt_.Rows.Count > 0 Then
                TR_Coffer_ID_From_ = GetNumericValue(Dt_.Rows(0).Item("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID = GetNumericValue(Dt_.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                TR_BankAccount_ID_From_ = GetNumericValue(Dt_.Rows(0).Item("TR_BankAccount_ID_From"), -1)
                TR_BankAccount_ID_To_ = GetNumericValue(Dt_.Rows(0).Item("TR_BankAccount_ID_To"), -1)
                TR_Coffer_ID_To_ = GetNumericValue(Dt_.Rows(0).Item("TR_Coffer_ID_To"), -1)
            End If


            Select Case TR_Fix_RecPayHType_ID
                Case Enums.TR_Fix_RecPayHType.VARIZE_WOJOHE_AZ_MHOLE_PARDAKHT_BE_HESABE_BANK
                    If ucfTR_Coffer.ReturnId <> TR_Coffer_ID_From_ Then
                        Msg.Err("صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                      "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
                    If ucfTR_BankAccount.ReturnId <> TR_BankAccount_ID_To_ Then
                        Msg.Err("حساب بانکی انتخاب شده با حساب بانکی مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                      "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
                Case Enums.TR_Fix_RecPayHType.BARGHERARI_AZ_HESABE_BANK_BE_MHOLE_DARIAFTE_WOJOH
                    If ucfTR_Coffer.ReturnId <> TR_Coffer_ID_To_ Then
                        Msg.Err("صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                      "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
                    If ucfTR_BankAccount.ReturnId <> TR_BankAccount_ID_From_ Then
                        Msg.Err("حساب بانکی انتخاب شده با حساب بانکی مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                      "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
            End Select

        End If
        '-------------------
        If FormMode_ = Enums.FrmNewEditModes.Edit Then
            ' A transaction linked to a header can be edited only through that header.
            ' Get_TR_RecPayH returns -1 when no link exists. The local variable has the same name
            ' as the public field, so the field itself is not changed here.
            If Not TR_RecPayH_Mode Then 'ویرایش فیش نباید از طریق اعلامیه های پرداخت انجام شود
                Dim TR_RecPayH_ID_ As Int64 = Obj.Get_TR_RecPayH(RowID_)
                If TR_RecPayH_ID_ <> -1 Then
                    Msg.Err("این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                                          "امکان ویرایش از این قسمت وجود ندارد", "خطا")
                    Return False
                End If
            End If
        End If
        '-------------------
        Return True
    End Function

    ''' <summary>
    ''' Runs every insert on one connection and one SqlTransaction; each data-layer object built
    ''' with (Tr, Cn) joins it. Any step that returns False leaves through Exit Try before Commit,
    ''' so Res_ stays False. An exception's message goes into Err_.ErrDesc for SaveData to show.
    ''' </summary>
    Private Function INSERT_() As Boolean
        '-------------------
        Dim Res_ As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction
        '-------------------
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            ' The generated UID is stored with the new row and then used to read back the RowID
            ' assigned by the database, because Insert_ returns only a Boolean.
            Dim UID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            Dim TR_BankTransaction_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction(Tr, Cn)
            If Not TR_BankTransaction_.Insert_(TR_Fix_BankTransactionType_ID_, ucfTR_BankAccount.ReturnId, ucfTR_Coffer.ReturnId, ucTot.Value, _
                                        txtBabat.Text, ucFDate.Value, txtDocNo.Text, ucFDate2.Value, txtFishNo.Text, txtRowDesc.Text, TR_RecPayH_ID_, UID) Then Exit Try
            '-------------------
            Dim TR_BankTransaction_ID_ As Int64 = CType(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_BankTransaction", UID), Int64)
            '-------------------
            If TR_RecPayH_Mode Then
                ' The RecPayD type mirrors the transaction type: WAREZ_BE_HESABE_BANK maps to
                ' WAREZ_BE_HESABE_BANK, and BARGHERARI_AZ_HESABE_BANK to
                ' BARGHERARI_AZ_HESABE_BANK. Any other type leaves -1.
                Dim UID2 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
                Dim TR_RecPayD_ As New ERP_DatabaseLayer.Treasury.TR_RecPayD(Tr, Cn)
                Dim TR_Fix_RecPayDType_ID_ As Integer = -1
                Select Case TR_Fix_BankTransactionType_ID_
                    Case Enums.TR_Fix_BankTransactionType.WAREZ_BE_HESABE_BANK
                        TR_Fix_RecPayDType_ID_ = ERP_Common.Enums.TR_Fix_RecPayDType.WAREZ_BE_HESABE_BANK
                    Case Enums.TR_Fix_BankTransactionType.BARGHERARI_AZ_HESABE_BANK
                        TR_Fix_RecPayDType_ID_ = ERP_Common.Enums.TR_Fix_RecPayDType.BARGHERARI_AZ_HESABE_BANK
                End Select
                ' Links the header to the new transaction with an empty description and its own
                ' UID.
                If Not TR_RecPayD_.Insert_(TR_Fix_RecPayDType_ID_, TR_RecPayH_ID_, TR_BankTransaction_ID_, "", UID2) Then Exit Try
            End If
            '-------------------
            If WorkflowMode Then
                ' A workflow step may own only one record. If the step already has a RecordRowID
                ' other than -1, the insert is abandoned with an explanatory ErrDesc. Otherwise
                ' the step receives the new ID and the result SABTE_BEDOON_TAGHIER.
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                '-------
                Dim Dt_ As DataTable = WF_ProcessStep_.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If Dt_.Rows.Count > 0 Then
                    Dim RecordRowID_ As Int64 = GetNumericValue(Dt_.Rows(0).Item("RecordRowID"), -1)
                    If RecordRowID_ <> -1 Then
                        PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & _
                                                      "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Res_ = False
                        Exit Try
                    End If
                End If
                '-------
                If Not WF_ProcessStep_.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, TR_BankTransaction_ID_) Then
                    Res_ = False
                    Exit Try
                End If
                '-------
                If Not WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.SABTE_BEDOON_TAGHIER) Then
                    Res_ = False
                    Exit Try
                End If
            End If
            '-------------------
            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            ' With automatic documents enabled, RecPayH mode builds the document for the header,
            ' using the header's own date and AC_Fix_AutoDoc value. Otherwise it is built for the
            ' new transaction, using the form date and AC_Fix_AutoDoc_ID_.
            Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
            If IsAC_AutoDoc_TR Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)
                If TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim FDate_ As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc_ As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                    If Not AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_, Enums.GN_Fix_Systems.Treasury) Then Exit Try
                Else
                    If Not AC_AutoDoc_.Create_AutoDoc(TR_BankTransaction_ID_, ucFDate.Value, AC_Fix_AutoDoc_ID_, Enums.GN_Fix_Systems.Treasury) Then Exit Try
                End If
            End If
            '-------------------
            Tr.Commit()
            ' Res_ becomes True only after Commit succeeds.
            Res_ = True
            '-------------------
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        '-------------------
        If Cn.State = ConnectionState.Open Then Cn.Close()
        ' The connection is closed whether the work committed or not; the references are released
        ' afterwards.
        Tr = Nothing
        Cn = Nothing
        '-------------------
        Return Res_
    End Function

    ''' <summary>
    ''' Mirrors INSERT_ for an existing row: the same single transaction, Exit Try on failure, and
    ''' ErrDesc on exception. The transaction type and the header link are not rewritten here.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        '-------------------
        Dim Res_ As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction
        '-------------------
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction
            '-------------------
            Dim TR_BankTransaction_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction(Tr, Cn)
            ' Only the editable columns are sent; the type and the RecPayH link stay as they were
            ' stored.
            If Not TR_BankTransaction_.Update_(RowID_, ucfTR_BankAccount.ReturnId, ucfTR_Coffer.ReturnId, ucTot.Value, _
                                        txtBabat.Text, ucFDate.Value, txtDocNo.Text, ucFDate2.Value, txtFishNo.Text, txtRowDesc.Text) Then Exit Try
            '-------------------
            If WorkflowMode Then
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                '-------
                Dim WF_Fix_ProcessStepResult_ As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.RAD_SHODE
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.TAYE_SHODE_ZAR_SABTSHODE
                        WF_Fix_ProcessStepResult_ = Enums.WF_Fix_ProcessStepResult.SABTE_BEDOON_TAGHIER
                    Case Enums.WF_Fix_FunctionType.RAD_SHODE_PISHNEHADI
                        WF_Fix_ProcessStepResult_ = Enums.WF_Fix_ProcessStepResult.RAD_SHODE
                End Select
                '-------
                If Not WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_) Then
                    Res_ = False
                    Exit Try
                End If
            End If
            '-------------------
            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
            ' With automatic documents enabled, the document is generated again the same way as in
            ' INSERT_, but keyed by RowID_. Otherwise the hand-edited grid is saved through
            ' Save_Data inside the same transaction.
            If IsAC_AutoDoc_TR Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)
                If TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim FDate_ As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc_ As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                    If Not AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_, Enums.GN_Fix_Systems.Treasury) Then Exit Try
                Else
                    If Not AC_AutoDoc_.Create_AutoDoc(RowID_, ucFDate.Value, AC_Fix_AutoDoc_ID_, Enums.GN_Fix_Systems.Treasury) Then Exit Try
                End If
            Else
                If Not AC_ucAutoDoc1.Save_Data(Cn, Tr) Then Exit Try
            End If
            '-------------------
            Tr.Commit()
            Res_ = True
            '-------------------
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        '-------------------
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing
        Cn = Nothing
        '-------------------
        Return Res_
    End Function

#End Region

#Region "Show Info Data"

    ''' <summary>
    ''' Loads the stored row for RowID_ into the controls. If no row is found, the controls keep
    ''' their current values. Null columns become "" for text and dates, 0 for the amount, and -1
    ''' for the lookup IDs.
    ''' </summary>
    Private Sub SHOW_INFO_()
        '-------------------
        Dim Obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
        Dim GN_Person_ID_ As Int64 = -1
        '-------------------
        Dim Dt_ As New DataTable
        Dt_ = Obj.Select_By_RowID(RowID_)
        '-------------------
        If Dt_.Rows.Count > 0 Then
            txtRowDesc.Text = GetStringValue(Dt_.Rows(0).Item("RowDesc"), "")
            txtBabat.Text = GetStringValue(Dt_.Rows(0).Item("Babat"), "")
            ucTot.Value = GetNumericValue(Dt_.Rows(0).Item("Tot"), 0)
            ' Assigning ID selects the record in the lookup, and ReturnId later reads it back;
            ' this relies on the lookup filters set earlier in FormLoadEvents.
            ucfTR_BankAccount.ID = GetNumericValue(Dt_.Rows(0).Item("TR_BankAccount_ID"), -1)
            ucfTR_Coffer.ID = GetNumericValue(Dt_.Rows(0).Item("TR_Coffer_ID"), -1)
            ucFDate.Value = GetStringValue(Dt_.Rows(0).Item("FDate"), "")
            txtDocNo.Text = GetStringValue(Dt_.Rows(0).Item("DocNo"), "")
            txtFishNo.Text = GetStringValue(Dt_.Rows(0).Item("FishNo"), "")
            ucFDate2.Value = GetStringValue(Dt_.Rows(0).Item("FDate2"), "")
        End If
        '-------------------
        Dt_ = Nothing
        Obj = Nothing
        '-------------------
    End Sub

#End Region

#Region "User Defined Subs & Functions"

    ''' <summary>
    ''' Sets the form up in a fixed order. Field limits come first, then type resolution, then the
    ''' lookup filters (which need FormMode_ and RowID_), then the header prefill, then the
    ''' mode-specific layout. MinimumSize is fixed only after every height change, and the access,
    ''' settings and workflow adjustments come last.
    ''' </summary>
    Private Sub FormLoadEvents()
        '-------------------
        txtBabat.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtFishNo.MaxLength = 100
        txtDocNo.MaxLength = 20
        '-------------------
        If FormMode_ = Enums.FrmNewEditModes.Edit Or FormMode_ = Enums.FrmNewEditModes.Show Then
            Dim Obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
            ' In Edit and Show the type comes from the stored row, replacing whatever the caller
            ' set.
            TR_Fix_BankTransactionType_ID_ = Obj.Get_TR_Fix_BankTransactionType_ID(RowID_)
        End If
        '-------------------
        Dim TR_Fix_BankTransactionType_TITLE_ As String = ""
        ' The type picks the title suffix, the coffer label and AC_Fix_AutoDoc_ID_; an unknown
        ' type leaves all three unset.
        Select Case TR_Fix_BankTransactionType_ID_
            Case Enums.TR_Fix_BankTransactionType.WAREZ_BE_HESABE_BANK
                TR_Fix_BankTransactionType_TITLE_ = "واریز به حساب بانکی"
                lblucfTR_Coffer.Text = "محل پرداخت (صندوق)"
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.TR_BankTransaction_Tozie_Warez_BE_Hesabe_Bank
            Case Enums.TR_Fix_BankTransactionType.BARGHERARI_AZ_HESABE_BANK
                TR_Fix_BankTransactionType_TITLE_ = "برداشت از حساب بانکی"
                lblucfTR_Coffer.Text = "محل دریافت (صندوق)"
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.TR_BankTransaction_Tozie_Bargherari_Az_Hesabe_Bank
        End Select
        '-------------------
        Set_ucf_Properties_ucfTR_BankAccount()
        ' Both lookups get their filters before any ID is assigned below, so the assigned records
        ' fall inside the filtered set.
        Set_ucf_Properties_ucfTR_Coffer()
        '-------------------
        lblTR_RecPayH_Desc.Text = ""
        ' In RecPayH mode, the label names the related header, and for the two header types the
        ' coffer and bank account are copied from the header and disabled. Validating_ repeats the
        ' same comparison before saving.
        If TR_RecPayH_Mode Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim Dt_ As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            '--------------------
            Dim DocNo_ As String = ""
            Dim TR_Fix_RecPayType_ID_ As Integer = -1
            Dim TR_Coffer_ID_From As Int64 = -1
            Dim TR_Fix_RecPayHType_ID_ As Integer = -1
            Dim TR_BankAccount_ID_From As Int64 = -1
            Dim TR_BankAccount_ID_To As Int64 = -1
            Dim TR_Coffer_ID_To As Int64 = -1
            '--------------------
            If Dt_.Rows.Count > 0 Then
                DocNo_ = GetStringValue(Dt_.Rows(0).Item("DocNo"), "")
                TR_Fix_RecPayType_ID_ = GetNumericValue(Dt_.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)
                TR_Coffer_ID_From = GetNumericValue(Dt_.Rows(0).Item("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID_ = GetNumericValue(Dt_.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                TR_BankAccount_ID_From = GetNumericValue(Dt_.Rows(0).Item("TR_BankAccount_ID_From"), -1)
                TR_BankAccount_ID_To = GetNumericValue(Dt_.Rows(0).Item("TR_BankAccount_ID_To"), -1)
                TR_Coffer_ID_To = GetNumericValue(Dt_.Rows(0).Item("TR_Coffer_ID_To"), -1)
            End If
            '------
            Select Case TR_Fix_RecPayType_ID_
                ' MOSTAGHIM and MOSTAGHIM2 produce different label texts; any other value leaves
                ' the label empty.
                Case Enums.TR_Fix_RecPayType.MOSTAGHIM
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & DocNo_
                Case Enums.TR_Fix_RecPayType.MOSTAGHIM2
                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & DocNo_
            End Select
            '------
            Select Case TR_Fix_RecPayHType_ID_
                ' The pairing matches Validating_: a VARIZE header uses its From coffer and its To
                ' bank account, and a BARGHERARI header uses its To coffer and its From bank
                ' account.
                Case Enums.TR_Fix_RecPayHType.VARIZE_WOJOHE_AZ_MHOLE_PARDAKHT_BE_HESABE_BANK
                    ucfTR_Coffer.ID = TR_Coffer_ID_From
                    ucfTR_Coffer.Enabled = False
                    '----
                    ucfTR_BankAccount.ID = TR_BankAccount_ID_To
                    ucfTR_BankAccount.Enabled = False
                Case Enums.TR_Fix_RecPayHType.BARGHERARI_AZ_HESABE_BANK_BE_MHOLE_DARIAFTE_WOJOH
                    ucfTR_Coffer.ID = TR_Coffer_ID_To
                    ucfTR_Coffer.Enabled = False
                    '----
                    ucfTR_BankAccount.ID = TR_BankAccount_ID_From
                    ucfTR_BankAccount.Enabled = False
            End Select
        End If
        '-------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                '-------------------
                Me.Text = "افزودن " & TR_Fix_BankTransactionType_TITLE_
                ' New entries default to today's date and start without the accounting grid.
                ucFDate.Value = FarsiDate.strFarsiDate
                '-------------------
                AC_ucAutoDoc1.Visible = False
                ' Each hiding of the grid shrinks the form by the grid's height, and this happens
                ' at most once per mode, so the MinimumSize set later matches the final layout.
                Me.Height -= AC_ucAutoDoc1.Height
                Show_New_DocNo()
                '-------------------
            Case Enums.FrmNewEditModes.Edit
                '-------------------
                Me.Text = "ویرایش " & TR_Fix_BankTransactionType_TITLE_
                ' Edit closes after saving; Save-and-New would clear the fields while still in
                ' Edit mode.
                btnSaveAndNew.Enabled = False

                '-------------------
                SHOW_INFO_()
                '-------------------
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                ' Read again here to choose between the manual grid and automatic documents.
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                '-------------
                If Not IsAC_AutoDoc_TR Then
                    ' In manual mode, the user may change accounts, floats, expense centres and
                    ' projects, but not descriptions or amounts, because those are driven by
                    ' txtDocNo and ucTot. The properties must be set before UserControl_Load.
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
                    ' An AC_DocH_ID of -1 after loading means no document exists yet for this row,
                    ' so the grid is hidden and the form is shortened.
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height -= AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height -= AC_ucAutoDoc1.Height
                End If
                '-------------------
            Case Enums.FrmNewEditModes.Show
                '-------------------
                Me.Text = "مشاهده " & TR_Fix_BankTransactionType_TITLE_
                '-------------------
                btnSaveAndClose.Enabled = False
                ' Show mode disables both save buttons and turns every input read-only with an
                ' Info background.
                btnSaveAndNew.Enabled = False
                '-------------------
                ucfTR_Coffer.ButtonEnabled = False
                ucfTR_BankAccount.ButtonEnabled = False
                '-------------------
                ucFDate.ButtonEnabled = False
                ucFDate2.ButtonEnabled = False
                '-------------------
                ucTot.txtMoneyTabStop = False
                ucTot.txtMoneyBackColor = SystemColors.Info
                ucTot.txtMoneyReadOnly = True
                ucTot.TabStop = False
                '-------------------
                txtBabat.ReadOnly = True
                txtBabat.BackColor = SystemColors.Info
                txtBabat.TabStop = False
                '-------------------
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info
                '-------------------
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info
                '-------------------
                txtFishNo.ReadOnly = True
                txtFishNo.TabStop = False
                txtFishNo.BackColor = SystemColors.Info
                '-------------------
                SHOW_INFO_()
                '-------------------
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                '-------------
                If Not IsAC_AutoDoc_TR Then
                    ' Show mode loads the grid for reading only: the Prefer button is hidden and
                    ' no edit permissions are granted.
                    AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height -= AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height -= AC_ucAutoDoc1.Height
                End If
                '-------------------
        End Select
        '-------------------
        Me.MinimumSize = Me.Size
        '-------------------
        SetUserAccess()
        LoadSettings()
        '-------------------
        If WorkflowMode Then Set_WorkflowMode()
    End Sub

    ''' <summary>
    ''' Filters the bank-account lookup to the current company. New_ lists only active accounts.
    ''' Edit also admits the stored account, so a since-deactivated account stays selectable; for
    ''' example, a stored ID of 42 gives "AND ((IsActive=1) OR (RowID = 42))". Show applies only the
    ''' company filter.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_BankAccount()
        '-------------------
        With ucfTR_BankAccount
        .ConnectionString = ERP_Common.PublicVariables.CnString
        '-------------------
        Dim WhereClause_ As String = ""
        '-------------------
        WhereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
        '-------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                WhereClause_ &= "AND (IsActive=1)" & vbCrLf
            Case Enums.FrmNewEditModes.Edit
                Dim TR_BankAccount_ID_ As Int64 = -1
                Dim TR_BankTransaction_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
                Dim Dt_ As DataTable = TR_BankTransaction_.Select_By_RowID(RowID_)
                '-----
                If Dt_.Rows.Count > 0 Then
                    ' If the stored row is missing, the ID stays -1 and only active accounts
                    ' match.
                    TR_BankAccount_ID_ = GetNumericValue(Dt_.Rows(0).Item("TR_BankAccount_ID"), -1)
                End If
                WhereClause_ &= "AND ((IsActive=1) OR (RowID = " & TR_BankAccount_ID_ & "))" & vbCrLf
        End Select
        '-------------------
        .WhereClause = WhereClause_
        '-------------------
        End With
        '-------------------
    End Sub

    ''' <summary>
    ''' Applies the same company, active and stored-row filtering to the coffer lookup.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_Coffer()
        '-------------------
        With ucfTR_Coffer
        .ConnectionString = ERP_Common.PublicVariables.CnString
        '-------------------
        Dim WhereClause_ As String = ""
        '-------------------
        WhereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
        '-------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                WhereClause_ &= "AND (IsActive=1)" & vbCrLf
            Case Enums.FrmNewEditModes.Edit
                Dim TR_Coffer_ID_ As Int64 = -1
                Dim TR_BankTransaction_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
                Dim Dt_ As DataTable = TR_BankTransaction_.Select_By_RowID(RowID_)
                '-----
                If Dt_.Rows.Count > 0 Then
                    ' If the stored row is missing, the ID stays -1 and only active coffers match.
                    TR_Coffer_ID_ = GetNumericValue(Dt_.Rows(0).Item("TR_Coffer_ID"), -1)
                End If
                WhereClause_ &= "AND ((IsActive=1) OR (RowID = " & TR_Coffer_ID_ & "))" & vbCrLf
        End Select
        '-------------------
        .WhereClause = WhereClause_
        '-------------------
        End With
        '-------------------
    End Sub

    ''' <summary>
    ''' Clears the per-entry fields, keeping the coffer and the date for the next entry. In RecPayH
    ''' mode the locked bank account is kept too, and focus goes to the amount instead of the bank
    ''' account.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        '-------------
        txtBabat.Text = ""
        txtRowDesc.Text = ""
        txtFishNo.Text = ""
        ucFDate2.Value = ""
        ' A new number is fetched only in New_ mode; the other modes never reach this method
        ' through Save-and-New.
        If FormMode_ = Enums.FrmNewEditModes.New_ Then Show_New_DocNo()
        ucTot.Value = 0
        '-------------
        If Not TR_RecPayH_Mode Then
            ucfTR_BankAccount.ID = -1
        End If
        '-------------
        If Not TR_RecPayH_Mode Then
            ucfTR_BankAccount.Focus()
        Else
            ucTot.Focus()
        End If
        '-------------
    End Sub

    ''' <summary>
    ''' Only in Edit with the grid visible, overwrites RowDesc on every grid row with a text built
    ''' from the type and the current document number. An unknown type writes an empty description.
    ''' </summary>
    Private Sub Change_RowDesc_Articles()
        '-------------
        Try
            If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit Then
                Dim RowDesc_ As String = ""
                Select Case TR_Fix_BankTransactionType_ID_
                    Case Enums.TR_Fix_BankTransactionType.WAREZ_BE_HESABE_BANK
                        RowDesc_ = "واریز به حساب بانکی به شماره برگه " & txtDocNo.Text
                    Case Enums.TR_Fix_BankTransactionType.BARGHERARI_AZ_HESABE_BANK
                        RowDesc_ = "برداشت از حساب بانکی به شماره برگه " & txtDocNo.Text
                End Select
                For rCount As Integer = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1  'کل سطرها
                    AC_ucAutoDoc1.GridEX1.GetRow(rCount).BeginEdit()
                    AC_ucAutoDoc1.GridEX1.GetRow(rCount).Cells("RowDesc").Value = RowDesc_
                    AC_ucAutoDoc1.GridEX1.GetRow(rCount).EndEdit()
                Next
            End If
        Catch ex As Exception

        End Try
        '-------------
    End Sub

    ''' <summary>
    ''' Asks the data layer for the next document number of the current type; on an exception the
    ''' existing text is left as it is.
    ''' </summary>
    Private Sub Show_New_DocNo()
        '-------------
        Try
            Dim BankTransaction_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
            txtDocNo.Text = BankTransaction_.Get_New_DocNo(TR_Fix_BankTransactionType_ID_).ToString
        Catch ex As Exception
        End Try
        '-------------
    End Sub

    ''' <summary>
    ''' Looks up the account-tree IDs linked to the selected coffer and bank account, then assigns
    ''' them to grid rows 1 and 2. For WAREZ_BE_HESABE_BANK, row 1 gets the bank and row 2 the
    ''' coffer; for BARGHERARI_AZ_HESABE_BANK the order is reversed. Errors are collected in Err_
    ''' and shown once at the end.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        '-------------------
        Dim Res_ As Boolean = False

        '-------------------
        Try
            ERP_Common.PublicVariables.Err_.ClearErr()
            ' If a lookup is empty, its ReturnId is -1, and that value is passed on to
            ' Get_AC_AccountTree_ID.
            Dim TR_BankAccount_ID_ As Int64 = ucfTR_BankAccount.ReturnId
            Dim TR_Coffer_ID_ As Int64 = ucfTR_Coffer.ReturnId
            Dim AC_AccountTree_ForOtherParts_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts
            '-------------------
            Select Case TR_Fix_BankTransactionType_ID_
                Case Enums.TR_Fix_BankTransactionType.WAREZ_BE_HESABE_BANK
                    Dim AC_AccountTree_Coffer_ID_ As Int64 = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AccountTreeEffectOnOtherPart.TR_Coffer, TR_Coffer_ID_)
                    Dim AC_AccountTree_Bank_ID_ As Int64 = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AccountTreeEffectOnOtherPart.TR_BankAccount, TR_BankAccount_ID_)
                    '-------------------
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_Bank_ID_)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_Coffer_ID_)
                Case Enums.TR_Fix_BankTransactionType.BARGHERARI_AZ_HESABE_BANK
                    Dim AC_AccountTree_Coffer_ID_ As Int64 = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AccountTreeEffectOnOtherPart.TR_Coffer, TR_Coffer_ID_)
                    Dim AC_AccountTree_Bank_ID_ As Int64 = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AccountTreeEffectOnOtherPart.TR_BankAccount, TR_BankAccount_ID_)
                    '-------------------
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_Coffer_ID_)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_Bank_ID_)
            End Select
            '-------------------
            Res_ = True
            '-------------------
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        '-------------------
        If Not Res_ Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Called from FormLoadEvents only when WorkflowMode is set, so one workflow step cannot
    ''' produce several records through Save-and-New.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        '-------------------
        If WorkflowMode Then
            btnSaveAndNew.Enabled = False
        End If
        '-------------------
    End Sub

#End Region

#Region "Load And Save Settings"
    Private Sub LoadSettings()
        '-------------------
        Try
        Catch ex As Exception
        End Try
        '-------------------
    End Sub

    Private Sub SaveSettings()
        '-------------------
        Try
        Catch ex As Exception
        End Try
        '-------------------
    End Sub

    Private Sub SetUserAccess()
        '-------------------

        '-------------------
    End Sub

#End Region

End Class
