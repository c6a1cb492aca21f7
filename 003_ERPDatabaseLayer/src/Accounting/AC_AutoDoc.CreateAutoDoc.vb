Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Banking
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Namespace Accounting
Partial Public Class AC_AutoDoc

    ''' <summary>
    ''' Posting mode passed to each posting method; Create_AutoDoc passes INSERT in every case it
    ''' dispatches.
    ''' </summary>
    Public Enum AutoDocMode
        INSERT = 1
        UPDATE = 2
        DELETE = 3
        Delivery = INSERT
        EditMode = INSERT
        ReCreateAutoDoc = INSERT
    End Enum

#Region "6.2.2 درج سند حسابداری انتقال بین حسابهای بانکی"
    ''' <summary>
    ''' Posts the detail lines for a bank withdrawal transferred elsewhere, under an existing header
    ''' AC_DocH_ID_. It reads the transaction row and resolves every account head it may need,
    ''' failing with a message in Err_ when a required one comes back as -1. It then inserts matched
    ''' pairs of lines for the withdrawn sum, the received commission and the paid commission.
    ''' Returns True when all inserts succeed; every GoTo Exit_ skips Ret = True and so returns
    ''' False.
    ''' </summary>
    Public Function BN_AccountTransaction_7(ByVal BN_AccountTransaction_ID_ As Int64 _
                                           , ByVal AC_DocH_ID_ As Int64 _
                                           , ByVal AutoDocMode_ As AutoDocMode) As Boolean

        ' Stays False unless execution reaches the end of the Try block, so every early exit
        ' reports failure.
        Dim Ret As Boolean = False
        Try

            ' Head and float IDs resolved below; each is checked against -1, some only when the
            ' posting will actually use it.
            Dim AccountType_AC_AccountTree_ID As Int64
            Dim BankAccount_AC_AccountFloat_ID As Int64
            Dim FundBankAccount_AC_AccountFloat_ID As Int64
            Dim ServiceReceived_AC_AccountTree_ID As Int64
            Dim ServicePay_AC_AccountTree_ID As Int64

            Dim RefCode As ERP_Common.Enums.AC_Fix_AutoDoc = Nothing
            ' Starting values that stand whenever the transaction row is missing: -1 for IDs and
            ' type codes, 0 for amounts, empty text otherwise.
            Dim BN_Account_ID As Int64 = -1
            Dim BN_AccountNo As String = ""
            Dim BN_Fix_AccountType1_ID As Int32 = -1
            Dim BN_Fix_AccountType1_Caption As String = ""
            Dim TRDate As String = ""
            Dim TRSum As Decimal = 0
            Dim DocSerial As String = ""
            Dim TR_Coffer_ID As Int64 = -1
            Dim TR_BankAccount_ID As Int64 = -1
            Dim PayToBankAccountOrCoffer As Int32 = -1
            Dim PayToWage1Type As Int32 = -1
            Dim PayToWage2Type As Int32 = -1
            Dim PayToBank As String = ""
            Dim PayToBranch As String = ""
            Dim PayToAccountNo As String = ""
            Dim PayToPersonName As String = ""
            Dim PayToNo As String = ""
            Dim PayToWage1 As Decimal = 0
            Dim PayToWage2 As Decimal = 0

            Dim BN_AccountTransaction_T As New BN_AccountTransaction
            ' Only the first returned row is read; with no row the not-found message is set and
            ' the method fails before any account lookup.
            Dim BN_AccountTransaction_DT As DataTable = BN_AccountTransaction_T.Select_By_RowID(BN_AccountTransaction_ID_)
            If BN_AccountTransaction_DT.Rows.Count > 0 Then
                ' The same fallbacks apply to empty columns, so a missing TR_Coffer_ID or
                ' TR_BankAccount_ID reaches the head lookups below as -1.
                BN_Account_ID = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("BN_Account_ID"), -1)
                ' Account number, type ID and type caption come from separate lookups by
                ' transaction ID rather than from the row; the type ID selects the bank head
                ' below, and the caption and number go into the line description.
                BN_AccountNo = BN_AccountTransaction_T.Get_AccountNo(BN_AccountTransaction_ID_)
                BN_Fix_AccountType1_ID = BN_AccountTransaction_T.Get_BN_Fix_AccountType1_ID(BN_AccountTransaction_ID_)
                BN_Fix_AccountType1_Caption = BN_AccountTransaction_T.Get_BN_Fix_AccountType1_Caption(BN_AccountTransaction_ID_)
                TRDate = GetStringValue(BN_AccountTransaction_DT.Rows(0).Item("FDate"), "")
                ' OutPrice is the amount of the main pair of lines; zero or less skips that pair
                ' entirely.
                TRSum = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("OutPrice"), 0)
                DocSerial = GetStringValue(BN_AccountTransaction_DT.Rows(0).Item("DocSerial"), "")

                TR_Coffer_ID = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("TR_Coffer_ID"), -1)
                TR_BankAccount_ID = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("TR_BankAccount_ID"), -1)

                ' PayToBankAccountOrCoffer chooses the counter side of the main pair: 0 posts
                ' against the coffer head, 1 against the bank account head. PayToWage1Type and
                ' PayToWage2Type pick the extra or alternative lines for the two commissions.
                PayToBankAccountOrCoffer = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("PayToBankAccountOrCoffer"), -1)
                PayToWage1Type = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("PayToWage1Type"), -1)
                PayToWage2Type = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("PayToWage2Type"), -1)
                PayToBank = GetStringValue(BN_AccountTransaction_DT.Rows(0).Item("PayToBank"), "")
                PayToBranch = GetStringValue(BN_AccountTransaction_DT.Rows(0).Item("PayToBranch"), "")
                PayToAccountNo = GetStringValue(BN_AccountTransaction_DT.Rows(0).Item("PayToAccountNo"), "")
                PayToPersonName = GetStringValue(BN_AccountTransaction_DT.Rows(0).Item("PayToPersonName"), "")
                PayToNo = GetStringValue(BN_AccountTransaction_DT.Rows(0).Item("PayToNo"), "")
                PayToWage1 = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("PayToWage1"), 0)
                PayToWage2 = GetNumericValue(BN_AccountTransaction_DT.Rows(0).Item("PayToWage2"), 0)
            Else
                Err_.ErrDesc = "تراکنش حساب بانکی در پایگاه داده یافت نشد"
                GoTo Exit_
            End If

            Dim AccountTree_T As New AC_AccountTree_ForOtherParts
            ' Each head lookup returns -1 when nothing matches. The bank account type head is used
            ' by the main line and by received-commission lines, so its absence fails the call.
            AccountType_AC_AccountTree_ID = AccountTree_T.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountType.BN_Fix_AccountType1, BN_Fix_AccountType1_ID)
            If AccountType_AC_AccountTree_ID = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به نوع حساب بانکی یافت نشد"
                GoTo Exit_
            End If
            ' The coffer head is required only when a line posts to it: the main pair paid from
            ' the coffer, any received commission, or a paid commission of type 0.
            FundBankAccount_AC_AccountFloat_ID = AccountTree_T.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountType.TR_Fix_Place, TR_Coffer_ID)
            If FundBankAccount_AC_AccountFloat_ID = -1 And (PayToBankAccountOrCoffer = 0 Or PayToWage1 > 0 Or (PayToWage2 > 0 And PayToWage2Type = 0)) Then
                Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
                GoTo Exit_
            End If
            ' The bank account head is required only when the main pair posts against a bank
            ' account (PayToBankAccountOrCoffer = 1); with 0 a missing head passes this check.
            BankAccount_AC_AccountFloat_ID = AccountTree_T.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountType.BN_Fix_Account, TR_BankAccount_ID)
            If BankAccount_AC_AccountFloat_ID = -1 And PayToBankAccountOrCoffer = 1 Then
                Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                GoTo Exit_
            End If
            ' Commission heads are required only when their amount is positive, so a transfer
            ' without commissions succeeds even if these heads are not set up.
            ServiceReceived_AC_AccountTree_ID = AccountTree_T.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountType.AC_Fix_FreeType, ERP_Common.Enums.AC_Fix_FreeType_Ref.Welmevia_CommissionReceived)
            If ServiceReceived_AC_AccountTree_ID = -1 And PayToWage1 > 0 Then
                Err_.ErrDesc = "سر فصل مربوط به درآمد کارمزد دریافتی یافت نشد"
                GoTo Exit_
            End If
            ServicePay_AC_AccountTree_ID = AccountTree_T.Get_AC_AccountTree_ID(ERP_Common.Enums.AC_Fix_AccountType.AC_Fix_FreeType, ERP_Common.Enums.AC_Fix_FreeType_Ref.Welmevia_CommissionPayed)
            If ServicePay_AC_AccountTree_ID = -1 And PayToWage2 > 0 Then
                Err_.ErrDesc = "سر فصل مربوط به هزینه کارمزد پرداختی یافت نشد"
                GoTo Exit_
            End If

            Dim AccountFloat_ID As Int64 = -1
            Dim BN_Account_T As New BN_Account
            ' Float account tied to the bank account itself; it travels with the bank account type
            ' head on every bank-side line, and it is required even when nothing will be posted
            ' because the sum and both commissions are zero.
            AccountFloat_ID = BN_Account_T.Get_AC_AccountFloat_ID(BN_Account_ID)
            If AccountFloat_ID = -1 Then
                Err_.ErrDesc = "سر فصل تفصیلی شناور مربوط به حساب بانکی یافت نشد"
                GoTo Exit_
            End If

            ' The writer shares the class transaction and connection. Row_SortInDoc_ numbers this
            ' method's lines from 1 in insertion order, while Row_SortInDocH_ is fetched fresh
            ' from the header before every insert.
            Dim DocD_T As New AC_DocD(Transaction_, Connection_)
            Dim Row_SortInDocH_ As Int64 = 0
            Dim Row_SortInDoc_ As Int32 = 0
            Dim UniqueIdentifier As String = ""

            ' Built once and reused on every line; commission lines prepend a prefix naming the
            ' received or paid commission.
            Dim Description As String = ""
            Description &= "برداشت از حساب " & BN_Fix_AccountType1_Caption & " " & BN_AccountNo _
                                & " به شماره سند " & DocSerial & " "

            Description &= "و انتقال به حساب " & PayToBank & " " & PayToBranch & " " & PayToAccountNo _
                                & " بنام " & PayToPersonName & " بشماره حواله " & PayToNo

            ' Every line carries this reference code and the transaction ID as RefCode and RefID,
            ' tying the lines back to the source transaction.
            RefCode = ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_7
            Dim RefID As Int64 = BN_AccountTransaction_ID_
            Select Case AutoDocMode_

                Case AutoDocMode.INSERT
                    ' A zero or negative sum posts no main line; the counter lines below have the
                    ' same guard, so the pair is posted together or not at all.
                    If TRSum > 0 Then
                        ' Each line gets a new unique identifier and the next header sort
                        ' position. This one gets the bank type head with the bank float, TRSum in
                        ' the first amount slot and 0 in the second. A failed insert exits with
                        ' False; this method removes none of the lines it has already inserted.
                        UniqueIdentifier = Get_UniqueIdentifier.ToString
                        Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                        Row_SortInDoc_ += 1
                        If Not DocD_T.Insert_(AC_DocH_ID_ _
                                                  , AccountType_AC_AccountTree_ID _
                                                  , AccountFloat_ID _
                                                  , -1 _
                                                  , -1 _
                                                  , ERP_Common.Enums.GN_Fix_Systems.BN _
                                                  , TRSum _
                                                  , 0 _
                                                  , Row_SortInDocH_ _
                                                  , RefCode _
                                                  , RefID _
                                                  , Row_SortInDoc_ _
                                                  , Description _
                                                  , UniqueIdentifier) Then GoTo Exit_
                    End If

                    ' The counter line swaps the slots (0 then TRSum). For TRSum = 1000 the pair
                    ' is 1000 on the bank head in the first slot and 1000 on the coffer head in
                    ' the second. Neither counter line carries a float account.
                    If PayToBankAccountOrCoffer = 0 Then
                        'fund stable from coffer
                        If TRSum > 0 Then
                            UniqueIdentifier = Get_UniqueIdentifier.ToString
                            Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                            Row_SortInDoc_ += 1
                            If Not DocD_T.Insert_(AC_DocH_ID_ _
                                                  , FundBankAccount_AC_AccountFloat_ID _
                                                  , -1 _
                                                  , -1 _
                                                  , -1 _
                                                  , ERP_Common.Enums.GN_Fix_Systems.BN _
                                                  , 0 _
                                                  , TRSum _
                                                  , Row_SortInDocH_ _
                                                  , RefCode _
                                                  , RefID _
                                                  , Row_SortInDoc_ _
                                                  , Description _
                                                  , UniqueIdentifier) Then GoTo Exit_
                        End If

                    ElseIf PayToBankAccountOrCoffer = 1 Then
                        'fund stable from bank account
                        If TRSum > 0 Then
                            UniqueIdentifier = Get_UniqueIdentifier.ToString
                            ' With PayToBankAccountOrCoffer = 1 the 1000 goes to the bank account
                            ' head instead, still in the second slot and still without a float.
                            Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                            Row_SortInDoc_ += 1
                            If Not DocD_T.Insert_(AC_DocH_ID_ _
                                                  , BankAccount_AC_AccountFloat_ID _
                                                  , -1 _
                                                  , -1 _
                                                  , -1 _
                                                  , ERP_Common.Enums.GN_Fix_Systems.BN _
                                                  , 0 _
                                                  , TRSum _
                                                  , Row_SortInDocH_ _
                                                  , RefCode _
                                                  , RefID _
                                                  , Row_SortInDoc_ _
                                                  , Description _
                                                  , UniqueIdentifier) Then GoTo Exit_
                        End If
                    End If

                    ' Received commission, e.g. PayToWage1 = 10: the coffer head gets 10 in the
                    ' first slot and the received-commission head 10 in the second. With
                    ' PayToWage1Type = 1 two more lines follow; with type 0 nothing more is
                    ' posted.
                    If PayToWage1 > 0 Then
                        'Carry out the estimate of the commission
                        UniqueIdentifier = Get_UniqueIdentifier.ToString
                        Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                        Row_SortInDoc_ += 1
                        If Not DocD_T.Insert_(AC_DocH_ID_ _
                                              , FundBankAccount_AC_AccountFloat_ID _
                                              , -1 _
                                              , -1 _
                                              , -1 _
                                              , ERP_Common.Enums.GN_Fix_Systems.BN _
                                              , PayToWage1 _
                                              , 0 _
                                              , Row_SortInDocH_ _
                                              , RefCode _
                                              , RefID _
                                              , Row_SortInDoc_ _
                                              , "کارمزد دریافتی - " & Description _
                                              , UniqueIdentifier) Then GoTo Exit_
                        'Carry out the estimate of the commission
                        UniqueIdentifier = Get_UniqueIdentifier.ToString
                        ' The received-commission head takes the same amount in the second slot,
                        ' balancing the coffer line just inserted.
                        Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                        Row_SortInDoc_ += 1
                        If Not DocD_T.Insert_(AC_DocH_ID_ _
                                              , ServiceReceived_AC_AccountTree_ID _
                                              , -1 _
                                              , -1 _
                                              , -1 _
                                              , ERP_Common.Enums.GN_Fix_Systems.BN _
                                              , 0 _
                                              , PayToWage1 _
                                              , Row_SortInDocH_ _
                                              , RefCode _
                                              , RefID _
                                              , Row_SortInDoc_ _
                                              , "کارمزد دریافتی - " & Description _
                                              , UniqueIdentifier) Then GoTo Exit_
                        'Saving the commission from bank account
                        If PayToWage1Type = 0 Then

                        ElseIf PayToWage1Type = 1 Then
                            'Carry out the estimate of the commission
                            UniqueIdentifier = Get_UniqueIdentifier.ToString
                            ' Type 1 adds a second pair: 10 on the bank type head with its float
                            ' in the first slot. After the main pair and the two lines above, this
                            ' is line number 5.
                            Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                            Row_SortInDoc_ += 1
                            If Not DocD_T.Insert_(AC_DocH_ID_ _
                                                  , AccountType_AC_AccountTree_ID _
                                                  , AccountFloat_ID _
                                                  , -1 _
                                                  , -1 _
                                                  , ERP_Common.Enums.GN_Fix_Systems.BN _
                                                  , PayToWage1 _
                                                  , 0 _
                                                  , Row_SortInDocH_ _
                                                  , RefCode _
                                                  , RefID _
                                                  , Row_SortInDoc_ _
                                                  , "کارمزد دریافتی - " & Description _
                                                  , UniqueIdentifier) Then GoTo Exit_
                            'Saving the commission from bank account
                            UniqueIdentifier = Get_UniqueIdentifier.ToString
                            ' Closes the type 1 pair: the coffer head takes the commission in the
                            ' second slot, offsetting the bank-side line above.
                            Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                            Row_SortInDoc_ += 1
                            If Not DocD_T.Insert_(AC_DocH_ID_ _
                                                  , FundBankAccount_AC_AccountFloat_ID _
                                                  , -1 _
                                                  , -1 _
                                                  , -1 _
                                                  , ERP_Common.Enums.GN_Fix_Systems.BN _
                                                  , 0 _
                                                  , PayToWage1 _
                                                  , Row_SortInDocH_ _
                                                  , RefCode _
                                                  , RefID _
                                                  , Row_SortInDoc_ _
                                                  , "کارمزد دریافتی - " & Description _
                                                  , UniqueIdentifier) Then GoTo Exit_
                        End If
                    End If

                    ' Paid commission, e.g. PayToWage2 = 5: the paid-commission head gets 5 in the
                    ' first slot. The counter line takes 5 in the second slot, on the coffer head
                    ' when PayToWage2Type = 0 or on the bank account head when it is 1.
                    If PayToWage2 > 0 Then
                        'Carry out the estimate of the commission
                        UniqueIdentifier = Get_UniqueIdentifier.ToString
                        Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                        Row_SortInDoc_ += 1
                        If Not DocD_T.Insert_(AC_DocH_ID_ _
                                              , ServicePay_AC_AccountTree_ID _
                                              , -1 _
                                              , -1 _
                                              , -1 _
                                              , ERP_Common.Enums.GN_Fix_Systems.BN _
                                              , PayToWage2 _
                                              , 0 _
                                              , Row_SortInDocH_ _
                                              , RefCode _
                                              , RefID _
                                              , Row_SortInDoc_ _
                                              , "کارمزد پرداختی - " & Description _
                                              , UniqueIdentifier) Then GoTo Exit_

                        'Including the charge of the commission charge
                        If PayToWage2Type = 0 Then

                            'Carry out the estimate of the commission - coffer
                            UniqueIdentifier = Get_UniqueIdentifier.ToString
                            ' Full example with TRSum = 1000, PayToBankAccountOrCoffer = 0,
                            ' PayToWage1 = 10 of type 1 and PayToWage2 = 5 of type 0: eight lines
                            ' numbered 1 to 8, totalling 1025 in the first slot and 1025 in the
                            ' second.
                            Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                            Row_SortInDoc_ += 1
                            If Not DocD_T.Insert_(AC_DocH_ID_ _
                                                  , FundBankAccount_AC_AccountFloat_ID _
                                                  , -1 _
                                                  , -1 _
                                                  , -1 _
                                                  , ERP_Common.Enums.GN_Fix_Systems.BN _
                                                  , 0 _
                                                  , PayToWage2 _
                                                  , Row_SortInDocH_ _
                                                  , RefCode _
                                                  , RefID _
                                                  , Row_SortInDoc_ _
                                                  , "کارمزد پرداختی - " & Description _
                                                  , UniqueIdentifier) Then GoTo Exit_

                        ElseIf PayToWage2Type = 1 Then
                            'Carry out the estimate of the commission
                            UniqueIdentifier = Get_UniqueIdentifier.ToString
                            Row_SortInDocH_ = DocD_T.Get_New_SortInDocH(AC_DocH_ID_)
                            Row_SortInDoc_ += 1
                            ' Type 1 takes the paid commission from the bank account head, with no
                            ' float, in the second slot.
                            If Not DocD_T.Insert_(AC_DocH_ID_ _
                                                  , BankAccount_AC_AccountFloat_ID _
                                                  , -1 _
                                                  , -1 _
                                                  , -1 _
                                                  , ERP_Common.Enums.GN_Fix_Systems.BN _
                                                  , 0 _
                                                  , PayToWage2 _
                                                  , Row_SortInDocH_ _
                                                  , RefCode _
                                                  , RefID _
                                                  , Row_SortInDoc_ _
                                                  , "کارمزد پرداختی - " & Description _
                                                  , UniqueIdentifier) Then GoTo Exit_

                        End If
                    End If

                Case AutoDocMode.UPDATE

            End Select

            ' Reached only when no step took GoTo Exit_ and nothing threw.
            Ret = True

        Catch ex As Exception
            ' Err.Description and Err.Number give the Visual Basic Err object's view of the caught
            ' exception; the routine name is stored as a fixed string so the failing method can be
            ' identified.
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = CStr("ERP_DatabaseLayer.Accounting.AC_AutoDoc.BN_AccountTransaction_7")
        End Try

Exit_:
        ' Exit_ is reached both by an early GoTo and by falling out of Try/Catch, so Ret is the
        ' single result on every path.
        Return Ret
    End Function
#End Region

    ''' <summary>
    ''' Automatic posting for one source row. It clears the shared error and validates the date and
    ''' lock. It then finds or creates the day's automatic header for the system and calls Delete_3
    ''' for this reference code and row. Finally it dispatches on AC_Fix_AutoDoc_ to the method that
    ''' inserts the lines. Returns True only when every step succeeds or the code has no case below.
    ''' </summary>
    Public Function Create_AutoDoc(ByVal RowID_ As Int64 _
                                          , ByVal FDate_ As String _
                                          , ByVal AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc _
                                          , ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems) As Boolean
        Dim Ret As Boolean = False
        Try


            ' Cleared first so a message left by an earlier call is not reported for this one.
            ERP_Common.PublicVariables.Err_.ClearErr()

            ' Validation runs before any header is created, so a date outside the fiscal year or a
            ' locked header stops the call without writing anything.
            If Not Validating_Create_AutoDoc(FDate_, GN_Fix_Systems_ID_) Then GoTo Exit_

            Dim AC_DocH_ID_ As Int64
            ' Gives the existing header for this system and date or a newly inserted one; -1 is
            ' what a failed lookup and insert produce.
            AC_DocH_ID_ = Get_Ac_DocH_ID_IN_AutomaticMode(FDate_, GN_Fix_Systems_ID_)
            If AC_DocH_ID_ = -1 Then GoTo Exit_

            Dim DocD_Loacal As New AC_DocD(Transaction_, Connection_)
            ' Runs before the dispatch with the same reference code and row ID that posting
            ' methods such as BN_AccountTransaction_7 write as RefCode and RefID; a False result
            ' stops the call before any new lines are posted.
            If Not DocD_Loacal.Delete_3(AC_Fix_AutoDoc_, RowID_) Then GoTo Exit_

            ' Each case calls the posting method for that reference code with INSERT, some with
            ' two more arguments, False and -1. Any False result fails the whole call. A code with
            ' no matching case posts nothing and still returns True.
            Select Case AC_Fix_AutoDoc_
                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayH_1
                    If Not TR_ChequePayD_0(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayH_2
                    If Not TR_ChequePayD_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayH_3
                    If Not TR_ChequePayD_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayH_4
                    If Not TR_ChequePayD_3(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_1
                    If Not TR_ChequeRecH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_2
                    If Not TR_ChequeRecD_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_3
                    If Not TR_ChequeRecD_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_6
                    If Not TR_ChequeRecD_3(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_12
                    If Not TR_ChequeRecD_4(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_7
                    If Not TR_ChequeRecD_5(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_9
                    If Not TR_ChequeRecD_6(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_8
                    If Not TR_ChequeRecD_7(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_13
                    If Not TR_ChequeRecD_8(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeRecH_14
                    If Not TR_ChequeRecD_9(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_SafteH_1
                    If Not TR_SafteH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_SafteH_2
                    If Not TR_SafteH_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_SafteD_1
                    If Not TR_SafteD_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_SafteD_2
                    If Not TR_SafteD_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_Cash_1
                    If Not TR_Cash_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_Cash_2
                    If Not TR_Cash_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_1
                    If Not TR_BankTransaction_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_2
                    If Not TR_BankTransaction_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankToBank_1
                    If Not TR_BankToBank_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_CofferToCoffer_1
                    If Not TR_CofferToCoffer_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft_1
                    If Not TR_Draft_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_2_1
                    If Not TR_BankTransaction_2_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_2_2
                    If Not TR_BankTransaction_2_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_1
                    If Not TR_RecPayH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_2
                    If Not TR_RecPayH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceH_1
                    If Not PR_InvoiceH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.PR_ReturnInvoiceH_1
                    If Not PR_InvoiceReturnH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.SL_InvoiceH_1
                    If Not SL_InvoiceH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.SL_ReturnInvoiceH_1
                    If Not SL_InvoiceReturnH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_1
                    If Not BN_AccountTransaction_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_2
                    If Not BN_AccountTransaction_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_3
                    If Not BN_AccountTransaction_3(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_4
                    If Not BN_AccountTransaction_4(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_5
                    If Not BN_AccountTransaction_5(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_6
                    If Not BN_AccountTransaction_6(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

                Case ERP_Common.Enums.AC_Fix_AutoDoc.BN_AccountTransaction_7
                    ' The bank-withdrawal transfer posting defined above.
                    If Not BN_AccountTransaction_7(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) Then GoTo Exit_

            End Select

            ' Reached only when validation, the Delete_3 call and the chosen posting method all
            ' succeeded.
            Ret = True
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = CStr("ERP_DatabaseLayer.Accounting.AC_AutoDoc.Create_AutoDoc")
        End Try

Exit_:
        Return Ret
    End Function


#Region "1.3.73 اعتبارسنجی درج سند حسابداری"
    ''' <summary>
    ''' Returns False with a message in Err_ when the date lies outside the current fiscal year, or
    ''' when the existing header for this system and date is locked. Both bounds are inclusive: a
    ''' date equal to FDateStart or FDateEnd passes. FDate_ must be written in a form that orders
    ''' the same way as the stored bounds.
    ''' </summary>
    Private Function Validating_Create_AutoDoc(ByVal FDate_ As String _
                                      , ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems) As Boolean

        'error in date
        Dim AC_DocD_T As New AC_DocD
        If FDate_ < ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateStart Or FDate_ > ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateEnd Then
            Err_.ErrDesc = "تاریخ سند در محدوده تاریخ دوره مالی نمی باشد"
            Return False

        End If

        'error in locked_
        Dim AC_DocH_T As New AC_DocH
        Dim AC_DocH_ID_ As Int64 = -1
        ' When the day has no header yet the lookup gives -1, and that ID is what IsLocked
        ' receives.
        AC_DocH_ID_ = AC_DocH_T.Get_RowID_By_GN_Fix_Systems_ID(GN_Fix_Systems_ID_, FDate_)
        If IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) Then
            Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
            Return False
        End If

        Return True
    End Function
#End Region

    ''' <summary>
    ''' بازیابی شماره رکورد سند حسابداری در حالت اتوماتیک
    ''' </summary>
    Private Function Get_Ac_DocH_ID_IN_AutomaticMode(ByVal FDate_ As String _
                                                  , ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems) As Int64

        'generate a doc if doc_info does not exist
        Dim AC_DocH_T As AC_DocH
        Dim AC_DocH_ID_ As Int64 = -1
        Try
            ' Built with the shared transaction and connection, unlike the header object used for
            ' validation, so the new header is written through the same pair as the detail lines.
            AC_DocH_T = New AC_DocH(Transaction_, Connection_)
            ' An existing header for this system and date is reused and its ID returned unchanged.
            AC_DocH_ID_ = AC_DocH_T.Get_RowID_By_GN_Fix_Systems_ID(GN_Fix_Systems_ID_, FDate_)

            If AC_DocH_ID_ = -1 Then

                ' A new header gets the next document number, the date, Automatic type, the system
                ' ID, an empty filling-rule number and a fresh unique identifier; its row ID is
                ' then read back by that identifier.
                Dim NewDocNo_ As Int64 = AC_DocH_T.Get_New_DocNo
                Dim AC_FillingRuleNo_ As String = ""
                Dim UniqueIdentifier As String = Get_UniqueIdentifier.ToString()
                ' A failed insert jumps past the read-back, leaving the ID at -1.
                If Not AC_DocH_T.Insert_(NewDocNo_, FDate_, ERP_Common.Enums.AC_Fix_DocHType.Automatic, GN_Fix_Systems_ID_, AC_FillingRuleNo_, UniqueIdentifier) Then GoTo E0
                AC_DocH_ID_ = Get_RowID_By_UniqueIdentifier("AC_DocH", UniqueIdentifier)



E0:
            End If

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = CStr("ERP_DatabaseLayer.Accounting.AC_AutoDoc.Get_Ac_DocH_ID_IN_AutomaticMode")
        End Try

        ' An exception is recorded in Err_; the result is whatever ID was reached before it, -1
        ' if none.
        Return AC_DocH_ID_
    End Function

End Class
End Namespace
