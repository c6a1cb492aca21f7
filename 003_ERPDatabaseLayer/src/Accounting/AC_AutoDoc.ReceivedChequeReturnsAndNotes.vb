Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables

Namespace Accounting
Partial Public Class AC_AutoDoc

#Region "Private Variables"
#End Region

#Region "سند چک دریافتی برگشتی"
    ''' <summary>
    ''' Posts the returned-cheque voucher. It reads the cheque detail and header rows, looks up the
    ''' ledger headings and the float account for the party, picks the voucher type and the source
    ''' id, then inserts one debit and one credit row of the same amount into voucher AC_DocH_ID_.
    ''' When TR_RecPayH_Mode is True, the type and the source link come from receipt/payment header
    ''' TR_RecPayH_ID_; otherwise they come from the cheque detail itself.
    ''' </summary>
    Public Function TR_ChequeRecD_8( _
                                    ByVal TR_ChequeRecD_ID_ As Long _
                                    , ByVal AC_DocH_ID_ As Long _
                                    , ByVal AutoDocMode_ As AutoDocMode _
                                    , ByVal TR_RecPayH_Mode As Boolean _
                                    , ByVal TR_RecPayH_ID_ As Long _
                                    ) As Boolean
        ' Becomes True only after both rows are inserted. Every Exit Function skips the final
        ' Return and returns the function's implicit value, which is never assigned, so those
        ' paths yield False.
        Dim Res_ As Boolean = False
        ' Heading ids, with -1 meaning "not found". COFFERREC is the cash box heading and
        ' COFFERPAY is the person heading or the bank account type heading. GUARREC and
        ' GuarantyObverse are the two guarantee headings.
        Dim AC_AccountTree_ID_COFFERREC_RowID_ As Long
        Dim AC_AccountTree_ID_COFFERPAY_RowID_ As Long
        Dim AC_AccountTree_ID_GUARREC_RowID_ As Long
        Dim AC_AccountFloat_ID_COFFERPAY_RowID_ As Long

        Dim AC_AccountTree_ID_GuarantyObverse_ As Long
        Dim Specifications_ As ERP_Common.Enums.AC_Fix_AutoDoc
        Dim AC_AccountFloat_ListPeopleType_ As Integer

        Dim BN_Account_ID_ As Long
        Dim dtBN_Account As DataTable
        Dim inTR_RecPayType_ID As Integer
        Dim inTR_RecPayHType_ID As Integer
        Dim DescRPH As String
        Dim dt_GN_Person As DataTable
        Dim GN_Person1 As ERP_DatabaseLayer.General.GN_Person
        Dim BN_Account1 As ERP_DatabaseLayer.Banking.BN_Account
        Dim dtTR_ChequeRecD As DataTable
        Dim inDocNumber As Long
        Dim inTR_RecPayH As ERP_DatabaseLayer.Treasury.TR_RecPayH
        Try
            ' Amount posted on both rows. The debit row and the credit row always carry the same
            ' value, so the voucher balances.
            Dim TotMony_ As Decimal = 0
            Dim GN_Person_ID_ As Long = -1
            Dim TR_Coffer_ID_ As Long = -1
            Dim BankName_ As String = ""
            Dim ShobeName_ As String = ""
            Dim BankAccountNo_ As String = ""
            Dim Serial_ As String = ""
            Dim GN_Fix_ChequeType_ID_ As Integer = -1
            Dim TR_GuarantyType_ID_ As Long = -1
            Dim TR_GuarantyTypeObverse_ID_ As Long = -1
            ' The -1 sentinel decides two later branches: which heading serves as the debit side
            ' and where the float account comes from.
            BN_Account_ID_ = -1

            Dim TR_ChequeRecH_ID_ As Long = -1
            Dim TR_ChequeRecD1 As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD

            ' Only the first returned row is read. The detail row supplies the header id, the
            ' cheque type and the two guarantee type ids.
            dtTR_ChequeRecD = TR_ChequeRecD1.Select_By_RowID(TR_ChequeRecD_ID_)
            If dtTR_ChequeRecD.Rows.Count > 0 Then
                ' Each GetNumericValue call passes -1 as its fallback, so a missing value shows up
                ' as the same -1 sentinel that the heading lookups test for.
                TR_ChequeRecH_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_ChequeRecD.Rows(0)("TR_ChequeRecH_ID"), -1))
                ' The cheque type controls which lookups are required. Type 1 needs the cash box
                ' and person headings, type 2 needs the two guarantee headings, and a failed
                ' lookup that the current type does not use is ignored.
                GN_Fix_ChequeType_ID_ = Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_ChequeRecD.Rows(0)("TR_Fix_ChequeType_ID"), -1))
                TR_GuarantyType_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_ChequeRecD.Rows(0)("TR_GuarantyType_ID"), -1))
                TR_GuarantyTypeObverse_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_ChequeRecD.Rows(0)("TR_GuarantyTypeObverse_ID"), -1))
            Else
                ' Sets the error text on Err_ and leaves with False. No voucher row has been
                ' written yet.
                Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                Exit Function
            End If

            Dim TR_ChequeRecH1 As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
            Dim dt_TR_ChequeRecH As DataTable
            ' The header row holds the party, the cash box, the total and the bank text, and these
            ' are shared by every detail under it.
            dt_TR_ChequeRecH = TR_ChequeRecH1.Select_By_RowID(TR_ChequeRecH_ID_)
            If dt_TR_ChequeRecH.Rows.Count > 0 Then
                GN_Person_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_ChequeRecH.Rows(0)("GN_Person_ID"), -1))
                TR_Coffer_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_ChequeRecH.Rows(0)("TR_Coffer_ID"), -1))
                ' Tot falls back to -1, and that value would then be posted as the amount on both
                ' rows.
                TotMony_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_ChequeRecH.Rows(0)("Tot"), -1)
                BankName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_ChequeRecH.Rows(0)("BankName"), "")
                ShobeName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_ChequeRecH.Rows(0)("ShobeName"), "")
                BankAccountNo_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_ChequeRecH.Rows(0)("BankAccountNo"), "")
                Serial_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_ChequeRecH.Rows(0)("Serial"), "")
                ' A non -1 bank account id switches the debit side from the person heading to the
                ' heading of the bank account's type.
                BN_Account_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_ChequeRecH.Rows(0)("BN_Account_ID"), -1))
            Else
                Err_.ErrDesc = "چک دریافتی یافت نشد"
                Exit Function
            End If

            '--------سرفصل نزد صندوق---------
            Dim AC_AccountTree_ForOtherParts1 As New AC_AccountTree_ForOtherParts
            ' The cash box heading is the credit side for an ordinary cheque. It stops the method
            ' only when the cheque type is 1.
            AC_AccountTree_ID_COFFERREC_RowID_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.Coffer, TR_Coffer_ID_)
            If AC_AccountTree_ID_COFFERREC_RowID_ = -1 And GN_Fix_ChequeType_ID_ = 1 Then
                Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                Exit Function
            End If
            '------------------------------------

            '--------سرفصل حساب بانکی---------
            AC_AccountTree_ID_COFFERPAY_RowID_ = -1
            ' No bank account on the header, so the person's receivables heading is used. A
            ' failure here stops the method only for type 1.
            If BN_Account_ID_ = -1 Then
                AC_AccountTree_ID_COFFERPAY_RowID_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.People, GN_Person_ID_)
                If AC_AccountTree_ID_COFFERPAY_RowID_ = -1 And GN_Fix_ChequeType_ID_ = 1 Then
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"
                    Exit Function
                End If
            Else
                ' -1 is kept when the bank account row is missing, and the type lookup below then
                ' runs with -1.
                AC_AccountFloat_ListPeopleType_ = -1
                BN_Account1 = New ERP_DatabaseLayer.Banking.BN_Account
                dtBN_Account = BN_Account1.Select_By_RowID(BN_Account_ID_)
                If dtBN_Account.Rows.Count > 0 Then
                    ' Example: if BN_Fix_AccountType1_ID is 3, the heading is looked up under
                    ' AccountType with key 3.
                    AC_AccountFloat_ListPeopleType_ = Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtBN_Account.Rows(0)("BN_Fix_AccountType1_ID"), -1))
                End If
                AC_AccountTree_ID_COFFERPAY_RowID_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.AccountType, AC_AccountFloat_ListPeopleType_)
                ' Unlike the person branch, this check stops the method for every cheque type once
                ' a bank account is set.
                If AC_AccountTree_ID_COFFERPAY_RowID_ = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به نوع حساب بانکی یافت نشد"
                    Exit Function
                End If
            End If
            '------------------------------------

            '--------سرفصل تفکیکی انتظامی نوع تضمین---------
            AC_AccountTree_ID_GUARREC_RowID_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.Guarantee, TR_GuarantyType_ID_)
            ' Guarantee type heading: the credit side for a guarantee cheque, required only when
            ' the type is 2.
            If AC_AccountTree_ID_GUARREC_RowID_ = -1 And GN_Fix_ChequeType_ID_ = 2 Then
                Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                Exit Function
            End If
            '------------------------------------------------

            '--------سرفصل حساب انتظامی طرف تضمین---------
            AC_AccountTree_ID_GuarantyObverse_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.SideGuar, TR_GuarantyTypeObverse_ID_)
            ' Guarantee counterpart heading: the debit side for a guarantee cheque, required only
            ' when the type is 2.
            If AC_AccountTree_ID_GuarantyObverse_ = -1 And GN_Fix_ChequeType_ID_ = 2 Then
                Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                Exit Function
            End If
            '------------------------------------------------
            AC_AccountFloat_ID_COFFERPAY_RowID_ = -1
            ' The float account follows the same split as the heading. It comes from the person
            ' when no bank account is set, and from the bank account otherwise.
            If BN_Account_ID_ = -1 Then
                '--------تفکیکی شخص از جدول سرفصل------------
                GN_Person1 = New ERP_DatabaseLayer.General.GN_Person
                dt_GN_Person = GN_Person1.Select_By_RowID(GN_Person_ID_)
                If dt_GN_Person.Rows.Count > 0 Then
                    ' If the person row is missing, the float stays -1 with no error, and the
                    ' debit row is written without a float account.
                    AC_AccountFloat_ID_COFFERPAY_RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_GN_Person.Rows(0)("AC_AccountFloat_ID"), -1))
                End If
                '-----------------------------------------------
            Else
                '--------تفکیکی شناور از جدول سرفصل------------
                BN_Account1 = New ERP_DatabaseLayer.Banking.BN_Account
                ' A -1 float from the bank account is treated as an error, while a -1 float from
                ' the person row is not.
                AC_AccountFloat_ID_COFFERPAY_RowID_ = BN_Account1.Get_AC_AccountFloat_ID(BN_Account_ID_)
                '-----------------------------------------------
                If AC_AccountFloat_ID_COFFERPAY_RowID_ = -1 Then
                    Err_.ErrDesc = "سر فصل تفصیلی شناور مربوط به حساب بانکی یافت نشد"
                    Exit Function
                End If
            End If


            ' Stays Nothing unless receipt/payment mode matches Receive or Pay below. Outside that
            ' mode it is overwritten with TR_ChequeRecD_5.
            Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.Nothing
            inDocNumber = -1
            inTR_RecPayType_ID = -1
            inTR_RecPayHType_ID = -1
            DescRPH = ""
            ' Mode: the voucher type comes from the receipt/payment header. DocNo and both type
            ' ids keep -1 if that header row is missing.
            If TR_RecPayH_Mode = True Then
                inTR_RecPayH = New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim dtRecPayH As DataTable
                dtRecPayH = inTR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)

                If dtRecPayH.Rows.Count > 0 Then
                    inDocNumber = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("DocNo"), -1))
                    inTR_RecPayType_ID = Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                    inTR_RecPayHType_ID = Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                End If

                ' Receive maps to TR_RecPayH_1 and Pay maps to TR_RecPayH_ObversOfAccountCheq. Any
                ' other value, including -1 from a missing header, leaves Specifications_ as
                ' Nothing.
                Select Case inTR_RecPayType_ID
                    Case ERP_Common.Enums.TR_Fix_RecPayType.Receive
                        DescRPH = "رسید دریافت شماره " & inDocNumber.ToString & " "
                        Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_1
                    Case ERP_Common.Enums.TR_Fix_RecPayType.Pay
                        DescRPH = "اعلامیه پرداخت شماره " & inDocNumber.ToString & " "
                        Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_ObversOfAccountCheq
                End Select

            End If
            '--------------------------------------------------------------

            '-------------انجام ثبت در سند--------------
            Dim AC_DocD1 As New AC_DocD(Transaction_, Connection_)
            Dim inSortInDocH As Long = 0
            Dim inSortInDocR As Integer = 0
            ' The empty True branch keeps the type chosen from the receipt/payment header.
            If TR_RecPayH_Mode = True Then
            Else
                Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecD_5
            End If
            Dim x_AC_DocD_ID As String = ""
            Dim Desc As String = ""
            ' One description serves both rows. Example: type 2, serial 1234 and empty bank fields
            ' give the return text, the guarantee word, the serial word and "1234", followed by
            ' three trailing spaces.
            Desc &= "عودت دادن چک "
            If GN_Fix_ChequeType_ID_ = 2 Then
                Desc &= "تضمینی "
            End If
            Desc &= "شماره " & Serial_.ToString() & " "
            Desc &= BankName_ & " "
            Desc &= ShobeName_ & " "
            Desc &= BankAccountNo_ & " "
            Dim inTR_SanadExchangeH_ID As Long = -1
            ' Source link stored on both rows: the receipt/payment header id in mode, the cheque
            ' detail id otherwise.
            If TR_RecPayH_Mode = True Then
                inTR_SanadExchangeH_ID = TR_RecPayH_ID_
            Else
                inTR_SanadExchangeH_ID = TR_ChequeRecD_ID_
            End If

            Dim DebitAccountTree_ID As Long = -1
            Dim CreditAccountTree_ID As Long = -1

            ' Example for type Check with a person heading of 50 and a cash box heading of 20:
            ' debit 50 with the person float, credit 20. For GuaranteeCheque the counterpart
            ' heading is debited and the guarantee type heading is credited. Any other type leaves
            ' both ids at -1, and Insert_ receives -1.
            Select Case GN_Fix_ChequeType_ID_
                Case ERP_Common.Enums.TR_Fix_ChequeType.Check
                    DebitAccountTree_ID = AC_AccountTree_ID_COFFERPAY_RowID_
                    CreditAccountTree_ID = AC_AccountTree_ID_COFFERREC_RowID_
                Case ERP_Common.Enums.TR_Fix_ChequeType.GuaranteeCheque
                    DebitAccountTree_ID = AC_AccountTree_ID_GuarantyObverse_
                    CreditAccountTree_ID = AC_AccountTree_ID_GUARREC_RowID_
            End Select
            ' Only Insert writes rows. Every other mode writes nothing and still reaches Res_ =
            ' True.
            Select Case AutoDocMode_
                Case AC_AutoDoc.AutoDocMode.Insert
                    ' Each row gets its own new identifier, generated just before its insert.
                    x_AC_DocD_ID = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    ' Fetched again before each insert, so the second row takes the position that
                    ' follows the first row's.
                    inSortInDocH = AC_DocD1.Get_New_SortInDocH(AC_DocH_ID_)
                    ' Numbers the rows within this posting: 1 for the debit, 2 for the credit.
                    inSortInDocR += 1
                    ' Debit row: heading DebitAccountTree_ID, the float account chosen above, TotMony_ in the debit
                    ' column and 0 in the credit column. Example: TotMony_ 5,000,000 gives debit
                    ' 5,000,000 and credit 0.
                    If AC_DocD1.Insert_( _
                                AC_DocH_ID_ _
                                , DebitAccountTree_ID _
                                , AC_AccountFloat_ID_COFFERPAY_RowID_ _
                                , -1 _
                                , -1 _
                                , ERP_Common.Enums.GN_Fix_Systems.Treasury _
                                , TotMony_ _
                                , 0 _
                                , inSortInDocH _
                                , Specifications_ _
                                , inTR_SanadExchangeH_ID _
                                , inSortInDocR _
                                , Desc _
                                , x_AC_DocD_ID _
                                ) = False Then
                        ' The insert reported failure. The method leaves with False, and no row is
                        ' undone here.
                        Exit Function
                    End If
                    x_AC_DocD_ID = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    inSortInDocH = AC_DocD1.Get_New_SortInDocH(AC_DocH_ID_)
                    inSortInDocR += 1
                    ' Credit row: heading CreditAccountTree_ID with no float account, 0 in the debit column and
                    ' TotMony_ in the credit column, so the two rows net to zero.
                    If AC_DocD1.Insert_( _
                                AC_DocH_ID_ _
                                , CreditAccountTree_ID _
                                , -1 _
                                , -1 _
                                , -1 _
                                , ERP_Common.Enums.GN_Fix_Systems.Treasury _
                                , 0 _
                                , TotMony_ _
                                , inSortInDocH _
                                , Specifications_ _
                                , inTR_SanadExchangeH_ID _
                                , inSortInDocR _
                                , Desc _
                                , x_AC_DocD_ID _
                                ) = False Then
                        ' If this insert fails, the debit row written above stays as it is, and
                        ' only False signals the half-written voucher.
                        Exit Function
                    End If
                Case AC_AutoDoc.AutoDocMode.Update

                Case Else
            End Select
            Res_ = True
        Catch ex As Exception
            With Err_
                ' Err is Visual Basic's own error object, which is filled from the caught
                ' exception. ErrRutine records which method failed.
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_8"
            End With
        End Try
        Return Res_
    End Function

    ''' <summary>
    ''' Posts the voided-cheque voucher from the cheque detail alone. It takes no receipt/payment
    ''' header, always uses TR_ChequeRecD_7 as the voucher type and links both rows to
    ''' TR_ChequeRecD_ID_. The heading rules match TR_ChequeRecD_8, except that the person heading
    ''' comes from advance payments and there is no bank account branch.
    ''' </summary>
    Public Function TR_ChequeRecD_9( _
                                    ByVal TR_ChequeRecD_ID_ As Long _
                                    , ByVal AC_DocH_ID_ As Long _
                                    , ByVal AutoDocMode_ As AutoDocMode _
                                    ) As Boolean
        Dim Res_ As Boolean = False
        Dim AC_AccountTree_ID_COFFERREC_RowID_ As Long
        Dim AC_AccountTree_ID_COFFERPAY_RowID_ As Long
        Dim AC_AccountTree_ID_GUARREC_RowID_ As Long
        ' Float account of the header's person. It is posted on the debit row whatever the cheque
        ' type.
        Dim AC_AccountFloat_ID_CUST_RowID_ As Long
        Dim AC_AccountTree_ID_GuarantyObverse_ As Long
        Dim Specifications_ As ERP_Common.Enums.AC_Fix_AutoDoc
        Dim dtTR_ChequeRecD As DataTable
        Dim TR_ChequeRecD1 As ERP_DatabaseLayer.Treasury.TR_ChequeRecD
        Dim TR_ChequeRecH1 As ERP_DatabaseLayer.Treasury.TR_ChequeRecH
        Dim dt_TR_ChequeRecH As DataTable
        Try
            Dim TotMony_ As Decimal = 0
            Dim GN_Person_ID_ As Long = -1
            Dim TR_Coffer_ID_ As Long = -1
            Dim BankName_ As String = ""
            Dim ShobeName_ As String = ""
            Dim BankAccountNo_ As String = ""
            Dim Serial_ As String = ""
            Dim GN_Fix_ChequeType_ID_ As Integer = -1
            Dim TR_GuarantyType_ID_ As Long = -1
            Dim TR_GuarantyTypeObverse_ID_ As Long = -1

            Dim TR_ChequeRecH_ID_ As Long = -1
            TR_ChequeRecD1 = New ERP_DatabaseLayer.Treasury.TR_ChequeRecD

            dtTR_ChequeRecD = TR_ChequeRecD1.Select_By_RowID(TR_ChequeRecD_ID_)
            If dtTR_ChequeRecD.Rows.Count > 0 Then
                TR_ChequeRecH_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_ChequeRecD.Rows(0)("TR_ChequeRecH_ID"), -1))
                GN_Fix_ChequeType_ID_ = Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_ChequeRecD.Rows(0)("TR_Fix_ChequeType_ID"), -1))
                TR_GuarantyType_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_ChequeRecD.Rows(0)("TR_GuarantyType_ID"), -1))
                TR_GuarantyTypeObverse_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_ChequeRecD.Rows(0)("TR_GuarantyTypeObverse_ID"), -1))
            Else
                Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                Exit Function
            End If
            TR_ChequeRecH1 = New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
            dt_TR_ChequeRecH = TR_ChequeRecH1.Select_By_RowID(TR_ChequeRecH_ID_)
            If dt_TR_ChequeRecH.Rows.Count > 0 Then
                GN_Person_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_ChequeRecH.Rows(0)("GN_Person_ID"), -1))
                TR_Coffer_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_ChequeRecH.Rows(0)("TR_Coffer_ID"), -1))
                TotMony_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_ChequeRecH.Rows(0)("Tot"), -1)
                BankName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_ChequeRecH.Rows(0)("BankName"), "")
                ShobeName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_ChequeRecH.Rows(0)("ShobeName"), "")
                BankAccountNo_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_ChequeRecH.Rows(0)("BankAccountNo"), "")
                Serial_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_ChequeRecH.Rows(0)("Serial"), "")
            Else
                Err_.ErrDesc = "چک دریافتی یافت نشد"
                Exit Function
            End If

            '--------سرفصل نزد صندوق---------
            Dim AC_AccountTree_ForOtherParts1 As New AC_AccountTree_ForOtherParts
            ' Cash box heading: the credit side for a type 1 cheque. Its absence is ignored for
            ' other types.
            AC_AccountTree_ID_COFFERREC_RowID_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.Coffer, TR_Coffer_ID_)
            If AC_AccountTree_ID_COFFERREC_RowID_ = -1 And GN_Fix_ChequeType_ID_ = 1 Then
                Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                Exit Function
            End If
            '------------------------------------
            '--------سرفصل اشخاص پرداختنی---------
            AC_AccountTree_ID_COFFERPAY_RowID_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.People_Advanc_Payments, GN_Person_ID_)
            ' The debit heading comes from the person's advance payments heading rather than the
            ' receivables heading used in TR_ChequeRecD_8. It is required only for type 1.
            If AC_AccountTree_ID_COFFERPAY_RowID_ = -1 And GN_Fix_ChequeType_ID_ = 1 Then
                Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                Exit Function
            End If
            '------------------------------------
            '--------سرفصل تفکیکی انتظامی نوع تضمین---------
            AC_AccountTree_ID_GUARREC_RowID_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.Guarantee, TR_GuarantyType_ID_)
            If AC_AccountTree_ID_GUARREC_RowID_ = -1 And GN_Fix_ChequeType_ID_ = 2 Then
                Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                Exit Function
            End If
            '------------------------------------------------
            '--------سرفصل حساب انتظامی طرف تضمین---------
            AC_AccountTree_ID_GuarantyObverse_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.SideGuar, TR_GuarantyTypeObverse_ID_)
            If AC_AccountTree_ID_GuarantyObverse_ = -1 And GN_Fix_ChequeType_ID_ = 2 Then
                Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                Exit Function
            End If
            '------------------------------------------------

            '--------تفکیکی شناور از جدول سرفصل------------
            AC_AccountFloat_ID_CUST_RowID_ = -1
            ' The person is always the float source here. A missing person row leaves -1 with no
            ' error.
            Dim GN_Person1New As New ERP_DatabaseLayer.General.GN_Person
            Dim dt_GN_PersonNew As DataTable
            dt_GN_PersonNew = GN_Person1New.Select_By_RowID(GN_Person_ID_)
            If dt_GN_PersonNew.Rows.Count > 0 Then
                AC_AccountFloat_ID_CUST_RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_GN_PersonNew.Rows(0)("AC_AccountFloat_ID"), -1))
            End If
            '-----------------------------------------------

            '-------------انجام ثبت در سند--------------
            Dim AC_DocD1 As New AC_DocD(Transaction_, Connection_)
            Dim inSortInDocH As Long = 0
            Dim inSortInDocR As Integer = 0
            ' Fixed voucher type, because this method has no receipt/payment mode.
            Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecD_7
            Dim x_AC_DocD_ID As String = ""
            Dim Desc As String = ""
            ' Same layout as the return description, starting with the void wording and adding the
            ' guarantee word for type 2.
            Desc &= "سوخت شدن چک "
            If GN_Fix_ChequeType_ID_ = 2 Then
                Desc &= "تضمینی "
            End If
            Desc &= "شماره " & Serial_.ToString() & " "
            Desc &= BankName_ & " "
            Desc &= ShobeName_ & " "
            Desc &= BankAccountNo_ & " "
            Dim DebitAccountTree_ID As Long = -1
            Dim CreditAccountTree_ID As Long = -1
            ' Same pairing as in TR_ChequeRecD_8. Check debits the person heading and credits the
            ' cash box. GuaranteeCheque debits the counterpart heading and credits the guarantee
            ' type heading.
            Select Case GN_Fix_ChequeType_ID_
                Case ERP_Common.Enums.TR_Fix_ChequeType.Check
                    DebitAccountTree_ID = AC_AccountTree_ID_COFFERPAY_RowID_
                    CreditAccountTree_ID = AC_AccountTree_ID_COFFERREC_RowID_
                Case ERP_Common.Enums.TR_Fix_ChequeType.GuaranteeCheque
                    DebitAccountTree_ID = AC_AccountTree_ID_GuarantyObverse_
                    CreditAccountTree_ID = AC_AccountTree_ID_GUARREC_RowID_
            End Select
            Select Case AutoDocMode_
                Case AC_AutoDoc.AutoDocMode.Insert
                    x_AC_DocD_ID = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    inSortInDocH = AC_DocD1.Get_New_SortInDocH(AC_DocH_ID_)
                    inSortInDocR += 1
                    ' Debit row: heading DebitAccountTree_ID with the person float and TotMony_ as the debit. The
                    ' source link is always the cheque detail id.
                    If AC_DocD1.Insert_( _
                                AC_DocH_ID_ _
                                , DebitAccountTree_ID _
                                , AC_AccountFloat_ID_CUST_RowID_ _
                                , -1 _
                                , -1 _
                                , ERP_Common.Enums.GN_Fix_Systems.Treasury _
                                , TotMony_ _
                                , 0 _
                                , inSortInDocH _
                                , Specifications_ _
                                , TR_ChequeRecD_ID_ _
                                , inSortInDocR _
                                , Desc _
                                , x_AC_DocD_ID _
                                ) = False Then
                        Exit Function
                    End If
                    x_AC_DocD_ID = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    inSortInDocH = AC_DocD1.Get_New_SortInDocH(AC_DocH_ID_)
                    inSortInDocR += 1
                    ' Credit row: heading CreditAccountTree_ID with no float, TotMony_ as the credit and the next
                    ' row number, 2.
                    If AC_DocD1.Insert_( _
                                AC_DocH_ID_ _
                                , CreditAccountTree_ID _
                                , -1 _
                                , -1 _
                                , -1 _
                                , ERP_Common.Enums.GN_Fix_Systems.Treasury _
                                , 0 _
                                , TotMony_ _
                                , inSortInDocH _
                                , Specifications_ _
                                , TR_ChequeRecD_ID_ _
                                , inSortInDocR _
                                , Desc _
                                , x_AC_DocD_ID _
                                ) = False Then
                        ' A failure here leaves the debit row in place and returns False.
                        Exit Function
                    End If
                Case AC_AutoDoc.AutoDocMode.Update

                Case Else
            End Select
            Res_ = True
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_9"
            End With
        End Try
        Return Res_
    End Function
#End Region

#Region "سند سفته دریافتی"
    ''' <summary>
    ''' Posts the received promissory note voucher. It reads the note, requires both guarantee
    ''' headings unconditionally, takes the person's float account and inserts a debit on the
    ''' guarantee type heading and a credit on the counterpart heading for the note's total. The
    ''' voucher type and the source link follow the same receipt/payment mode rules as
    ''' TR_ChequeRecD_8.
    ''' </summary>
    Public Function TR_SafteH_1( _
                                    ByVal TR_SafteH_ID_ As Long _
                                    , ByVal AC_DocH_ID_ As Long _
                                    , ByVal AutoDocMode_ As AutoDocMode _
                                    , ByVal TR_RecPayH_Mode As Boolean _
                                    , ByVal TR_RecPayH_ID_ As Long _
                                    ) As Boolean
        Dim Res_ As Boolean = False
        Dim AC_AccountTree_ID_GUARREC_RowID_ As Long
        Dim AC_AccountTree_ID_GuarantyObverse_ As Long
        Dim AC_AccountFloat_ObverseParty_ As Long
        Dim Specifications_ As ERP_Common.Enums.AC_Fix_AutoDoc
        Dim dt_GN_Person As DataTable
        Dim GN_Person1 As ERP_DatabaseLayer.General.GN_Person
        Dim dtTR_SafteH As DataTable
        Dim TR_SafteH1 As ERP_DatabaseLayer.Treasury.TR_SafteH

        Try
            Dim TotMony_ As Decimal = 0
            Dim TR_GuarantyType_ID_ As Long = -1
            Dim TR_GuarantyTypeObverse_ID_ As Long = -1
            Dim Serial_ As String = ""
            Dim Seri_ As String = ""
            Dim GN_Person_ID_ As Long = -1

            TR_SafteH1 = New ERP_DatabaseLayer.Treasury.TR_SafteH

            ' The note row supplies the guarantee ids, serial, series, total and person. Only the
            ' first row is read.
            dtTR_SafteH = TR_SafteH1.Select_By_RowID(TR_SafteH_ID_)
            If dtTR_SafteH.Rows.Count > 0 Then
                TR_GuarantyType_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_SafteH.Rows(0)("TR_GuarantyType_ID"), -1))
                TR_GuarantyTypeObverse_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_SafteH.Rows(0)("TR_GuarantyTypeObverse_ID"), -1))
                Serial_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtTR_SafteH.Rows(0)("Serial"), "")
                Seri_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtTR_SafteH.Rows(0)("Seri"), "")
                ' Tot falls back to -1 like the cheque header total, and whatever value results is
                ' posted on both rows.
                TotMony_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_SafteH.Rows(0)("Tot"), -1)
                GN_Person_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtTR_SafteH.Rows(0)("GN_Person_ID"), -1))
            Else
                Err_.ErrDesc = "سفته دریافتی یافت نشد"
                Exit Function
            End If

            '--------سرفصل تفکیکی انتظامی نوع تضمین---------
            Dim AC_AccountTree_ForOtherParts1 As New AC_AccountTree_ForOtherParts
            AC_AccountTree_ID_GUARREC_RowID_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.Guarantee, TR_GuarantyType_ID_)
            ' A note has no cheque type, so a missing guarantee heading always stops the method.
            If AC_AccountTree_ID_GUARREC_RowID_ = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                Exit Function
            End If
            '------------------------------------------------
            '--------سرفصل حساب انتظامی طرف تضمین---------
            AC_AccountTree_ID_GuarantyObverse_ = AC_AccountTree_ForOtherParts1.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_OtherParts.SideGuar, TR_GuarantyTypeObverse_ID_)
            ' The counterpart heading is required just as unconditionally, since it is the credit
            ' side.
            If AC_AccountTree_ID_GuarantyObverse_ = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                Exit Function
            End If
            '------------------------------------------------

            '--------تفکیکی شناور از جدول سرفصل------------
            AC_AccountFloat_ObverseParty_ = -1
            ' The float comes from the person. A missing person row leaves -1 and the credit row
            ' carries no float account.
            GN_Person1 = New ERP_DatabaseLayer.General.GN_Person()
            dt_GN_Person = GN_Person1.Select_By_RowID(GN_Person_ID_)
            If dt_GN_Person.Rows.Count > 0 Then
                AC_AccountFloat_ObverseParty_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_GN_Person.Rows(0)("AC_AccountFloat_ID"), -1))
            End If
            '-----------------------------------------------

            Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.Nothing
            Dim inDocNumber As Long = -1
            Dim inTR_RecPayType_ID As Integer = -1
            Dim inTR_RecPayHType_ID As Integer = -1
            Dim DescRPH As String = ""
            ' Same selection as the cheque return. Receive gives TR_RecPayH_1, Pay gives the
            ' counterpart type, and anything else leaves Nothing.
            If TR_RecPayH_Mode = True Then
                Dim inTR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim dtRecPayH As DataTable
                dtRecPayH = inTR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)

                If dtRecPayH.Rows.Count > 0 Then
                    inDocNumber = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("DocNo"), -1))
                    inTR_RecPayType_ID = Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                    inTR_RecPayHType_ID = Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                End If

                Select Case inTR_RecPayType_ID
                    Case ERP_Common.Enums.TR_Fix_RecPayType.Receive
                        DescRPH = "رسید دریافت شماره " & inDocNumber.ToString & " "
                        Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_1
                    Case ERP_Common.Enums.TR_Fix_RecPayType.Pay
                        DescRPH = "اعلامیه پرداخت شماره " & inDocNumber.ToString & " "
                        Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_ObversOfAccountCheq
                End Select
            End If


            '-------------انجام ثبت در سند--------------
            Dim AC_DocD1 As New AC_DocD(Transaction_, Connection_)
            Dim inSortInDocH As Long = 0
            Dim inSortInDocR As Integer = 0
            ' In mode the type chosen above is kept. Otherwise it becomes TR_SafteH_1.
            If TR_RecPayH_Mode = True Then
            Else
                Specifications_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_SafteH_1
            End If
            Dim x_AC_DocD_ID As String = ""
            Dim Desc As String = ""
            ' Example: serial 77 with series B gives the receipt text followed by "77 B ".
            Desc &= "دریافت سفته به سریال "
            Desc &= Serial_.ToString() & " "
            Desc &= Seri_ & " "
            Dim inTR_SanadExchangeH_ID As Long = -1
            ' The link is the receipt/payment header id in mode, otherwise the note id.
            If TR_RecPayH_Mode = True Then
                inTR_SanadExchangeH_ID = TR_RecPayH_ID_
            Else
                inTR_SanadExchangeH_ID = TR_SafteH_ID_
            End If
            Select Case AutoDocMode_
                Case AC_AutoDoc.AutoDocMode.Insert
                    x_AC_DocD_ID = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    inSortInDocH = AC_DocD1.Get_New_SortInDocH(AC_DocH_ID_)
                    inSortInDocR += 1
                    ' Debit row on the guarantee type heading with no float. This is the opposite
                    ' of the cheque return, which credits that heading.
                    If AC_DocD1.Insert_( _
                                AC_DocH_ID_ _
                                , AC_AccountTree_ID_GUARREC_RowID_ _
                                , -1 _
                                , -1 _
                                , -1 _
                                , ERP_Common.Enums.GN_Fix_Systems.Treasury _
                                , TotMony_ _
                                , 0 _
                                , inSortInDocH _
                                , Specifications_ _
                                , inTR_SanadExchangeH_ID _
                                , inSortInDocR _
                                , Desc _
                                , x_AC_DocD_ID _
                                ) = False Then
                        Exit Function
                    End If
                    x_AC_DocD_ID = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    inSortInDocH = AC_DocD1.Get_New_SortInDocH(AC_DocH_ID_)
                    inSortInDocR += 1
                    ' Credit row on the counterpart heading with the person float. Example: total
                    ' 2,000,000 gives debit 2,000,000 on the first row and credit 2,000,000 on
                    ' this one.
                    If AC_DocD1.Insert_( _
                                AC_DocH_ID_ _
                                , AC_AccountTree_ID_GuarantyObverse_ _
                                , AC_AccountFloat_ObverseParty_ _
                                , -1 _
                                , -1 _
                                , ERP_Common.Enums.GN_Fix_Systems.Treasury _
                                , 0 _
                                , TotMony_ _
                                , inSortInDocH _
                                , Specifications_ _
                                , inTR_SanadExchangeH_ID _
                                , inSortInDocR _
                                , Desc _
                                , x_AC_DocD_ID _
                                ) = False Then
                        Exit Function
                    End If
                Case AC_AutoDoc.AutoDocMode.Update

                Case Else
            End Select
            '-------------------------------------------
            Res_ = True
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_SafteH_1"
            End With
        End Try
        ' Early exits skip this Return and yield the function's implicit False. The catch block
        ' falls through here with Res_ still False.
        Return Res_
    End Function
#End Region

End Class
End Namespace
