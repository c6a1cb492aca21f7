' Turns four kinds of treasury sheets into accounting lines: cash receipt, cash payment, deposit
' into a bank account and withdrawal from it. Each function reads its sheet row by ID and resolves
' two account-tree headings through AC_AccountTree_ForOtherParts. In INSERT mode it then appends
' two lines to the document header AC_DocH_ID_ through an AC_DocD built on the class's shared
' Transaction_ and Connection_. When TR_RecPayH_Mode is True, the lines are tagged with the
' receive/pay header's type and linked to the header's ID instead of the sheet's own. Failure is
' reported only by returning False, with details left in the shared PublicVariables.Err_.
Option Strict On
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation
Namespace Accounting
    Partial Public Class AC_AutoDoc
#Region "Public Functions"
#Region "Treasury"
#Region "TR_Cash"
        ''' <summary>
        ''' Posts a cash receipt sheet as two lines: the coffer's cash heading and the person's
        ''' receivables heading, carrying the same total in opposite amount positions. Returns True
        ''' only when execution reaches the assignment just before the Catch.
        ''' </summary>
        Public Function TR_Cash_1(ByVal TR_Cash_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AC_AutoDoc.AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            ' Starts as False, so every GoTo Err jump and every caught exception returns False.
            Dim Return_Value_ As Boolean = False
            Try
                'دریافت نقدی از صندوق و ثبت در حسابهای دریافتنی
                Dim Dt_Cash As DataTable
                Dim C_Cash_ As ERP_DatabaseLayer.Treasury.TR_Cash
                Dim AC_AccountTree_ID_Cash_ As Long
                Dim AC_AccountTree_ID_AccountRec_ As Long
                Dim AC_AccountFloat_ID_Person_ As Long
                Dim GN_Person_ID_ As Long = -1
                Dim TR_Coffer_ID_ As Long = -1
                Dim DocNo_ As Long = 0
                Dim Tot_ As Decimal = 0

                C_Cash_ = New Treasury.TR_Cash
                ' Only the first returned row is read; an empty table is treated as a missing
                ' sheet.
                Dt_Cash = C_Cash_.Select_By_RowID(TR_Cash_ID_)

                If Dt_Cash.Rows.Count > 0 Then
                    ' GetNumericValue falls back to -1 for a missing or non-numeric value, so a
                    ' blank person or coffer reaches the heading lookups below as -1.
                    GN_Person_ID_ = CLng(Validating.GetNumericValue(Dt_Cash.Rows(0)("GN_Person_ID"), -1))
                    TR_Coffer_ID_ = CLng(Validating.GetNumericValue(Dt_Cash.Rows(0)("TR_Coffer_ID"), -1))
                    DocNo_ = CLng(Validating.GetNumericValue(Dt_Cash.Rows(0)("DocNo"), -1))
                    Tot_ = Validating.GetNumericValue(Dt_Cash.Rows(0)("Tot"), -1)
                Else
                    ' Only ErrDesc is set here; ErrNumber and ErrRutine keep whatever values an
                    ' earlier failure left in the shared error object.
                    PublicVariables.Err_.ErrDesc = "برگه دریافت نقدی یافت نشد"
                    GoTo Err
                End If

                Dim C_Account_ As New Accounting.AC_AccountTree_ForOtherParts

                ' The cash heading is looked up by heading type plus coffer ID; a result of -1
                ' means no heading is mapped and aborts before anything is written.
                AC_AccountTree_ID_Cash_ = C_Account_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AC_AccountTreeType.Machin_Cash, TR_Coffer_ID_)
                If AC_AccountTree_ID_Cash_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
                    GoTo Err
                End If

                ' The receivables heading is keyed by the person on the sheet, so each person can
                ' map to a different heading.
                AC_AccountTree_ID_AccountRec_ = C_Account_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AC_AccountTreeType.AccountsReceivable, GN_Person_ID_)
                If AC_AccountTree_ID_AccountRec_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی شخص یا شرکت  یافت نشد"
                    GoTo Err
                End If

                'کم کردن از حساب مشتری
                AC_AccountFloat_ID_Person_ = -1
                ' The person's floating account is optional: if the person row is missing, the ID
                ' stays -1 and is passed to the insert as is, not treated as an error.
                Dim C_Person_ As New General.GN_Person
                Dim Dt_Person_ As DataTable = C_Person_.Select_By_RowID(GN_Person_ID_)
                If Dt_Person_.Rows.Count > 0 Then
                    AC_AccountFloat_ID_Person_ = CLng(Validating.GetNumericValue(Dt_Person_.Rows(0)("AC_AccountFloat_ID"), -1))
                End If

                ' ND is the tag left in place when header mode finds no matching header type.
                Dim RecPayType_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.ND
                Dim TR_RecPayH_DocNo_ As Long = -1
                Dim TR_Fix_RecPayType_ID_ As Integer = -1
                Dim TR_Fix_RecPayHType_ID_ As Integer = -1
                Dim ExtraString_ As String = ""

                ' In header mode, the receive/pay header supplies the line tag and its number; the
                ' sheet's own data still supplies accounts, amount and description.
                If TR_RecPayH_Mode = True Then
                    Dim C_RecPayH_ As New Treasury.TR_RecPayH
                    Dim Dt_RecPayH_ As DataTable = C_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
                    If Dt_RecPayH_.Rows.Count > 0 Then
                        TR_RecPayH_DocNo_ = CLng(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("DocNo"), -1))
                        TR_Fix_RecPayType_ID_ = CInt(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                        TR_Fix_RecPayHType_ID_ = CInt(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                    End If

                    ' Example: if the header row is missing, TR_Fix_RecPayType_ID_ stays -1,
                    ' neither case matches, and RecPayType_ remains ND.
                    Select Case TR_Fix_RecPayType_ID_
                        Case Enums.TR_Fix_RecPayType.RecDoc.ID
                            ExtraString_ = "رسید دریافت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            RecPayType_ = Enums.AC_Fix_AutoDoc.RecString

                        Case Enums.TR_Fix_RecPayType.PayDoc.ID
                            ExtraString_ = "اعلامیه پرداخت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            RecPayType_ = Enums.AC_Fix_AutoDoc.PayString

                    End Select
                End If
                Dim C_DocD_ As New AC_DocD(Transaction_, Connection_)
                Dim GroupID_ As Long = 0
                Dim SortInGroup_ As Integer = 0

                ' In header mode, the tag chosen from the header above is kept; outside it, the
                ' lines are tagged as a plain cash receipt.
                If TR_RecPayH_Mode = True Then

                Else
                    RecPayType_ = Enums.AC_Fix_AutoDoc.CashRec
                End If

                Dim Ref_ As String = ""

                ' Example: a sheet with DocNo 57 gives the receipt label followed by "57 ",
                ' trailing space included; both lines share this text.
                Dim Description_ As String = ""
                Description_ &= "دریافت نقدی به شماره برگه "
                Description_ &= DocNo_.ToString & " "

                Dim TR_ID_ As Long = -1

                ' TR_ID_ is the record the lines point back to: the header when the sheet is
                ' posted as part of one, otherwise the cash sheet itself.
                If TR_RecPayH_Mode = True Then
                    TR_ID_ = TR_RecPayH_ID_
                Else
                    TR_ID_ = TR_Cash_ID_
                End If

                Select Case AutoDocMode_
                    Case AC_AutoDoc.AutoDocMode.INSERT
                        ' Each line gets its own freshly generated unique reference, so the two
                        ' lines never share a Ref_.
                        Ref_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        ' GroupID_ is fetched anew before each insert, so the two lines land in
                        ' separate groups; SortInGroup_ runs 1 then 2 across them.
                        GroupID_ = C_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInGroup_ += 1
                        ' Cash line: Tot_ in the first amount position, no floating account.
                        ' Example: Tot_ 500 gives cash (500, 0) and receivables (0, 500).
                        If C_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Cash_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Treasury, Tot_, 0, GroupID_, RecPayType_, TR_ID_, SortInGroup_, Description_, Ref_) = False Then
                            GoTo Err
                        End If

                        Ref_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        GroupID_ = C_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInGroup_ += 1
                        ' Receivables line: the only line carrying the person's floating account,
                        ' with Tot_ in the second amount position.
                        If C_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_AccountRec_, AC_AccountFloat_ID_Person_, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Treasury, 0, Tot_, GroupID_, RecPayType_, TR_ID_, SortInGroup_, Description_, Ref_) = False Then
                            ' If this second insert fails, the first line has already been written
                            ' through the shared transaction; the caller only sees False.
                            GoTo Err
                        End If

                    Case AC_AutoDoc.AutoDocMode.UPDATE

                    Case Else

                End Select

                Return_Value_ = True

            Catch ex As Exception
                ' The legacy Err object supplies the caught exception's description and number;
                ' ErrRutine names this function so the shared error record shows where it came
                ' from.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_Cash_1"
                End With
            End Try
' Both the success path and every GoTo Err jump meet here, so Return_Value_ alone decides the
' result.
Err:
            Return Return_Value_
        End Function
        ''' <summary>
        ''' Posts a cash payment sheet as two lines: the person's payables heading with Tot_ in the
        ''' first amount position, then the coffer's cash heading with it in the second. It follows
        ''' the same lookup, tagging and return rules as the cash receipt function.
        ''' </summary>
        Public Function TR_Cash_2(ByVal TR_Cash_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AC_AutoDoc.AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            Dim Return_Value_ As Boolean = False
            Try
                'پرداخت نقدی از صندوق و ثبت در حسابهای پرداختنی
                Dim Dt_Cash As DataTable
                Dim C_Cash_ As ERP_DatabaseLayer.Treasury.TR_Cash
                Dim AC_AccountTree_ID_Cash_ As Long
                Dim AC_AccountTree_ID_AccountPay_ As Long
                Dim AC_AccountFloat_ID_Person_ As Long
                Dim GN_Person_ID_ As Long = -1
                Dim TR_Coffer_ID_ As Long = -1
                Dim DocNo_ As Long = 0
                Dim Tot_ As Decimal = 0

                C_Cash_ = New Treasury.TR_Cash
                ' As with receipts, only the first row is used, and an empty result aborts with a
                ' not-found message.
                Dt_Cash = C_Cash_.Select_By_RowID(TR_Cash_ID_)

                If Dt_Cash.Rows.Count > 0 Then
                    GN_Person_ID_ = CLng(Validating.GetNumericValue(Dt_Cash.Rows(0)("GN_Person_ID"), -1))
                    TR_Coffer_ID_ = CLng(Validating.GetNumericValue(Dt_Cash.Rows(0)("TR_Coffer_ID"), -1))
                    DocNo_ = CLng(Validating.GetNumericValue(Dt_Cash.Rows(0)("DocNo"), -1))
                    ' A missing total falls back to -1 through GetNumericValue and is then used as
                    ' the line amount.
                    Tot_ = Validating.GetNumericValue(Dt_Cash.Rows(0)("Tot"), -1)
                Else
                    PublicVariables.Err_.ErrDesc = "برگه پرداخت نقدی یافت نشد"
                    GoTo Err
                End If

                Dim C_Account_ As New Accounting.AC_AccountTree_ForOtherParts

                ' The cash heading is resolved from the sheet's coffer; -1 aborts before any line
                ' is written.
                AC_AccountTree_ID_Cash_ = C_Account_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AC_AccountTreeType.Machin_Cash, TR_Coffer_ID_)
                If AC_AccountTree_ID_Cash_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
                    GoTo Err
                End If

                ' Payables replace receivables here, still keyed by the sheet's person.
                AC_AccountTree_ID_AccountPay_ = C_Account_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AC_AccountTreeType.AccountPayable, GN_Person_ID_)
                If AC_AccountTree_ID_AccountPay_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی شخص یا شرکت  یافت نشد"
                    GoTo Err
                End If

                'کم کردن از حساب مشتری
                AC_AccountFloat_ID_Person_ = -1
                ' Same optional floating-account lookup as the receipt: a missing person row
                ' leaves -1, which is passed through.
                Dim C_Person_ As New General.GN_Person
                Dim Dt_Person_ As DataTable = C_Person_.Select_By_RowID(GN_Person_ID_)
                If Dt_Person_.Rows.Count > 0 Then
                    AC_AccountFloat_ID_Person_ = CLng(Validating.GetNumericValue(Dt_Person_.Rows(0)("AC_AccountFloat_ID"), -1))
                End If

                Dim RecPayType_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.ND
                Dim TR_RecPayH_DocNo_ As Long = -1
                Dim TR_Fix_RecPayType_ID_ As Integer = -1
                Dim TR_Fix_RecPayHType_ID_ As Integer = -1
                Dim ExtraString_ As String = ""

                ' Header mode overrides the tag exactly as in the receipt function; the payment
                ' sheet's data still drives accounts and amount.
                If TR_RecPayH_Mode = True Then
                    Dim C_RecPayH_ As New Treasury.TR_RecPayH
                    Dim Dt_RecPayH_ As DataTable = C_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
                    If Dt_RecPayH_.Rows.Count > 0 Then
                        TR_RecPayH_DocNo_ = CLng(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("DocNo"), -1))
                        TR_Fix_RecPayType_ID_ = CInt(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                        TR_Fix_RecPayHType_ID_ = CInt(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                    End If

                    Select Case TR_Fix_RecPayType_ID_
                        Case Enums.TR_Fix_RecPayType.RecDoc.ID
                            ExtraString_ = "رسید دریافت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            RecPayType_ = Enums.AC_Fix_AutoDoc.RecString

                        Case Enums.TR_Fix_RecPayType.PayDoc.ID
                            ExtraString_ = "اعلامیه پرداخت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            RecPayType_ = Enums.AC_Fix_AutoDoc.PayString

                    End Select
                End If
                Dim C_DocD_ As New AC_DocD(Transaction_, Connection_)
                Dim GroupID_ As Long = 0
                Dim SortInGroup_ As Integer = 0

                ' Outside header mode, the lines are tagged as a plain cash payment.
                If TR_RecPayH_Mode = True Then

                Else
                    RecPayType_ = Enums.AC_Fix_AutoDoc.CashPay
                End If

                Dim Ref_ As String = ""

                Dim Description_ As String = ""
                ' The description uses the payment label plus the sheet's DocNo; the header's own
                ' number is not part of it.
                Description_ &= "پرداخت نقدی به شماره برگه "
                Description_ &= DocNo_.ToString & " "

                Dim TR_ID_ As Long = -1

                ' TR_ID_ links the lines to the header in header mode, otherwise to the cash
                ' sheet.
                If TR_RecPayH_Mode = True Then
                    TR_ID_ = TR_RecPayH_ID_
                Else
                    TR_ID_ = TR_Cash_ID_
                End If

                Select Case AutoDocMode_
                    Case AC_AutoDoc.AutoDocMode.INSERT
                        Ref_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        ' Separate group per line, as in the receipt; SortInGroup_ still counts 1
                        ' and 2.
                        GroupID_ = C_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInGroup_ += 1
                        ' The payables line comes first, with Tot_ in the first amount position.
                        ' Example: Tot_ 300 gives payables (300, 0) and cash (0, 300).
                        If C_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_AccountPay_, AC_AccountFloat_ID_Person_, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Treasury, Tot_, 0, GroupID_, RecPayType_, TR_ID_, SortInGroup_, Description_, Ref_) = False Then
                            GoTo Err
                        End If

                        Ref_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        GroupID_ = C_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInGroup_ += 1
                        ' The cash line has no floating account and carries Tot_ in the second
                        ' amount position.
                        If C_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Cash_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Treasury, 0, Tot_, GroupID_, RecPayType_, TR_ID_, SortInGroup_, Description_, Ref_) = False Then
                            GoTo Err
                        End If

                    Case AC_AutoDoc.AutoDocMode.UPDATE

                    Case Else

                End Select

                Return_Value_ = True

            Catch ex As Exception
                ' Records the caught error under this function's name in the shared error object.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_Cash_2"
                End With
            End Try
' The single exit point shared by success and failure.
Err:
            Return Return_Value_
        End Function
#End Region
#Region "BankTransaction"
        ''' <summary>
        ''' Posts a deposit into a bank account as two lines: the bank account's heading with Tot_
        ''' in the first amount position, then the coffer's cash heading with it in the second. No
        ''' person is involved, so no floating account is passed.
        ''' </summary>
        Public Function TR_BankTransaction_1(ByVal TR_BankTransaction_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AC_AutoDoc.AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            Dim Return_Value_ As Boolean = False
            Try
                Dim TR_BankAccount_ID_ As Long = -1
                Dim TR_Coffer_ID_ As Long = -1
                Dim DocNo_ As Long = 0
                Dim Tot_ As Decimal = 0

                Dim C_BankTrans_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
                ' The bank transaction row supplies the bank account, the coffer, the sheet number
                ' and the total.
                Dim Dt_BankTrans_ As DataTable = C_BankTrans_.Select_By_RowID(TR_BankTransaction_ID_)

                If Dt_BankTrans_.Rows.Count > 0 Then
                    TR_BankAccount_ID_ = CLng(Validating.GetNumericValue(Dt_BankTrans_.Rows(0)("TR_BankAccount_ID"), -1))
                    TR_Coffer_ID_ = CLng(Validating.GetNumericValue(Dt_BankTrans_.Rows(0)("TR_Coffer_ID"), -1))
                    DocNo_ = CLng(Validating.GetNumericValue(Dt_BankTrans_.Rows(0)("DocNo"), -1))
                    Tot_ = Validating.GetNumericValue(Dt_BankTrans_.Rows(0)("Tot"), -1)
                Else
                    ' The withdrawal function reports the same not-found text for a missing
                    ' transaction row.
                    PublicVariables.Err_.ErrDesc = "برگه واریز به حساب بانکی یافت نشد"
                    GoTo Err
                End If

                Dim C_Account_ As New Accounting.AC_AccountTree_ForOtherParts

                ' The coffer's cash heading is resolved first; a missing mapping aborts before the
                ' bank lookup runs.
                Dim AC_AccountTree_ID_Cash_ As Long = C_Account_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AC_AccountTreeType.Machin_Cash, TR_Coffer_ID_)
                If AC_AccountTree_ID_Cash_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
                    GoTo Err
                End If

                ' The bank heading is keyed by the bank account ID from the transaction row, using
                ' the bank heading type, not the cash one.
                Dim AC_AccountTree_ID_BankAccount_ID_ As Long = C_Account_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AC_AccountTreeType.Machin_Bank, TR_BankAccount_ID_)
                If AC_AccountTree_ID_BankAccount_ID_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                    GoTo Err
                End If

                Dim RecPayType_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.ND
                Dim TR_RecPayH_DocNo_ As Long = -1
                Dim TR_Fix_RecPayType_ID_ As Integer = -1
                Dim TR_Fix_RecPayHType_ID_ As Integer = -1
                Dim ExtraString_ As String = ""

                ' Header mode here reads the same receive/pay header fields as the cash functions
                ' and sets the tag the same way.
                If TR_RecPayH_Mode = True Then
                    Dim C_RecPayH_ As New Treasury.TR_RecPayH
                    Dim Dt_RecPayH_ As DataTable = C_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
                    If Dt_RecPayH_.Rows.Count > 0 Then
                        TR_RecPayH_DocNo_ = CLng(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("DocNo"), -1))
                        TR_Fix_RecPayType_ID_ = CInt(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                        TR_Fix_RecPayHType_ID_ = CInt(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                    End If

                    Select Case TR_Fix_RecPayType_ID_
                        Case Enums.TR_Fix_RecPayType.RecDoc.ID
                            ExtraString_ = "رسید دریافت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            RecPayType_ = Enums.AC_Fix_AutoDoc.RecString

                        Case Enums.TR_Fix_RecPayType.PayDoc.ID
                            ExtraString_ = "اعلامیه پرداخت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            RecPayType_ = Enums.AC_Fix_AutoDoc.PayString

                    End Select
                End If
                Dim C_DocD_ As New AC_DocD(Transaction_, Connection_)
                Dim GroupID_ As Long = 0
                Dim SortInGroup_ As Integer = 0

                ' Outside header mode, the lines are tagged as a bank-transaction receipt.
                If TR_RecPayH_Mode = True Then

                Else
                    RecPayType_ = Enums.AC_Fix_AutoDoc.BankTransactionRec
                End If

                Dim Ref_ As String = ""

                Dim Description_ As String = ""
                ' The description is the deposit label plus the sheet's DocNo, for example "… 12 "
                ' for DocNo 12.
                Description_ &= "واریز به حساب بانکی به شماره برگه "
                Description_ &= DocNo_.ToString & " "

                Dim TR_ID_ As Long = -1

                ' In header mode the lines point to the header; otherwise they point to the bank
                ' transaction row.
                If TR_RecPayH_Mode = True Then
                    TR_ID_ = TR_RecPayH_ID_
                Else
                    TR_ID_ = TR_BankTransaction_ID_
                End If

                Select Case AutoDocMode_
                    Case AC_AutoDoc.AutoDocMode.INSERT
                        Ref_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        ' Each of the two lines gets a new group from the header's current state
                        ' and its own unique reference.
                        GroupID_ = C_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInGroup_ += 1
                        ' Bank line first: Tot_ 1000 gives bank (1000, 0) and cash (0, 1000).
                        If C_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_BankAccount_ID_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Treasury, Tot_, 0, GroupID_, RecPayType_, TR_ID_, SortInGroup_, Description_, Ref_) = False Then
                            GoTo Err
                        End If

                        Ref_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        GroupID_ = C_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInGroup_ += 1
                        ' The cash line closes the pair with the same total in the second amount
                        ' position.
                        If C_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Cash_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Treasury, 0, Tot_, GroupID_, RecPayType_, TR_ID_, SortInGroup_, Description_, Ref_) = False Then
                            GoTo Err
                        End If

                    Case AC_AutoDoc.AutoDocMode.UPDATE

                    Case Else

                End Select

                Return_Value_ = True

            Catch ex As Exception
                ' Shared error record filled with this function's name.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_BankTransaction_1"
                End With
            End Try
' Return_Value_ is True only if both inserts succeeded and no exception was raised.
Err:
            Return Return_Value_
        End Function
        ''' <summary>
        ''' Posts a withdrawal from a bank account, mirroring the deposit: cash heading with Tot_ in
        ''' the first amount position, then the bank heading with it in the second. Lookups, header
        ''' tagging and error handling match the deposit function.
        ''' </summary>
        Public Function TR_BankTransaction_2(ByVal TR_BankTransaction_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AC_AutoDoc.AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            Dim Return_Value_ As Boolean = False
            Try
                Dim TR_BankAccount_ID_ As Long = -1
                Dim TR_Coffer_ID_ As Long = -1
                Dim DocNo_ As Long = 0
                Dim Tot_ As Decimal = 0

                Dim C_BankTrans_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
                ' The same transaction table as the deposit supplies account, coffer, number and
                ' total.
                Dim Dt_BankTrans_ As DataTable = C_BankTrans_.Select_By_RowID(TR_BankTransaction_ID_)

                If Dt_BankTrans_.Rows.Count > 0 Then
                    TR_BankAccount_ID_ = CLng(Validating.GetNumericValue(Dt_BankTrans_.Rows(0)("TR_BankAccount_ID"), -1))
                    TR_Coffer_ID_ = CLng(Validating.GetNumericValue(Dt_BankTrans_.Rows(0)("TR_Coffer_ID"), -1))
                    DocNo_ = CLng(Validating.GetNumericValue(Dt_BankTrans_.Rows(0)("DocNo"), -1))
                    Tot_ = Validating.GetNumericValue(Dt_BankTrans_.Rows(0)("Tot"), -1)
                Else
                    ' Same not-found text as the deposit function, so the message alone does not
                    ' tell which direction failed.
                    PublicVariables.Err_.ErrDesc = "برگه واریز به حساب بانکی یافت نشد"
                    GoTo Err
                End If

                Dim C_Account_ As New Accounting.AC_AccountTree_ForOtherParts

                ' The coffer heading lookup must succeed before the bank heading is tried.
                Dim AC_AccountTree_ID_Cash_ As Long = C_Account_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AC_AccountTreeType.Machin_Cash, TR_Coffer_ID_)
                If AC_AccountTree_ID_Cash_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
                    GoTo Err
                End If

                ' A bank account with no mapped heading aborts here with nothing written.
                Dim AC_AccountTree_ID_BankAccount_ID_ As Long = C_Account_.Get_AC_AccountTree_ID(ERP_Common.Enums.GN_Fix_AC_AccountTreeType.Machin_Bank, TR_BankAccount_ID_)
                If AC_AccountTree_ID_BankAccount_ID_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                    GoTo Err
                End If

                Dim RecPayType_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.ND
                Dim TR_RecPayH_DocNo_ As Long = -1
                Dim TR_Fix_RecPayType_ID_ As Integer = -1
                Dim TR_Fix_RecPayHType_ID_ As Integer = -1
                Dim ExtraString_ As String = ""

                ' The header-mode tag is set exactly as in the other three functions.
                If TR_RecPayH_Mode = True Then
                    Dim C_RecPayH_ As New Treasury.TR_RecPayH
                    Dim Dt_RecPayH_ As DataTable = C_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
                    If Dt_RecPayH_.Rows.Count > 0 Then
                        TR_RecPayH_DocNo_ = CLng(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("DocNo"), -1))
                        TR_Fix_RecPayType_ID_ = CInt(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                        TR_Fix_RecPayHType_ID_ = CInt(Validating.GetNumericValue(Dt_RecPayH_.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                    End If

                    Select Case TR_Fix_RecPayType_ID_
                        Case Enums.TR_Fix_RecPayType.RecDoc.ID
                            ExtraString_ = "رسید دریافت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            RecPayType_ = Enums.AC_Fix_AutoDoc.RecString

                        Case Enums.TR_Fix_RecPayType.PayDoc.ID
                            ExtraString_ = "اعلامیه پرداخت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            RecPayType_ = Enums.AC_Fix_AutoDoc.PayString

                    End Select
                End If
                Dim C_DocD_ As New AC_DocD(Transaction_, Connection_)
                Dim GroupID_ As Long = 0
                Dim SortInGroup_ As Integer = 0

                ' Outside header mode, the lines are tagged as a bank-transaction payment.
                If TR_RecPayH_Mode = True Then

                Else
                    RecPayType_ = Enums.AC_Fix_AutoDoc.BankTransactionPay
                End If

                Dim Ref_ As String = ""

                Dim Description_ As String = ""
                ' The withdrawal label plus DocNo forms the shared description of both lines.
                Description_ &= "برداشت از حساب بانکی به شماره برگه "
                Description_ &= DocNo_.ToString & " "

                Dim TR_ID_ As Long = -1

                ' Header mode links the lines to the header ID; otherwise they link to the bank
                ' transaction row.
                If TR_RecPayH_Mode = True Then
                    TR_ID_ = TR_RecPayH_ID_
                Else
                    TR_ID_ = TR_BankTransaction_ID_
                End If

                Select Case AutoDocMode_
                    Case AC_AutoDoc.AutoDocMode.INSERT
                        Ref_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        GroupID_ = C_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInGroup_ += 1
                        ' Cash line first here, the reverse of the deposit: Tot_ 200 gives cash
                        ' (200, 0) and bank (0, 200).
                        If C_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Cash_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Treasury, Tot_, 0, GroupID_, RecPayType_, TR_ID_, SortInGroup_, Description_, Ref_) = False Then
                            GoTo Err
                        End If

                        Ref_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        GroupID_ = C_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInGroup_ += 1
                        ' Bank line second, with Tot_ in the second amount position and no
                        ' floating account.
                        If C_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_BankAccount_ID_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Treasury, 0, Tot_, GroupID_, RecPayType_, TR_ID_, SortInGroup_, Description_, Ref_) = False Then
                            GoTo Err
                        End If

                    Case AC_AutoDoc.AutoDocMode.UPDATE

                    Case Else

                End Select

                Return_Value_ = True

            Catch ex As Exception
                ' Records the caught error under this function's name.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_BankTransaction_2"
                End With
            End Try
' The single exit for both outcomes; the caller checks the Boolean and then reads
' PublicVariables.Err_ for details.
Err:
            Return Return_Value_
        End Function
#End Region
#End Region
#End Region

    End Class
End Namespace
