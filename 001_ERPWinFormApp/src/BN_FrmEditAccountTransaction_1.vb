Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Imports ERP_Common

''' <summary>
''' Form that finalizes one transfer row, chosen by RowID_. On load it reads that row and the user's
''' default coffer. On save, Validating_ cleans and checks the inputs, then UPDATE_ writes every
''' entry in one SqlTransaction, and SaveData finally refreshes the calling grid.
''' </summary>
Public Class BN_FrmEditAccountTransaction_1

#Region "Variable Declarations"

    ''' <summary>
    ''' Key of the BN_AccountTransaction row being finalized. It must be set before the form is
    ''' shown, because FormLoadEvents reads it through SHOW_INFO_, and every write in UPDATE_ is
    ''' keyed or linked by it.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Set by the opener. After a successful save it is refilled only when it is a
    ''' BN_FrmNewAccountTransaction_3 that is still visible; any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Filled from the current user's settings in Show_TR_Coffer_Info. Validating_ refuses to save
    ''' while it is still -1, because UPDATE_ passes it to the transfer row and to every cash
    ''' document it creates.
    ''' </summary>
    Private TR_Coffer_ID_ As Long = -1

#End Region

#Region "Form Event Handlers"

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.SaveSettings()
    End Sub
    ''' <summary>
    ''' KeyPreview is on in the designer, so these keys reach the form before the focused control.
    ''' F3 and Esc go through PerformClick, so a shortcut follows exactly the same path as clicking
    ''' the button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case (e.KeyCode)

            Case Keys.F2

            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()

            Case Keys.Escape
                Me.btnExit.PerformClick()
        End Select
    End Sub
    ''' <summary>
    ''' Enter is turned into Tab to move focus to the next control. Suppressing the key press keeps
    ''' the Enter from also acting on the text box. The read-only boxes are included so Enter walks
    ''' through them as well.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPayToPersonName.KeyDown, txtPayToNo.KeyDown, txtPayToWage2.KeyDown, txtPayToWage1.KeyDown, txtPayToBranch.KeyDown, txtPayToBank.KeyDown, txtPayToAccountNo.KeyDown, txtOutPrice.KeyDown, txtAccountNo.KeyDown, txtTR_Coffer_ID_N.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' One handler serves both radio buttons. The selector is reset to -1 on every change, so a
    ''' bank account chosen earlier is dropped when switching to the coffer. Switching back requires
    ''' choosing an account again, which Validating_ checks through ReturnId.
    ''' </summary>
    Private Sub optFromCoffer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFromCoffer.CheckedChanged, optFromBankAccount.CheckedChanged
        lblTR_BankAccount.Enabled = False
        lblTR_BankAccount_Star.Visible = False
        ucfTR_BankAccount.ButtonEnabled = False
        ucfTR_BankAccount.ID = -1
        If optFromBankAccount.Checked = True Then
            lblTR_BankAccount.Enabled = True
            lblTR_BankAccount_Star.Visible = True
            ucfTR_BankAccount.ButtonEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' Rewrites the amount with thousands separators and shows it in words. For example, 1234567
    ''' becomes "1,234,567". The "#,##0" format rounds fractions, so 12.6 shows as "13". Non-numeric
    ''' text leaves the words label empty, and any exception is swallowed. The End key press keeps
    ''' the caret at the end after Text is reassigned.
    ''' </summary>
    Private Sub txtOutPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutPrice.TextChanged
        Try
            lblOutPrice_Horof.Text = ""
            If IsNumeric(sender.Text) Then
                sender.Text = CDec(sender.Text).ToString("#,##0")
                lblOutPrice_Horof.Text = Fa_Money.Fa_Money(sender.Text) & " ریال "

                If sender.Focused = True Then sender.Select(sender.Text.Length, 0)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same formatting as the amount, for the fee taken from the customer. The formatted text stays
    ''' parseable by IsNumeric and CDec, which Validating_ and UPDATE_ rely on.
    ''' </summary>
    Private Sub txtPayToWage1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPayToWage1.TextChanged
        Try
            lblPayToWage1_Horof.Text = ""
            If IsNumeric(sender.Text) Then
                sender.Text = CDec(sender.Text).ToString("#,##0")
                lblPayToWage1_Horof.Text = Fa_Money.Fa_Money(sender.Text) & " ریال "

                If sender.Focused = True Then sender.Select(sender.Text.Length, 0)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same formatting, for the fee paid to the bank.
    ''' </summary>
    Private Sub txtPayToWage2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPayToWage2.TextChanged
        Try
            lblPayToWage2_Horof.Text = ""
            If IsNumeric(sender.Text) Then
                sender.Text = CDec(sender.Text).ToString("#,##0")
                lblPayToWage2_Horof.Text = Fa_Money.Fa_Money(sender.Text) & " ریال "

                If sender.Focused = True Then sender.Select(sender.Text.Length, 0)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

#End Region

#Region "Other Routines"

    ''' <summary>
    ''' Steps run strictly in order: validate, write, then close. The caller is refreshed only after
    ''' a successful write. The only shown call passes True, so the form closes before the calling
    ''' grid reloads.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not Me.Validating_() Then Return

        If Not UPDATE_() Then Return

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Me.CLEAR_DATA_()
        End If

        ' The TypeOf test guards the cast. Refilling only a visible form avoids reloading a grid
        ' the user cannot see.
        If Not IsNothing(CalledForm_) Then
            If TypeOf (CalledForm_) Is BN_FrmNewAccountTransaction_3 Then
                Dim Frm As BN_FrmNewAccountTransaction_3 = CalledForm_
                If Frm.Visible Then Frm.Fill_Grid()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Has side effects. It rewrites the recipient text boxes with cleaned values, which are the
    ''' exact strings UPDATE_ later stores. It also forces a fee type combo to index 2 when its fee
    ''' is zero. Checks run in order, stopping at the first failure with a message and focus on the
    ''' offending control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim Obj As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
        Dim Obj_2 As New ERP_DatabaseLayer.Banking.BN_Account

        ' Trimming and removing extra blanks happen before GetFarsi, and both passes write back to
        ' the boxes, so what the user sees after a failed save is what would be stored.
        txtPayToPersonName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToPersonName.Text.Trim)
        txtPayToBank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToBank.Text.Trim)
        txtPayToBranch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToBranch.Text.Trim)
        txtPayToNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToNo.Text.Trim)
        txtPayToAccountNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToAccountNo.Text.Trim)

        txtPayToPersonName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToPersonName.Text.Trim)
        txtPayToBank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToBank.Text.Trim)
        txtPayToBranch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToBranch.Text.Trim)
        txtPayToNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToNo.Text.Trim)
        txtPayToAccountNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToAccountNo.Text.Trim)

        ' General edit permission is checked before any database lookup about this transfer.
        If Not General.GN_Validation.CanEdit(True) Then Return False

        ' A non-empty finalization date means the row was already finalized. The check runs at
        ' save time, not load time, so a finalization made by another user while this form was
        ' open is caught.
        If Obj.Get_PayToFDate(RowID_).Trim.Length > 0 Then
            Msg.Err("ثبت نهایی این حواله قبلآ توسط کاربر دیگری انجام شده است" & vbNewLine & vbNewLine & "امکان ادامه عملیات وجود ندارد", "خطا")
            Return False
        End If

        ' A coffer is required even when the money comes from a bank account, because fee cash
        ' documents and the transfer row itself record the coffer.
        If TR_Coffer_ID_ = -1 Then
            Msg.Err("صندوق یافت نشد" & vbNewLine & vbNewLine & "برای انجام عملیات صندوقداری برای کاربر جاری صندوق پیش فرض تعیین نمایید" & vbNewLine & vbNewLine & "از قسمت امنیت و تنظیمات مخصوص کاربر میتوانید این کار را انجام دهید", "خطا")
            txtTR_Coffer_ID_N.Focus()
            Return False
        End If

        If optFromCoffer.Checked = False And optFromBankAccount.Checked = False Then
            Msg.Err("منبع انتقال وجه مشخص نمی باشد", "خطا")
            Return False
        End If

        ' ReturnId is -1 when nothing has been picked in the selector.
        If optFromBankAccount.Checked AndAlso ucfTR_BankAccount.ReturnId = -1 Then
            Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccount.Focus()
            Return False
        End If

        If txtPayToBank.Text.Trim.Length = 0 Then
            Msg.Err("نام بانک گیرنده را وارد نمایید", "خطا")
            txtPayToBank.Focus()
            Return False
        End If

        If txtPayToBranch.Text.Trim.Length = 0 Then
            Msg.Err("نام شعبه گیرنده را وارد نمایید", "خطا")
            txtPayToBranch.Focus()
            Return False
        End If

        If txtPayToAccountNo.Text.Trim.Length = 0 Then
            Msg.Err("شماره حساب گیرنده را وارد نمایید", "خطا")
            txtPayToAccountNo.Focus()
            Return False
        End If

        If txtPayToPersonName.Text.Trim.Length = 0 Then
            Msg.Err("نام صاحب حساب را وارد نمایید", "خطا")
            txtPayToPersonName.Focus()
            Return False
        End If

        ' Test_Date returns an empty string for a valid date and otherwise the error text that is
        ' shown. The box is read-only and filled from the server date at load.
        If FarsiDate.Test_Date(maskPayToFDate.Text) <> "" Then
            Msg.Err(FarsiDate.Test_Date(maskPayToFDate.Text), "خطا")
            maskPayToFDate.Focus()
            Return False
        End If

        If txtPayToNo.Text.Trim.Length = 0 Then
            Msg.Err("شماره حواله/سند را وارد نمایید", "خطا")
            txtPayToNo.Focus()
            Return False
        End If

        ' IsNumeric accepts the comma-formatted text produced by TextChanged, so the CDec calls
        ' below parse it.
        If Not IsNumeric(txtPayToWage1.Text) Then
            Msg.Err("کارمزد دریافتی از مشتری صحیح نمی باشد", "خطا")
            txtPayToWage1.Focus()
            Return False
        End If
        If CDec(txtPayToWage1.Text) < 0 Then
            Msg.Err("کارمزد دریافتی از مشتری صحیح نمی باشد", "خطا")
            txtPayToWage1.Focus()
            Return False
        End If

        ' Index 2 is the choice used for a zero fee. A positive fee must use index 0 (cash) or
        ' index 1 (deduction), matching the Select Case in UPDATE_.
        If CDec(txtPayToWage1.Text) > 0 Then
            If cboPayToWage1Type.SelectedIndex = 2 Then
                Msg.Err("نحوه دریافت کارمزد مشخص نمی باشد", "خطا")
                cboPayToWage1Type.Focus()
                Return False
            End If
        End If

        ' Forcing index 2 for a zero fee means UPDATE_ writes no fee entries for it, whatever the
        ' user had picked.
        If CDec(txtPayToWage1.Text) = 0 Then cboPayToWage1Type.SelectedIndex = 2

        ' For a deduction from the customer's account, reads the remaining balance on the
        ' account's latest transaction. The fee must leave a positive balance. With a balance of
        ' 50,000, a fee of 50,000 gives 0 and is refused, while 49,999 passes and leaves 1.
        ' UPDATE_ recomputes the balance inside its transaction.
        If cboPayToWage1Type.SelectedIndex = 1 Then
            Dim AccTransOld_RowID As Long = Obj_2.Get_BN_AccountTransaction_ID_Last(Obj.Get_BN_Account_ID(RowID_))
            Dim RemainedPrice_, RemainedPriceNew_ As Decimal
            RemainedPrice_ = Obj.Get_RemainedPrice(AccTransOld_RowID)
            RemainedPriceNew_ = RemainedPrice_ - CDec(txtPayToWage1.Text)
            If RemainedPriceNew_ <= 0 Then
                Msg.Err("موجودی حساب جهت کسر کارمزد کافی نمی باشد" & vbNewLine & vbNewLine & "موجودی حساب : " & RemainedPrice_.ToString("#,##0") & " ریال " & vbNewLine & Fa_Money.Fa_Money(RemainedPrice_) & " ریال ", "خطا")
                cboPayToWage1Type.Focus()
                Return False
            End If
        End If

        ' Same numeric and sign rules as the customer fee, applied to the fee paid to the bank.
        If Not IsNumeric(txtPayToWage2.Text) Then
            Msg.Err("کارمزد پرداختی به بانک صحیح نمی باشد", "خطا")
            txtPayToWage2.Focus()
            Return False
        End If
        If CDec(txtPayToWage2.Text) < 0 Then
            Msg.Err("کارمزد پرداختی به بانک صحیح نمی باشد", "خطا")
            txtPayToWage2.Focus()
            Return False
        End If

        If CDec(txtPayToWage2.Text) > 0 Then
            If cboPayToWage2Type.SelectedIndex = 2 Then
                Msg.Err("نحوه پرداخت کارمزد مشخص نمی باشد", "خطا")
                cboPayToWage2Type.Focus()
                Return False
            End If
        End If
        If CDec(txtPayToWage2.Text) = 0 Then cboPayToWage2Type.SelectedIndex = 2

        ' Deducting the bank fee from a bank account uses the selector's ReturnId. That is -1 when
        ' the coffer is the source, so this combination is refused.
        If cboPayToWage2Type.SelectedIndex = 1 AndAlso optFromCoffer.Checked = True Then
            Msg.Err("در صورت کسر کارمزد پرداختی از حساب بانکی، منبع انتقال وجه نمیتواند از صندوق انتخاب گردد", "خطا")
            cboPayToWage2Type.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Every data-layer object is built on the same connection and transaction. Each step returns
    ''' False on failure and jumps to Final without committing. Result becomes True only after
    ''' Commit, and MsgErr runs on every other path, including a swallowed exception.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        ' Clears earlier error state so MsgErr at the end reports only this attempt.
        PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Tr As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim AccTrans As New ERP_DatabaseLayer.Banking.BN_AccountTransaction(Tr, Cn)
            Dim TR_Cash__ As New ERP_DatabaseLayer.Treasury.TR_Cash(Tr, Cn)
            Dim BN_AccountOwner_ As New ERP_DatabaseLayer.Banking.BN_AccountOwner(Tr, Cn)
            Dim TR_BankTransaction_2 As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2(Tr, Cn)
            Dim TR_BankTransactionType__ As New ERP_DatabaseLayer.Treasury.TR_BankTransactionType(Tr, Cn)
            Dim BN_AccountTransaction_ As New ERP_DatabaseLayer.Banking.BN_AccountTransaction(Tr, Cn)
            Dim BN_Account_ As New ERP_DatabaseLayer.Banking.BN_Account(Tr, Cn)

            ' Read through the transaction-bound object, so this lookup runs inside the same
            ' transaction as the writes.
            Dim BN_Account_ID_ As Long = AccTrans.Get_BN_Account_ID(RowID_)
            Dim AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc
            ' Defaults to the coffer and switches to banking only when the bank option is checked.
            ' Validating_ guarantees that one of the two options is checked.
            Dim PayToBankAccountOrCoffer As ERP_Common.Enums.PayToBankAccountOrCoffer = ERP_Common.Enums.PayToBankAccountOrCoffer.coffer
            If optFromBankAccount.Checked = True Then PayToBankAccountOrCoffer = ERP_Common.Enums.PayToBankAccountOrCoffer.banking

            ' Stores the recipient details, date, both fees and both fee type indexes on the
            ' transfer row first. The selector's ReturnId is passed even for the coffer, where it
            ' is -1.
            If Not AccTrans.Update_PayTo_INFO(RowID_, TR_Coffer_ID_, ucfTR_BankAccount.ReturnId, txtPayToBank.Text, txtPayToBranch.Text, txtPayToAccountNo.Text, txtPayToPersonName.Text, txtPayToNo.Text, maskPayToFDate.Text, CDec(txtPayToWage1.Text), CDec(txtPayToWage2.Text), PayToBankAccountOrCoffer, cboPayToWage1Type.SelectedIndex, cboPayToWage2Type.SelectedIndex) Then GoTo Final

            ' The account owner's person is the party on every cash document created below.
            Dim GN_Person_ID_ As Long = BN_AccountOwner_.Get_GN_Person_ID(BN_Account_ID_)

            ' The main transfer has two paths. From the coffer, it writes a cash Payment document
            ' for the transfer amount. From the bank, it writes a bank transaction on the selected
            ' account, using the fixed "Pay_To_Bank_Customers" type and the transfer number as its
            ' reference. Both are linked to RowID_ and get fresh unique ids and document numbers.
            If optFromCoffer.Checked = True Then
                Dim CashDocUnique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                Dim CashDocNo As Long = TR_Cash__.Get_New_DocNo(ERP_Common.Enums.TR_Fix_CashType.Payment)
                Dim CashDocDesc As String = "انتقال وجه بابت برداشت از حساب بانکی شماره " & txtAccountNo.Text & " "
                ' The amount box is read-only and filled from the transfer row; CDec parses its
                ' comma-formatted text.
                If Not TR_Cash__.Insert_(ERP_Common.Enums.TR_Fix_CashType.Payment, GN_Person_ID_, TR_Coffer_ID_, CDec(txtOutPrice.Text), "", maskPayToFDate.Text, CashDocNo, CashDocDesc, -1, RowID_, CashDocUnique) Then GoTo Final
            Else
                If optFromBankAccount.Checked = True Then
                    Dim TR_BankTransactionUnique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    Dim TR_BankTransaction_DocNo As Long = TR_BankTransaction_2.Get_New_DocNo(ERP_Common.Enums.TR_Fix_BankTransactionType.Payment)
                    Dim TR_BankTransactionDesc As String = "انتقال وجه بابت برداشت از حساب بانکی شماره " & txtAccountNo.Text & " "
                    Dim TR_BankTransactionType__RowID_ As Long = TR_BankTransactionType__.Get_RowID_By_FixRecordID("Pay_To_Bank_Customers")
                    If Not TR_BankTransaction_2.Insert_(TR_BankTransactionType__RowID_, CLng(ucfTR_BankAccount.ReturnId), CDec(txtOutPrice.Text), "", maskPayToFDate.Text, TR_BankTransaction_DocNo, maskPayToFDate.Text, txtPayToNo.Text, TR_BankTransactionDesc, RowID_, TR_BankTransactionUnique) Then GoTo Final
                End If
            End If

            ' Customer fee handling by index: 0 writes a cash Debtor document in the coffer, 1
            ' deducts the fee from the customer's account, and 2 writes nothing.
            Select Case cboPayToWage1Type.SelectedIndex
                Case 0
                    'Pay Wage from Customer by Coffer
                    Dim CashDoc_DocUnique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    Dim CashDoc_DocNo As Long = TR_Cash__.Get_New_DocNo(ERP_Common.Enums.TR_Fix_CashType.Debtor)
                    Dim CashDoc_DocDesc As String = "کارمزد انتقال وجه مربوط به حساب بانکی شماره " & txtAccountNo.Text & " "
                    If Not TR_Cash__.Insert_(ERP_Common.Enums.TR_Fix_CashType.Debtor, GN_Person_ID_, TR_Coffer_ID_, CDec(txtPayToWage1.Text), "", maskPayToFDate.Text, CashDoc_DocNo, CashDoc_DocDesc, -1, RowID_, CashDoc_DocUnique) Then GoTo Final

                Case 1
                    ' The balance is recomputed inside the transaction. For example, a balance of
                    ' 1,000,000 with a fee of 20,000 gives a new account row whose remaining
                    ' balance is 980,000.
                    Dim AccTrans_ID_Last As Long = BN_Account_.Get_BN_AccountTransaction_ID_Last(BN_Account_ID_)
                    Dim RemainedPrice_, RemainedPriceNew_ As Decimal
                    RemainedPrice_ = BN_AccountTransaction_.Get_RemainedPrice(AccTrans_ID_Last)
                    RemainedPriceNew_ = RemainedPrice_ - CDec(txtPayToWage1.Text)
                    'Pay Wage from Customer by Deduct from his BankAccount
                    Dim T_Unique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    If Not BN_AccountTransaction_.Insert_(BN_Account_ID_, 20, -1, TR_Coffer_ID_, maskPayToFDate.Text, ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute, 0, CDec(txtPayToWage1.Text), RemainedPriceNew_, "", "", "", "", "", "کارمزد انتقال وجه", -1, "", "", "", -1, "", "", "", "", "", -1, "", "", "", "", -1, -1, T_Unique) Then GoTo Final
                    ' Insert_ returns only a Boolean, so the new row's RowID is found through the
                    ' unique identifier generated just before the insert.
                    Dim AccTransInfo_RowID As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("BN_AccountTransaction", T_Unique))

                    ' The cash Debtor document for the deducted fee is linked to the new account
                    ' row, not to the transfer row.
                    Dim CashDocUnique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    Dim CashDocNo As Long = TR_Cash__.Get_New_DocNo(ERP_Common.Enums.TR_Fix_CashType.Debtor)
                    Dim CashDocDesc As String = "کارمزد انتقال وجه، کسر شده از حساب بانکی شماره " & txtAccountNo.Text & " "
                    If Not TR_Cash__.Insert_(ERP_Common.Enums.TR_Fix_CashType.Debtor, GN_Person_ID_, TR_Coffer_ID_, CDec(txtPayToWage1.Text), "", maskPayToFDate.Text, CashDocNo, CashDocDesc, -1, AccTransInfo_RowID, CashDocUnique) Then GoTo Final

                    ' Links the fee row to the transfer, then moves the account's last-transaction
                    ' pointer to it. The next balance lookup therefore starts from the fee row and
                    ' sees the reduced balance.
                    If Not AccTrans.Update_BN_AccountTransaction_ID_PayToWage1(RowID_, AccTransInfo_RowID) Then GoTo Final
                    If Not BN_Account_.Update_BN_AccountTransaction_ID_Last(BN_Account_ID_, AccTransInfo_RowID) Then GoTo Final
            End Select

            ' Bank fee handling by index: 0 pays it in cash from the coffer, and 1 records a bank
            ' transaction on the selected account, with the same type as the transfer. Validating_
            ' ensures index 1 only occurs with a bank source.
            Select Case cboPayToWage2Type.SelectedIndex
                Case 0
                    'Pay Wage to Bank by Coffer
                    Dim CashDoc_DocUnique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    Dim CashDoc_DocNo As Long = TR_Cash__.Get_New_DocNo(ERP_Common.Enums.TR_Fix_CashType.Payment)
                    Dim CashDoc_DocDesc As String = "کارمزد انتقال وجه مربوط به حساب بانکی شماره " & txtAccountNo.Text & " "
                    If Not TR_Cash__.Insert_(ERP_Common.Enums.TR_Fix_CashType.Payment, GN_Person_ID_, TR_Coffer_ID_, CDec(txtPayToWage2.Text), "", maskPayToFDate.Text, CashDoc_DocNo, CashDoc_DocDesc, -1, RowID_, CashDoc_DocUnique) Then GoTo Final

                Case 1
                    'Pay Wage to Bank by Deduct from this BankAccount
                    Dim TR_BankTransactionUnique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    Dim TR_BankTransaction_DocNo As Long = TR_BankTransaction_2.Get_New_DocNo(ERP_Common.Enums.TR_Fix_BankTransactionType.Payment)
                    Dim TR_BankTransactionDesc As String = "کارمزد انتقال وجه مربوط به حساب بانکی شماره " & txtAccountNo.Text & " "
                    Dim TR_BankTransactionType__RowID_ As Long = TR_BankTransactionType__.Get_RowID_By_FixRecordID("Pay_To_Bank_Customers")
                    If Not TR_BankTransaction_2.Insert_(TR_BankTransactionType__RowID_, CLng(ucfTR_BankAccount.ReturnId), CDec(txtPayToWage2.Text), "", maskPayToFDate.Text, TR_BankTransaction_DocNo, maskPayToFDate.Text, txtPayToNo.Text, TR_BankTransactionDesc, RowID_, TR_BankTransactionUnique) Then GoTo Final
            End Select

            ' The accounting voucher is created last, from the transfer row, so it runs after
            ' every entry above has been written in the same transaction.
            Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)
            AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.unknown
            AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.PayToBankAfterConfirm
            If Not AC_AutoDoc_.Create_AutoDoc(RowID_, maskPayToFDate.Text, AutoDoc, ERP_Common.Enums.GN_Fix_Systems.BankManagement) Then GoTo Final

            ' The only commit point; reaching it means every step above returned True.
            Tr.Commit()
            Result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
' Reached on success and on every failure. Closing the connection with the transaction still
' uncommitted discards all writes made in it.
Final:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Not Result Then PublicVariables.Err_.MsgErr()
        Return Result
    End Function

    ''' <summary>
    ''' Loads the transfer row by RowID_ into the recipient boxes and the amount (whose TextChanged
    ''' formats it). It then uses the row's account id to show the account number and fill the owner
    ''' combo. If the row is missing, the account id stays -1 and the later lookups run with -1.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try

            Dim BN_Account_ID_ As Long = -1
            Dim Obj As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
            Dim Tb As New DataTable
            Tb = Obj.Select_By_RowID(RowID_)
            If Tb.Rows.Count > 0 Then
                Me.txtPayToBank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Tb.Rows(0)("PayToBank"), "")
                Me.txtPayToBranch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Tb.Rows(0)("PayToBranch"), "")
                Me.txtPayToAccountNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Tb.Rows(0)("PayToAccountNo"), "")
                Me.txtPayToPersonName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Tb.Rows(0)("PayToPersonName"), "")
                Me.txtOutPrice.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Tb.Rows(0)("OutPrice"), "")
                ' A missing or null account id becomes -1.
                BN_Account_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Tb.Rows(0)("BN_Account_ID"), -1))
            End If

            Dim Obj_2 As New ERP_DatabaseLayer.Banking.BN_Account
            Dim Tb_2 As New DataTable
            Tb_2 = Obj_2.Select_By_RowID(BN_Account_ID_)
            If Tb_2.Rows.Count > 0 Then
                Me.txtAccountNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Tb_2.Rows(0)("AccountNo"), "")
            End If
            ' Runs even when the account row was not found.
            Fill_Combo_BN_AccountOwner(BN_Account_ID_)
            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not Result Then PublicVariables.Err_.MsgErr()
    End Sub
    ''' <summary>
    ''' Reads the current user's default coffer from their settings and shows its name in the
    ''' read-only box. If an exception occurs it is swallowed, leaving TR_Coffer_ID_ at -1, which
    ''' Validating_ then reports.
    ''' </summary>
    Private Sub Show_TR_Coffer_Info()
        Try
            Dim Obj As New ERP_DatabaseLayer.Security.SC_AppUserSettings
            TR_Coffer_ID_ = Obj.Get_TR_Coffer_ID(PublicVariables.CurrentUserInfo_.RowID)

            Dim Tb As DataTable
            Dim Obj_ As New ERP_DatabaseLayer.Treasury.TR_Coffer
            Tb = New DataTable
            Tb = Obj_.Select_By_RowID(TR_Coffer_ID_)
            If Tb.Rows.Count > 0 Then
                Me.txtTR_Coffer_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Tb.Rows(0)("RowName"), "")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Binds the account's active owners to the combo. The count label is filled only for more than
    ''' one owner: with 3 owners it shows "3", and with one owner it stays empty.
    ''' </summary>
    Private Sub Fill_Combo_BN_AccountOwner(ByVal BN_Account_ID_ As Long)
        Try
            Dim Obj As New ERP_DatabaseLayer.Banking.BN_AccountOwner
            Dim Tb As DataTable = Obj.Select_All(ERP_Common.Enums.IsActive.Active, BN_Account_ID_, "")
            With cboBN_AccountOwner
                .DataSource = Tb
                .ValueMember = "RowID"
                .DisplayMember = "GN_Person_ID_N"
            End With

            If Tb.Rows.Count > 1 Then lblBN_AccountOwner_Count.Text = Tb.Rows.Count.ToString
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Order matters. Fee types start at index 2, and the selector gets its connection and filter
    ''' before any data loads. The coffer and transfer info load next, with user access and settings
    ''' applied after them. Setting MinimumSize to the current size stops the form from shrinking
    ''' below its designed size.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtPayToAccountNo.MaxLength = 50
        txtPayToBank.MaxLength = 50
        txtPayToBranch.MaxLength = 50
        txtPayToNo.MaxLength = 50
        txtPayToPersonName.MaxLength = 50
        txtPayToWage1.MaxLength = 15
        txtPayToWage2.MaxLength = 15
        ' The date comes from the server, and the mask is read-only, so every entry written by
        ' UPDATE_ uses this date.
        maskPayToFDate.Text = PublicVariables.FDate_Server
        cboPayToWage1Type.SelectedIndex = 2
        cboPayToWage2Type.SelectedIndex = 2
        Me.Set_ucf_Properties()
        Me.Show_TR_Coffer_Info()
        Me.SHOW_INFO_()
        Me.MinimumSize = Me.Size
        Me.SetUserAccess()
        Me.LoadSettings()
    End Sub
    ''' <summary>
    ''' Gives the bank account picker its connection string, which the designer leaves empty. It
    ''' also limits the picker to the current company's accounts through a WHERE fragment.
    ''' </summary>
    Private Sub Set_ucf_Properties()
        With ucfTR_BankAccount
            .ConnectionString = PublicVariables.CnString
            Dim FAC As String = ""
            ' For company 5 the fragment is "(GN_Company_ID = 5) ".
            FAC &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = FAC
        End With
    End Sub
    ''' <summary>
    ''' Called by SaveData when the form stays open after saving.
    ''' </summary>
    Private Sub CLEAR_DATA_()
    End Sub
    Private Sub Set_WorkflowMode()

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
#End Region

#Region "Other"
    ''' <summary>
    ''' Called from FormLoadEvents after the data is loaded and before LoadSettings.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
