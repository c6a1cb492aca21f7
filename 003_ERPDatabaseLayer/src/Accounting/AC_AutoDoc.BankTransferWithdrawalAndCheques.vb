Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General

Namespace Accounting
Partial Public Class AC_AutoDoc

    ''' <summary>
    ''' Writes the two journal lines for a deposit received by transfer, read from a bank account
    ''' transaction row. It returns True on success. When a lookup or insert fails, it sets
    ''' Err_.ErrDesc and returns False. Lines are written under AutoDocMode.INSERT.
    ''' </summary>
    Public Function BN_AccountTransaction_3(ByVal BN_AccountTransaction_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode) As Boolean
        ' Res stays False on every early exit and in the Catch; it is set True only after the
        ' Select has finished.
        Dim Res As Boolean = False
        Try
            Dim AC_Fix_AutoDoc_ As Enums.AC_Fix_AutoDoc = 0
            Dim FK_BN_Account_ID As Long = -1
            Dim AccountNoStr As String = ""
            Dim FK_BN_Fix_AccountType_ID As Integer = -1
            Dim Fix_AccountType_Caption As String = ""
            Dim Oprid As Long
            Dim DocSerial As String = ""
            Dim FDate As String = ""
            Dim Price As Decimal = 0
            Dim TR_BankAccount_ID As Long = -1

            Dim tb As DataTable
            Dim BN_AccountTransaction_ As New Banking.BN_AccountTransaction

            ' Only the first returned row is read. An empty table means the ID was not found, and
            ' the method stops before resolving any accounts.
            tb = BN_AccountTransaction_.Select_By_RowID(BN_AccountTransaction_ID_)
            If tb.Rows.Count > 0 Then
                FK_BN_Account_ID = CLng(Validating.GetNumericValue(tb.Rows(0)("BN_Account_ID"), -1))
                AccountNoStr = BN_AccountTransaction_.Get_AccountNo(BN_AccountTransaction_ID_)
                ' The account type ID chooses the receive-order ledger account below, and the
                ' caption goes into the line description.
                FK_BN_Fix_AccountType_ID = CInt(BN_AccountTransaction_.Get_BN_Fix_AccountType1_ID(BN_AccountTransaction_ID_))
                Fix_AccountType_Caption = BN_AccountTransaction_.Get_BN_Fix_AccountType1_Caption(BN_AccountTransaction_ID_)
                FDate = Validating.GetStringValue(tb.Rows(0)("FDate"), "")
                ' InPrice is the deposited amount, with 0 as the fallback. Both inserts below
                ' require Price > 0, so a zero amount writes nothing.
                Price = Validating.GetNumericValue(tb.Rows(0)("InPrice"), 0)
                DocSerial = Validating.GetStringValue(tb.Rows(0)("DocSerial"), "")
                ' TR_BankAccount_ID is the key for the second ledger lookup below; -1 is the
                ' fallback when the column gives no number.
                TR_BankAccount_ID = CLng(Validating.GetNumericValue(tb.Rows(0)("TR_BankAccount_ID"), -1))
            Else
                Err_.ErrDesc = "تراکنش حساب بانکی در پایگاه داده یافت نشد"
                GoTo ExitPart
            End If

            Dim AC_AccountTree_ID_Locator_DocsReceiveOrder As Long
            Dim AC_AccountTree_ID_Locator_Coffer As Long

            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts
            ' Resolves the ledger account for the bank account's type. The code treats -1 as no
            ' mapped account, records an error and returns False.
            AC_AccountTree_ID_Locator_DocsReceiveOrder = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID _
                (CInt(ERP_Common.Enums.AC_Fix_AccountTree.اسناد_دریافتی_دستور_واریز_بانکی), FK_BN_Fix_AccountType_ID)
            If AC_AccountTree_ID_Locator_DocsReceiveOrder = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به نوع حساب بانکی یافت نشد"
                GoTo ExitPart
            End If

            ' The second account is keyed by TR_BankAccount_ID rather than by the account type.
            ' Two transactions of the same type can therefore post to different accounts on this
            ' side.
            AC_AccountTree_ID_Locator_Coffer = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID _
                (CInt(ERP_Common.Enums.AC_Fix_AccountTree.موجودی_صندوق_ها), TR_BankAccount_ID)
            If AC_AccountTree_ID_Locator_Coffer = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                GoTo ExitPart
            End If

            Dim AC_AccountFloat_ID As Long = -1
            Dim BN_Account_ As New Banking.BN_Account

            ' Floating detail account of the bank account. It is attached only to the
            ' receive-order line; the other line gets -1 in that argument.
            AC_AccountFloat_ID = BN_Account_.Get_AC_AccountFloat_ID(FK_BN_Account_ID)
            If AC_AccountFloat_ID = -1 Then
                Err_.ErrDesc = "سر فصل تفصیلی شناور مربوط به حساب بانکی یافت نشد"
                GoTo ExitPart
            End If


            ' Every insert goes through Transaction_ and Connection_. Nothing in this method
            ' commits or rolls back.
            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim SortInDocH As Long = 0
            Dim SortInDocD As Integer = 0
            Dim UniqueID As String = ""
            Dim Abstract_ As String = ""

            ' Description shared by both lines: a fixed phrase, the type caption, a space, the
            ' account number, a second phrase and DocSerial. For example, caption "C", number
            ' "1001" and serial "55" give the phrase, "C 1001", the phrase, then "55".
            Abstract_ = Abstract_ & "واریز از طریق حواله به حساب " & Fix_AccountType_Caption & " " & AccountNoStr & " به شماره سند " & DocSerial
            ' The value 36 and Oprid, the bank transaction ID, are stored on each line. Together
            ' they tag which automatic operation and which source row produced it.
            AC_Fix_AutoDoc_ = 36
            Oprid = BN_AccountTransaction_ID_

            Select Case AutoDocMode_
                Case AutoDocMode.INSERT

                    ' A zero or negative amount skips both inserts, yet the method still returns
                    ' True.
                    If Price > 0 Then
                        UniqueID = Functions.Get_UniqueIdentifier.ToString
                        ' A fresh SortInDocH is requested for each line, while SortInDocD is a
                        ' local counter, so the pair gets SortInDocD 1 and 2.
                        SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD += 1
                        ' First line: the account resolved from TR_BankAccount_ID, with no
                        ' floating account and the amount in the first of the two amount
                        ' arguments.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Locator_Coffer, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.حسابداری, Price, 0,
                                                SortInDocH, AC_Fix_AutoDoc_, Oprid, SortInDocD, Abstract_, UniqueID) Then
                            GoTo ExitPart
                        End If
                    End If

                    If Price > 0 Then
                        UniqueID = Functions.Get_UniqueIdentifier.ToString
                        SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD += 1
                        ' Mirror line on the receive-order account with the floating account,
                        ' amount in the second argument, so the pair balances. Price 500 gives
                        ' 500/0 and 0/500.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Locator_DocsReceiveOrder, AC_AccountFloat_ID, -1, -1, ERP_Common.Enums.GN_Fix_Systems.حسابداری, 0, Price,
                                                SortInDocH, AC_Fix_AutoDoc_, Oprid, SortInDocD, Abstract_, UniqueID) Then
                            ' If this insert fails, the first line has already been sent through
                            ' the transaction, and returning False is the only sign that the pair
                            ' is incomplete.
                            GoTo ExitPart
                        End If
                    End If

                Case AutoDocMode.UPDATE
            End Select
            ' Reached only when no GoTo ExitPart ran and no exception was thrown.
            Res = True
        Catch ex As Exception
            ' Err.Description and Err.Number come from the Visual Basic Err object, which holds
            ' the caught exception. ErrRutine names this method so the message can be traced to
            ' it.
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.BN_AccountTransaction_3"
            End With
        End Try
' Early exits jump here past the Catch, with Res still False and Err_.ErrDesc already set.
ExitPart:
        Return Res
    End Function

    ''' <summary>
    ''' Cash withdrawal. The flow is the same as BN_AccountTransaction_3, but it reads OutPrice and
    ''' TR_Coffer_ID, and the amount arguments are swapped between the two accounts.
    ''' </summary>
    Public Function BN_AccountTransaction_4(ByVal BN_AccountTransaction_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode) As Boolean
        Dim Res As Boolean = False
        Try
            Dim AC_Fix_AutoDoc_ As Enums.AC_Fix_AutoDoc = 0
            Dim FK_BN_Account_ID As Long = -1
            Dim AccountNoStr As String = ""
            Dim FK_BN_Fix_AccountType_ID As Integer = -1
            Dim Fix_AccountType_Caption As String = ""
            Dim Oprid As Long
            Dim DocSerial As String = ""
            Dim FDate As String = ""
            Dim Price As Decimal = 0
            Dim TR_Coffer_ID As Long = -1

            Dim tb As DataTable
            Dim BN_AccountTransaction_ As New Banking.BN_AccountTransaction

            tb = BN_AccountTransaction_.Select_By_RowID(BN_AccountTransaction_ID_)
            If tb.Rows.Count > 0 Then
                FK_BN_Account_ID = CLng(Validating.GetNumericValue(tb.Rows(0)("BN_Account_ID"), -1))
                AccountNoStr = BN_AccountTransaction_.Get_AccountNo(BN_AccountTransaction_ID_)
                FK_BN_Fix_AccountType_ID = CInt(BN_AccountTransaction_.Get_BN_Fix_AccountType1_ID(BN_AccountTransaction_ID_))
                Fix_AccountType_Caption = BN_AccountTransaction_.Get_BN_Fix_AccountType1_Caption(BN_AccountTransaction_ID_)
                FDate = Validating.GetStringValue(tb.Rows(0)("FDate"), "")
                ' OutPrice is the withdrawn amount; InPrice is not read in this method.
                Price = Validating.GetNumericValue(tb.Rows(0)("OutPrice"), 0)
                DocSerial = Validating.GetStringValue(tb.Rows(0)("DocSerial"), "")
                ' TR_Coffer_ID keys the second ledger lookup instead of TR_BankAccount_ID.
                TR_Coffer_ID = CLng(Validating.GetNumericValue(tb.Rows(0)("TR_Coffer_ID"), -1))
            Else
                Err_.ErrDesc = "تراکنش حساب بانکی در پایگاه داده یافت نشد"
                GoTo ExitPart
            End If

            Dim AC_AccountTree_ID_Locator_DocsReceiveOrder As Long
            Dim AC_AccountTree_ID_Locator_Coffer As Long

            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts
            AC_AccountTree_ID_Locator_DocsReceiveOrder = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID _
                (CInt(ERP_Common.Enums.AC_Fix_AccountTree.اسناد_دریافتی_دستور_واریز_بانکی), FK_BN_Fix_AccountType_ID)
            If AC_AccountTree_ID_Locator_DocsReceiveOrder = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به نوع حساب بانکی یافت نشد"
                GoTo ExitPart
            End If

            ' Uses a different AC_Fix_AccountTree member than the deposit case, keyed by the
            ' coffer, and reports -1 with its own message.
            AC_AccountTree_ID_Locator_Coffer = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID _
                (CInt(ERP_Common.Enums.AC_Fix_AccountTree.صندوق), TR_Coffer_ID)
            If AC_AccountTree_ID_Locator_Coffer = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
                GoTo ExitPart
            End If

            Dim AC_AccountFloat_ID As Long = -1
            Dim BN_Account_ As New Banking.BN_Account

            AC_AccountFloat_ID = BN_Account_.Get_AC_AccountFloat_ID(FK_BN_Account_ID)
            If AC_AccountFloat_ID = -1 Then
                Err_.ErrDesc = "سر فصل تفصیلی شناور مربوط به حساب بانکی یافت نشد"
                GoTo ExitPart
            End If


            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim SortInDocH As Long = 0
            Dim SortInDocD As Integer = 0
            Dim UniqueID As String = ""
            Dim Abstract_ As String = ""

            Abstract_ = Abstract_ & "برداشت نقدی از حساب " & Fix_AccountType_Caption & " " & AccountNoStr & " به شماره سند " & DocSerial
            ' 37 tags every line this method writes; Oprid is again the bank transaction ID.
            AC_Fix_AutoDoc_ = 37
            Oprid = BN_AccountTransaction_ID_

            Select Case AutoDocMode_
                Case AutoDocMode.INSERT

                    If Price > 0 Then
                        UniqueID = Functions.Get_UniqueIdentifier.ToString
                        SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD += 1
                        ' Here the receive-order account with its floating detail takes the amount
                        ' in the first argument, the reverse of the deposit case.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Locator_DocsReceiveOrder, AC_AccountFloat_ID, -1, -1, ERP_Common.Enums.GN_Fix_Systems.حسابداری, Price, 0,
                                                SortInDocH, AC_Fix_AutoDoc_, Oprid, SortInDocD, Abstract_, UniqueID) Then
                            GoTo ExitPart
                        End If
                    End If

                    If Price > 0 Then
                        UniqueID = Functions.Get_UniqueIdentifier.ToString
                        SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD += 1
                        ' The coffer account takes the amount in the second argument. Price 200
                        ' yields 200/0 on the bank-side line and 0/200 on this one.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Locator_Coffer, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.حسابداری, 0, Price,
                                                SortInDocH, AC_Fix_AutoDoc_, Oprid, SortInDocD, Abstract_, UniqueID) Then
                            GoTo ExitPart
                        End If
                    End If

                Case AutoDocMode.UPDATE
            End Select
            Res = True
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.BN_AccountTransaction_4"
            End With
        End Try
ExitPart:
        Return Res
    End Function

    ''' <summary>
    ''' Payment by cheque. It reads OutPrice as the withdrawal does, but the second account is
    ''' reached through the cheque payment detail row named in the transaction.
    ''' </summary>
    Public Function BN_AccountTransaction_5(ByVal BN_AccountTransaction_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode) As Boolean
        Dim Res As Boolean = False
        Try
            Dim AC_Fix_AutoDoc_ As Enums.AC_Fix_AutoDoc = 0
            Dim FK_BN_Account_ID As Long = -1
            Dim AccountNoStr As String = ""
            Dim FK_BN_Fix_AccountType_ID As Integer = -1
            Dim Fix_AccountType_Caption As String = ""
            Dim Oprid As Long
            Dim DocSerial As String = ""
            Dim FDate As String = ""
            Dim Price As Decimal = 0
            Dim TR_ChequePayD_ID As Long = -1

            Dim tb As DataTable
            Dim BN_AccountTransaction_ As New Banking.BN_AccountTransaction

            tb = BN_AccountTransaction_.Select_By_RowID(BN_AccountTransaction_ID_)
            If tb.Rows.Count > 0 Then
                FK_BN_Account_ID = CLng(Validating.GetNumericValue(tb.Rows(0)("BN_Account_ID"), -1))
                AccountNoStr = BN_AccountTransaction_.Get_AccountNo(BN_AccountTransaction_ID_)
                FK_BN_Fix_AccountType_ID = CInt(BN_AccountTransaction_.Get_BN_Fix_AccountType1_ID(BN_AccountTransaction_ID_))
                Fix_AccountType_Caption = BN_AccountTransaction_.Get_BN_Fix_AccountType1_Caption(BN_AccountTransaction_ID_)
                FDate = Validating.GetStringValue(tb.Rows(0)("FDate"), "")
                Price = Validating.GetNumericValue(tb.Rows(0)("OutPrice"), 0)
                DocSerial = Validating.GetStringValue(tb.Rows(0)("DocSerial"), "")
                ' Link to the cheque payment detail row; -1 is the fallback when the column gives
                ' no number.
                TR_ChequePayD_ID = CLng(Validating.GetNumericValue(tb.Rows(0)("TR_ChequePayD_ID"), -1))
            Else
                Err_.ErrDesc = "تراکنش حساب بانکی در پایگاه داده یافت نشد"
                GoTo ExitPart
            End If

            Dim TR_ChequePayD_ As New Treasury.TR_ChequePayD
            Dim TR_BankAccount_ID As Long = -1
            ' The bank account ID comes from the cheque detail, not from the transaction row. It
            ' is not checked here; the -1 test after the payable-account lookup is what stops the
            ' method.
            TR_BankAccount_ID = TR_ChequePayD_.Get_TR_BankAccount_ID(TR_ChequePayD_ID)

            Dim AC_AccountTree_ID_Locator_DocsReceiveOrder As Long
            Dim AC_AccountTree_ID_Locator_DocsPay As Long

            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts
            AC_AccountTree_ID_Locator_DocsReceiveOrder = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID _
                (CInt(ERP_Common.Enums.AC_Fix_AccountTree.اسناد_دریافتی_دستور_واریز_بانکی), FK_BN_Fix_AccountType_ID)
            If AC_AccountTree_ID_Locator_DocsReceiveOrder = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به نوع حساب بانکی یافت نشد"
                GoTo ExitPart
            End If

            ' Payable-documents account for that bank account, keyed by TR_BankAccount_ID.
            AC_AccountTree_ID_Locator_DocsPay = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID _
                (CInt(ERP_Common.Enums.AC_Fix_AccountTree.اسناد_پرداختنی), TR_BankAccount_ID)
            If AC_AccountTree_ID_Locator_DocsPay = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به اسناد پرداختنی حساب بانکی یافت نشد"
                GoTo ExitPart
            End If

            Dim AC_AccountFloat_ID As Long = -1
            Dim BN_Account_ As New Banking.BN_Account

            AC_AccountFloat_ID = BN_Account_.Get_AC_AccountFloat_ID(FK_BN_Account_ID)
            If AC_AccountFloat_ID = -1 Then
                Err_.ErrDesc = "سر فصل تفصیلی شناور مربوط به حساب بانکی یافت نشد"
                GoTo ExitPart
            End If


            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim SortInDocH As Long = 0
            Dim SortInDocD As Integer = 0
            Dim UniqueID As String = ""
            Dim Abstract_ As String = ""

            Abstract_ = Abstract_ & "برداشت با پرداخت چک، از حساب " & Fix_AccountType_Caption & " " & AccountNoStr & " به شماره سند " & DocSerial
            ' 38 tags the lines written by this method.
            AC_Fix_AutoDoc_ = 38
            Oprid = BN_AccountTransaction_ID_

            Select Case AutoDocMode_
                Case AutoDocMode.INSERT

                    If Price > 0 Then
                        UniqueID = Functions.Get_UniqueIdentifier.ToString
                        SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD += 1
                        ' First line: the receive-order account with its floating detail, amount
                        ' in the first argument.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Locator_DocsReceiveOrder, AC_AccountFloat_ID, -1, -1, ERP_Common.Enums.GN_Fix_Systems.حسابداری, Price, 0,
                                                SortInDocH, AC_Fix_AutoDoc_, Oprid, SortInDocD, Abstract_, UniqueID) Then
                            GoTo ExitPart
                        End If
                    End If

                    If Price > 0 Then
                        UniqueID = Functions.Get_UniqueIdentifier.ToString
                        SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD += 1
                        ' Second line: the payable account, amount in the second argument, closing
                        ' the pair with equal totals.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Locator_DocsPay, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.حسابداری, 0, Price,
                                                SortInDocH, AC_Fix_AutoDoc_, Oprid, SortInDocD, Abstract_, UniqueID) Then
                            GoTo ExitPart
                        End If
                    End If

                Case AutoDocMode.UPDATE
            End Select
            Res = True
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.BN_AccountTransaction_5"
            End With
        End Try
ExitPart:
        Return Res
    End Function

    ''' <summary>
    ''' Collection of a received cheque, keyed by a TR_ChequeRecH row instead of a bank transaction,
    ''' with Tot as the amount. The inserts have no amount check, so a Tot of 0 still writes two
    ''' zero lines.
    ''' </summary>
    Public Function BN_AccountTransaction_6(ByVal TR_ChequeRecH_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode) As Boolean
        Dim Res As Boolean = False
        Try
            Dim AC_Fix_AutoDoc_ As Enums.AC_Fix_AutoDoc = 0
            Dim FK_BN_Account_ID As Long = -1
            Dim AccountNoStr As String = ""
            Dim FK_BN_Fix_AccountType_ID As Integer = -1
            Dim Fix_AccountType_Caption As String = ""

            Dim tb, tb2 As DataTable
            Dim FDate As String = ""
            Dim TR_Coffer_ID As Long = -1
            Dim Tot As Decimal = 0
            Dim BankName As String = ""
            Dim ShobeName As String = ""
            Dim BankAccountNo As String = ""
            Dim Serial As String = ""
            Dim TR_ChequeRecH_ As New Treasury.TR_ChequeRecH

            ' The cheque header row supplies the bank account, amount, cheque bank details, serial
            ' and coffer.
            tb2 = TR_ChequeRecH_.Select_By_RowID(TR_ChequeRecH_ID_)
            If tb2.Rows.Count > 0 Then
                FK_BN_Account_ID = CLng(Validating.GetNumericValue(tb2.Rows(0)("BN_Account_ID"), -1))
                ' The date comes from the FDate1 column here, not FDate.
                FDate = Validating.GetStringValue(tb2.Rows(0)("FDate1"), "")
                Tot = Validating.GetNumericValue(tb2.Rows(0)("Tot"), 0)
                BankName = Validating.GetStringValue(tb2.Rows(0)("BankName"), "")
                ShobeName = Validating.GetStringValue(tb2.Rows(0)("ShobeName"), "")
                BankAccountNo = Validating.GetStringValue(tb2.Rows(0)("BankAccountNo"), "")
                Serial = Validating.GetStringValue(tb2.Rows(0)("Serial"), "")
                TR_Coffer_ID = CLng(Validating.GetNumericValue(tb2.Rows(0)("TR_Coffer_ID"), -1))
            Else
                Err_.ErrDesc = "چک دریافتی در پایگاه داده یافت نشد"
                GoTo ExitPart
            End If

            Dim BN_Account_ As New Banking.BN_Account
            ' Account number and type are read from the BN_Account row itself. If no row is found,
            ' nothing is reported: AccountNoStr stays empty and the type ID stays -1, which is
            ' then passed to the ledger lookup.
            tb = BN_Account_.Select_By_RowID(FK_BN_Account_ID)
            If tb.Rows.Count > 0 Then
                AccountNoStr = Validating.GetStringValue(tb.Rows(0)("AccountNo"), "")
                FK_BN_Fix_AccountType_ID = CInt(Validating.GetNumericValue(tb.Rows(0)("BN_Fix_AccountType1_ID"), -1))
                ' The caption is read through BN_Account using the account ID, not through the
                ' transaction as in the other three methods.
                Fix_AccountType_Caption = BN_Account_.Get_BN_Fix_AccountType1_Caption(FK_BN_Account_ID)
            End If

            Dim AC_AccountTree_ID_Locator_DocsReceiveOrder As Long
            Dim AC_AccountTree_ID_Locator_DocsRecive As Long

            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts
            AC_AccountTree_ID_Locator_DocsReceiveOrder = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID _
                (CInt(AC_Fix_AccountTree.اسناد_دریافتی_دستور_واریز_بانکی), FK_BN_Fix_AccountType_ID)
            If AC_AccountTree_ID_Locator_DocsReceiveOrder = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به نوع حساب بانکی یافت نشد"
                GoTo ExitPart
            End If

            ' Received-documents account keyed by TR_Coffer_ID from the cheque header.
            AC_AccountTree_ID_Locator_DocsRecive = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID _
                (CInt(AC_Fix_AccountTree.اسناد_دریافتنی_نزد_صندوق), TR_Coffer_ID)
            If AC_AccountTree_ID_Locator_DocsRecive = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                GoTo ExitPart
            End If


            Dim AC_AccountFloat_ID As Long = -1

            ' The same BN_Account instance is reused to fetch the floating account.
            AC_AccountFloat_ID = BN_Account_.Get_AC_AccountFloat_ID(FK_BN_Account_ID)
            If AC_AccountFloat_ID = -1 Then
                Err_.ErrDesc = "سر فصل تفصیلی شناور مربوط به حساب بانکی یافت نشد"
                GoTo ExitPart
            End If


            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim SortInDocH As Long = 0
            Dim SortInDocD As Integer = 0
            Dim UniqueID As String = ""
            Dim Abstract_ As String = ""

            ' Description holds the caption, account number, cheque serial, BankName and
            ' ShobeName, joined by spaces and fixed phrases. For example, Serial "9" and BankName
            ' "B" put "9 B" before ShobeName.
            Abstract_ = Abstract_ & "دریافت چک وصولی مربوط به حساب " & Fix_AccountType_Caption & " " & AccountNoStr & " - چک شماره " & Serial & " " & BankName & " " & ShobeName
            AC_Fix_AutoDoc_ = 39
            ' Oprid here is the cheque header ID, not a bank transaction ID.
            Dim Oprid As Long = TR_ChequeRecH_ID_

            Select Case AutoDocMode_
                Case AutoDocMode.INSERT

                    UniqueID = Functions.Get_UniqueIdentifier.ToString
                    SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                    SortInDocD += 1
                    ' First line: the received-documents account with the amount in the first
                    ' argument; the single-line If leaves on failure.
                    If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Locator_DocsRecive, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.حسابداری, Tot, 0, SortInDocH, AC_Fix_AutoDoc_, Oprid, SortInDocD, Abstract_, UniqueID) Then GoTo ExitPart

                    UniqueID = Functions.Get_UniqueIdentifier.ToString
                    SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                    SortInDocD += 1
                    ' Receive-order account with its floating detail, amount in the second
                    ' argument. Tot 1000 gives 1000/0 and 0/1000.
                    If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Locator_DocsReceiveOrder, AC_AccountFloat_ID, -1, -1, ERP_Common.Enums.GN_Fix_Systems.حسابداری, 0, Tot, SortInDocH, AC_Fix_AutoDoc_, Oprid, SortInDocD, Abstract_, UniqueID) Then GoTo ExitPart

                Case AutoDocMode.UPDATE
            End Select
            Res = True
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.BN_AccountTransaction_6"
            End With
        End Try
ExitPart:
        Return Res
    End Function
End Class

End Namespace
