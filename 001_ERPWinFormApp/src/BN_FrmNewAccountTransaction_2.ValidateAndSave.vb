Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Banking.BN_AccountTransaction
Imports ERP_Common.PublicVariables
Imports ERP_WinFormApp.General
Imports ERP_DatabaseLayer.Banking

Partial Public Class BN_FrmNewAccountTransaction_2
    Inherits System.Windows.Forms.Form

    '******************************************** [ TAG : WinFormVars] 

    '******************************************** [ TAG : WinFormFuncs]

    Private Function Validating_() As Boolean
        ' Supplies both the fresh last-transaction ID for the concurrency check and the account's
        ' blocked total.
        Dim Obj As New BN_Account
        Dim TmpDec As Decimal


        ' Runs before any check. The serial checks further down read BN_AccountBookPage_ID_, which
        ' nothing else in this method assigns.
        SET_BN_AccountBookPage_ID()


        ' Collapses extra blanks first and then applies GetFarsi. Writing the results back into
        ' the boxes means whatever is saved is exactly the normalized text the user now sees.
        Me.txtPayerOrReceiverAdrs.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtPayerOrReceiverAdrs.Text.Trim)
        Me.txtPayerOrReceiverName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtPayerOrReceiverName.Text.Trim)
        Me.txtPayerOrReceiverPhoneNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtPayerOrReceiverPhoneNumber.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Me.txtPayerOrReceiverAdrs.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtPayerOrReceiverAdrs.Text.Trim)
        Me.txtPayerOrReceiverName.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtPayerOrReceiverName.Text.Trim)
        Me.txtPayerOrReceiverPhoneNumber.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtPayerOrReceiverPhoneNumber.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text.Trim)
        ' The time box is overwritten with the server's hour and minute. Whatever the user typed
        ' is discarded, and the IS_Time check below always tests the server value.
        txtFTime.Text = ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute
        ' General permission gate. A False result stops validation before any field is examined.
        If General.GN_Validation.CanInsert(True) = False Then
            Return False
        End If



        If TR_Coffer_ID_ = -1 Then
            Msg.Err("صندوق یافت نشد" & vbCrLf & vbCrLf & "برای انجام عملیات صندوقداری برای کاربر جاری صندوق پیش فرض تعیین نمایید" & vbCrLf & vbCrLf & "از قسمت امنیت و تنظیمات مخصوص کاربر میتوانید این کار را انجام دهید", "خطا")
            Me.txtTR_Coffer_ID_N.Focus()
            Return False
        End If


        If Me.txtAccountNo.Text.Trim.Length = 0 Then
            Msg.Err("شماره حساب را وارد کنید", "خطا")
            Me.txtAccountNo.Focus()
            Return False
        End If
        If Me.BN_Account_ID_ = -1 Then
            Msg.Err("شماره حساب یافت نشد", "خطا")
            Me.txtAccountNo.Focus()
            Return False
        End If


        ' The amount rules apply in order. "abc" fails IsNumeric, "0" is rejected as zero, "-5" as
        ' negative, and "1500.5" passes the first three but is rejected by the "." test, so only
        ' whole amounts are accepted.
        If IsNumeric(Me.txtPrice.Text) = False Then
            Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            Me.txtPrice.Focus()
            Return False
        End If
        If CDec(Me.txtPrice.Text) = 0 Then
            Msg.Err("مبلغ صفر قابل قبول نمی باشد", "خطا")
            Me.txtPrice.Focus()
            Return False
        End If
        If CDec(Me.txtPrice.Text) < 0 Then
            Msg.Err("مبلغ منفی قابل قبول نمی باشد", "خطا")
            Me.txtPrice.Focus()
            Return False
        End If

        If Me.txtPrice.Text.Contains(".") Then
            Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            Me.txtPrice.Focus()
            Return False
        End If

        ' Test_Date returns an empty string for an acceptable date. Any other text is shown as the
        ' error, so the date is tested twice on failure.
        If FarsiDate.Test_Date(Me.txtFDate.Text) <> "" Then
            Msg.Err(FarsiDate.Test_Date(Me.txtFDate.Text), "خطا")
            Me.txtFDate.Focus()
            Return False
        End If

        ' No message is raised here on failure; only focus moves to the time box.
        If FarsiDate.IS_Time(Me.txtFTime.Text, "زمان") = False Then
            Me.txtFTime.Focus()
            Return False
        End If


        ' GetNumericValue falls back to 0, so an empty new-balance box passes this test. Only a
        ' computed negative balance blocks the save.
        If CDec(WelmeviaValidation.Validating.GetNumericValue(Me.txtRemainedPrice_New.Text, 0)) < 0 Then
            Msg.Err("با انجام این ثبت موجودی حساب منفی می گردد" & vbCrLf & "ادامه عملیات ممکن نیست", "خطا")
            Me.txtPrice.Focus()
            Return False
        End If


        ' -1 from the selector means no slip type is chosen. This runs before the serial checks,
        ' because those depend on the chosen type.
        If Me.ucfBN_Fix_AccountTransactionType2.ReturnId = -1 Then
            Msg.Err("نوع سند را انتخاب نمایید", "خطا")
            Me.ucfBN_Fix_AccountTransactionType2.Focus()
            Return False
        End If

        If txtDocSerial.Text.Trim.Length = 0 Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            Me.txtDocSerial.Focus()
            Return False
        End If

        ' The book page must exist and must not be banned only for these two slip types. Other
        ' types accept any non-empty serial.
        Select Case Me.ucfBN_Fix_AccountTransactionType2.ReturnId
            Case ERP_Common.Enums.BN_Fix_AccountTransactionType.واریز, ERP_Common.Enums.BN_Fix_AccountTransactionType.برداشت_نقدی

                If BN_AccountBookPage_ID_ = -1 Then
                    Msg.Err("سریال برگه معتبر نمی باشد", "خطا")
                    Me.txtDocSerial.Focus()
                    Return False
                End If



                Dim AccountBookPage As New BN_AccountBookPage
                ' A banned page aborts the save, and the stored ban reason is appended to the
                ' error text.
                If AccountBookPage.Get_IsBanned(BN_AccountBookPage_ID_) = True Then
                    Dim BanReason As String = AccountBookPage.Get_BanReason(BN_AccountBookPage_ID_)
                    Msg.Err("این برگه مسدود شده است" & vbCrLf & vbCrLf & "دلیل مسدودی: " & BanReason, "خطا")
                    Me.txtDocSerial.Focus()
                    Return False
                End If

        End Select

        ' Optimistic concurrency check. If any transaction was posted on this account since
        ' BN_AccountTransaction_ID_Last_ was recorded, the displayed old and new balances are
        ' stale and the save is refused.
        If Obj.Get_BN_AccountTransaction_ID_Last(BN_Account_ID_) <> BN_AccountTransaction_ID_Last_ Then
            Msg.Err("توسط کاربر دیگری برای این حساب تراکنش ثبت شده است" & vbCrLf & "موجودی حساب تغییر یافته است" & vbCrLf & "ادامه عملیات ممکن نیست", "خطا")
            Me.txtAccountNo.Focus()
            Return False
        End If

        ' Balance rules depend on Variz_Or_Bardasht_. The first case has no rules, so only the
        ' second case below can fail here.
        Select Case Variz_Or_Bardasht_
            Case Variz_Or_Bardasht.واریز

            Case Variz_Or_Bardasht.برداشت
                ' The blocked total is enforced only for these three transaction types. For
                ' example, a blocked total of 5,000,000 with a new balance of 3,000,000 fails,
                ' while a new balance of 5,000,000 passes because the test is strictly greater.
                If Me.BN_Fix_AccountTransactionType_ID_ = ERP_Common.Enums.BN_Fix_AccountTransactionType.سپرده_تضمین_وام Or _
                Me.BN_Fix_AccountTransactionType_ID_ = ERP_Common.Enums.BN_Fix_AccountTransactionType.واریز_به_حساب_دیگر Or _
                Me.BN_Fix_AccountTransactionType_ID_ = ERP_Common.Enums.BN_Fix_AccountTransactionType.چک_پرداختی Then
                    TmpDec = Obj.Get_BannedTot(BN_Account_ID_)
                    If TmpDec > CDec(Me.txtRemainedPrice_New.Text) Then
                        Msg.Err("بدلیل مسدودی حساب حق برداشت این مقدار وجه را ندارد" & vbCrLf & "ادامه عملیات ممکن نیست", "خطا")
                        Me.txtPrice.Focus()
                        Return False
                    End If
                End If


                ' Without the close box ticked, the new balance must not fall below the
                ' application's minimum balance setting. For example, a minimum of 100,000 and a
                ' new balance of 99,999 fails.
                If Me.chkCloseAccount.Checked = False Then
                    Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                    If CDec(Me.txtRemainedPrice_New.Text) < GN_AppSetting.Get_MinimumBalance Then
                        Msg.Err("مانده حساب از حداقل مانده مجاز کمتر می باشد" & vbCrLf & "ادامه عملیات ممکن نیست", "خطا")
                        Me.txtPrice.Focus()
                        Return False
                    End If
                Else
                    ' When closing the account, the minimum balance is not applied. Instead the
                    ' new balance must be exactly 0, so the amount must equal the old balance.
                    If CDec(Me.txtRemainedPrice_New.Text) <> 0 Then
                        Msg.Err("در صورت بستن حساب مانده حساب باید صفر شود" & vbCrLf & "ادامه عملیات ممکن نیست", "خطا")
                        Me.txtPrice.Focus()
                        Return False
                    End If
                End If

        End Select

        ' The payment detail checks switch on the BN_Fix_AccountTransactionType_ID_ field, not on
        ' the selector's ReturnId used above. Types with empty cases need no extra details.
        Select Case BN_Fix_AccountTransactionType_ID_
            Case ERP_Common.Enums.BN_Fix_AccountTransactionType.برداشت_بانک

            Case ERP_Common.Enums.BN_Fix_AccountTransactionType.پرداخت_پوز
                Dim ErrMsg As String = "اطلاعات مربوط به پوز بانکی ناقص می باشد" & vbCrLf & vbCrLf
                ' POS_INFO_ must name a POS terminal. -1 is the value CLEAR_DATA_ leaves when none
                ' was picked.
                If POS_INFO_.TR_BankAccountPOS_ID = -1 Then
                    Msg.Err(ErrMsg & "پوز بانکی انتخاب نشده است", "خطا")
                    Me.btnMoreInfo.Focus()
                    Return False
                End If

            Case ERP_Common.Enums.BN_Fix_AccountTransactionType.برداشت_حواله_کاغذی
                Dim ErrMsg As String = "اطلاعات مربوط به حواله بانکی ناقص می باشد" & vbCrLf & vbCrLf
                If Draft_INFO_.TR_BankAccount_ID = -1 Then
                    Msg.Err(ErrMsg & "حساب بانکی انتخاب نشده است", "خطا")
                    Me.btnMoreInfo.Focus()
                    Return False
                End If


            Case ERP_Common.Enums.BN_Fix_AccountTransactionType.چک_دریافتی

            Case ERP_Common.Enums.BN_Fix_AccountTransactionType.سپرده_تضمین_وام

            Case ERP_Common.Enums.BN_Fix_AccountTransactionType.واریز_به_حساب_دیگر

                Dim ErrMsg As String = "اطلاعات مربوط به حساب بانکی دریافت کننده وجه ناقص می باشد" & vbCrLf & vbCrLf
                ' A blank destination account number is treated as missing transfer details. Trim
                ' means an entry of spaces also fails.
                If PayTo_INFO_.PayToAccountNo.Trim = "" Then
                    WelmeviaLibrary.Msg.Err(ErrMsg & "مشخصات حساب بانکی مشتری وارد نشده است", "خطا")
                    Me.btnMoreInfo.Focus()
                    Return False
                End If


            Case ERP_Common.Enums.BN_Fix_AccountTransactionType.چک_پرداختی
                Dim ErrMsg As String = "اطلاعات مربوط به چک پرداختی ناقص می باشد" & vbCrLf & vbCrLf
                ' The cheque check runs in three steps: a bank account must be chosen, the cheque
                ' page must not already be used by another cheque payment, and the page must not
                ' be voided.
                If ChequePay_INFO_.TR_BankAccount_ID = -1 Then
                    Msg.Err(ErrMsg & "حساب بانکی انتخاب نشده است", "خطا")
                    Me.btnMoreInfo.Focus()
                    Return False
                End If

                Dim TRP_ChequePayH As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
                If TRP_ChequePayH.IsUnique_TR_ChequeBookPage_ID(Me.ChequePay_INFO_.TR_ChequeBookPage_ID, -1) = False Then
                    Msg.Err("شماره چک انتخاب شده تکراری می باشد", "خطا")
                    Me.btnMoreInfo.Focus()
                    Return False
                End If

                Dim IsVoid As Boolean = False
                Dim Obj_TR_ChequeBookPage As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
                Dim TableTemp As DataTable = Obj_TR_ChequeBookPage.Select_By_RowID(ChequePay_INFO_.TR_ChequeBookPage_ID)
                If TableTemp.Rows.Count > 0 Then
                    ' GetNumericValue defaults to -1, and CBool(-1) is True. A page row whose
                    ' IsVoid value is missing or non-numeric is therefore treated as voided, while
                    ' a page with no row at all stays not voided.
                    IsVoid = CBool(WelmeviaValidation.Validating.GetNumericValue(TableTemp.Rows(0)("IsVoid"), -1))
                End If
                Obj_TR_ChequeBookPage = Nothing
                TableTemp = Nothing

                If IsVoid = True Then
                    Msg.Err("شماره چک انتخاب شده ابطال شده است", "خطا")
                    Me.btnMoreInfo.Focus()
                    Return False
                End If

        End Select

        ' Reached only when every applicable check passed.
        Return True

    End Function
    ''' <summary>
    ''' Validates, inserts, reports the outcome, and then either closes the form or prepares it for
    ''' the next slip on the same account.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Return

        ' INSERT_ runs only after Validating_ returns True. Its Boolean result drives both the
        ' message shown and the rest of this method.
        Dim SaveIsCorrect As Boolean = INSERT_()

        If SaveIsCorrect = True Then
            Msg.Info("عملیات با موفقیت انجام شد", "توجه")
        Else
            ' On failure the error is reported through Err_, and the form keeps all entered data
            ' for correction.
            Err_.MsgErr()
        End If

        If SaveIsCorrect = False Then
            Exit Sub
        End If

        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            ' The account number is saved before CLEAR_DATA_ empties the screen.
            Dim AccountNo_ As String = Me.txtAccountNo.Text
            CLEAR_DATA_()
            ' The text is set to empty and then back to the saved number. This makes the box's
            ' text actually change, rather than being assigned an identical value, so the same
            ' account is shown again after the reset.
            Me.txtAccountNo.Text = ""
            Me.txtAccountNo.Text = AccountNo_
            Me.txtAccountNo.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Returns the screen and every piece of state read by Validating_ to its "nothing loaded"
    ''' values. The ID fields go to -1 and the payment detail holders to empty strings and -1, so a
    ''' following save cannot reuse details from the previous slip.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.BN_Account_ID_ = -1
        Me.selected_BN_Customer_ID = -1
        Me.BN_AccountTransaction_ID_Last_ = -1

        Me.GridEX1.DataSource = Nothing
        Me.GridEX2.DataSource = Nothing
        Me.PictureBox1.Image = Nothing

        Me.PictureBox2.Image = Nothing

        Me.lblSelected_GN_Person_ID_N.Text = ""
        Me.lblFoundAccountNo.BackColor = Color.Transparent
        Me.lblFoundAccountNo.Text = ""


        Me.txtRemainedPrice_Old.Text = ""
        Me.txtPrice.Text = ""
        Me.txtRemainedPrice_New.Text = ""
        Me.txtPayerOrReceiverAdrs.Text = ""
        Me.txtPayerOrReceiverName.Text = ""
        Me.txtPayerOrReceiverPhoneNumber.Text = ""
        Me.txtRowDesc.Text = ""
        Me.txtDocSerial.Text = ""
        Me.lblPriceBeHorof.Text = ""
        Me.lblRemainedPrice_New_Info.Text = ""

        Me.lblBN_Fix_AccountPaymentType_ID_N.Text = ""
        Me.lblBN_LegalAccountType_ID_N.Text = ""
        Me.lblBN_Fix_AccountType1_ID_N.Text = ""
        Me.lblBN_Fix_AccountType2_ID_N.Text = ""
        Me.lblBN_Fix_LegalAccountType_ID_N.Text = ""

        Me.txtPaymentTypeInfo.Text = ""
        Me.txtPaymentTypeInfo.Visible = False
        Me.lblCountTransactionForCurrentDay.Text = ""
        Me.lblCountTransactionForCurrentDay.BackColor = Color.Transparent
        Me.lblCountTransactionForCurrentDay_Image.Visible = False
        Me.lblPaymentTypeInfo_Image.Visible = False
        Me.lblLegalAccCaption.Text = ""

        ' Setting the selector ID to -1 makes Validating_ demand a new slip type for the next
        ' entry.
        Me.ucfBN_Fix_AccountTransactionType2.ID = -1
        ' The blocked-funds controls are hidden as well as emptied.
        Me.lblBannedTot.Visible = False
        Me.txtBannedTot.Visible = False
        Me.txtBannedBy_N.Visible = False
        Me.txtBannedReason.Visible = False
        Me.txtBannedTot.Text = ""
        Me.txtBannedBy_N.Text = ""
        Me.txtBannedReason.Text = ""

        ' Clearing the book page ID together with the serial alarm keeps a previous slip's page
        ' from passing the serial checks for the next slip.
        BN_AccountBookPage_ID_ = -1
        Me.btnDocSerialAlarm.Visible = False
        MSG_For_Alarm_DocSerial_ = ""

        Me.chkCloseAccount.Checked = False

        ' ReDim to 0 leaves one element at index 0, not an empty array.
        ReDim Sitvasion(0)

        ' Each holder is reset to the same values Validating_ treats as "not entered", either -1
        ' or an empty account number.
        Me.POS_INFO_.POS_AccountOwnerName = ""
        Me.POS_INFO_.POS_Bank = ""
        Me.POS_INFO_.POS_CardNo = ""
        Me.POS_INFO_.TR_BankAccountPOS_ID = -1

        Me.Draft_INFO_.DraftBank = ""
        Me.Draft_INFO_.DraftBranch = ""
        Me.Draft_INFO_.DraftFDate = ""
        Me.Draft_INFO_.DraftNo = ""
        Me.Draft_INFO_.DraftPersonName = ""
        Me.Draft_INFO_.TR_BankAccount_ID = -1

        Me.PayTo_INFO_.PayToAccountNo = ""
        Me.PayTo_INFO_.PayToBank = ""
        Me.PayTo_INFO_.PayToBranch = ""
        Me.PayTo_INFO_.PayToPersonName = ""

        Me.ChequePay_INFO_.FDate2 = ""
        Me.ChequePay_INFO_.TR_BankAccount_ID = -1
        Me.ChequePay_INFO_.TR_ChequeBook_ID = -1
        Me.ChequePay_INFO_.TR_ChequeBookPage_ID = -1

    End Sub

End Class
