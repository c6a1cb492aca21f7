' Builds accounting document detail rows for two operations on a received cheque, posting them
' into an existing document header given by AC_DocH_ID_. Each function loads the cheque detail row
' and then its header row through TR_ChequeRecH_ID. It resolves tree accounts with
' AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID, takes float accounts from GN_Person rows,
' and can read a TR_RecPayH row to choose the auto-document type and parent ID. Rows are then
' written in a fixed order through AC_DocD.Insert_, using the class's Transaction_ and
' Connection_. Each function returns True only when every step succeeds; otherwise it sets a
' reason in the shared Err_ object or returns False after a failed insert.
Imports System.Data.SqlClient
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Accounting.AC_AutoDoc
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.General.Functions
Imports WelmeviaLibrary.WelmeviaValidation.Validating


Namespace Accounting
    Partial Public Class AC_AutoDoc
#Region "Variables"
#End Region

#Region "Auto Docs"
        ''' <summary>
        ''' Posts the lines that hand a received cheque over to the person recorded on the cheque
        ''' detail row. The coffer account (kind 6) and that person's kind 4 account must resolve.
        ''' The kind 8, 9 and 3 accounts are checked only for TR_Fix_ChequeType_ID 2, because only
        ''' that type writes rows to them. TR_RecPayH_Mode switches the parent ID and auto-document
        ''' type to those of the TR_RecPayH row TR_RecPayH_ID_.
        ''' </summary>
        Public Function TR_ChequeRecD_3(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            ' Stays False unless control reaches the end of the Try. Every Exit Try, every GoTo
            ' ExitTry and the Catch leave it False.
            Dim RslBl As Boolean = False

            Try
                ' خرج واگذاری سند چک دریافتی
                Dim AC_AccountTree_ID_Doc_Credit As Long
                Dim AC_AccountTree_ID_TasdiHesabPardakhtani As Long
                Dim AC_AccountTree_ID_GuarantiInterval As Long
                Dim AC_AccountTree_ID_GuarantiObverseInterval As Long
                Dim AC_AccountTree_ID_TasdiHesabDaryafti As Long
                Dim AC_AccountFloat_ID_Debtor As Long
                Dim AC_AccountFloat_ID_Creditor As Long
                Dim TotalPrice As Decimal
                TotalPrice = 0
                Dim GN_Person_ID_Creditor As Long = -1
                Dim GN_Person_ID_ As Long = -1
                Dim TR_Coffer_ID_ As Long = -1
                Dim BankName_ As String = ""
                Dim ShobeName_ As String = ""
                Dim BankAccountNo_ As String = ""
                Dim Serial_ As String = ""
                Dim TR_Fix_ChequeType_ID As Integer = -1
                Dim TR_GuarantyType_ID As Long = -1
                Dim TR_GuarantyTypeObverse_ID As Long = -1
                Dim TR_ChequeRecH_ID As Long = -1
                Dim Dt_ As DataTable
                Dim Dt1 As DataTable
                Dim Dt2 As DataTable
                Dim ACC As AC_AccountTree_ForOtherParts
                Dim ACCD As AC_DocD
                Dim GNP As GN_Person
                Dim TRChqRecD As TR_ChequeRecD
                Dim TRChqRecH As TR_ChequeRecH
                Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc
                Dim DebtorTitle_ As String
                Dim DebtorTitle1_ As String
                Dim AC_DocD_SortIn As Long
                Dim ParentTable_ID_ As Long
                Dim TR_RecPayH_DocNo_ As Long
                Dim TR_Fix_RecPayType_ID_ As Integer
                Dim TR_Fix_RecPayHType_ID_ As Integer
                Dim DocD_RowNumber As Integer
                Dim DocD_ReferenceCode As String
                TRChqRecD = New TR_ChequeRecD
                ' The detail row supplies the header link, the person whose kind 4 account is
                ' used, the cheque type and the two guaranty type IDs. With no row, the function
                ' stops before any account lookup.
                Dt_ = TRChqRecD.Select_By_RowID(TR_ChequeRecD_ID_)
                If Dt_.Rows.Count > 0 Then
                    TR_ChequeRecH_ID = GetNumericValue(Dt_.Rows(0)("TR_ChequeRecH_ID"), -1)
                    GN_Person_ID_Creditor = GetNumericValue(Dt_.Rows(0)("GN_Person_ID"), -1)
                    TR_Fix_ChequeType_ID = GetNumericValue(Dt_.Rows(0)("TR_Fix_ChequeType_ID"), -1)
                    TR_GuarantyType_ID = GetNumericValue(Dt_.Rows(0)("TR_GuarantyType_ID"), -1)
                    TR_GuarantyTypeObverse_ID = GetNumericValue(Dt_.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)
                Else
                    Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Try
                End If
                TRChqRecH = New TR_ChequeRecH
                ' The header supplies the coffer, the amount Tot used on every line, the bank
                ' fields for the line description, and a second person used for the kind 3 account
                ' and one float account.
                Dt1 = TRChqRecH.Select_By_RowID(TR_ChequeRecH_ID)
                If Dt1.Rows.Count > 0 Then
                    TR_Coffer_ID_ = GetNumericValue(Dt1.Rows(0)("TR_Coffer_ID"), -1)
                    TotalPrice = GetNumericValue(Dt1.Rows(0)("Tot"), -1)
                    BankName_ = GetStringValue(Dt1.Rows(0)("BankName"), "")
                    ShobeName_ = GetStringValue(Dt1.Rows(0)("ShobeName"), "")
                    BankAccountNo_ = GetStringValue(Dt1.Rows(0)("BankAccountNo"), "")
                    Serial_ = GetStringValue(Dt1.Rows(0)("Serial"), "")
                    GN_Person_ID_ = GetNumericValue(Dt1.Rows(0)("GN_Person_ID"), -1)
                Else
                    Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Try
                End If
                ACC = New AC_AccountTree_ForOtherParts
                ' A result of -1 means the coffer account was not found, and it stops the function
                ' for every cheque type.
                AC_AccountTree_ID_Doc_Credit = ACC.Get_AC_AccountTree_ID(6, TR_Coffer_ID_)
                If AC_AccountTree_ID_Doc_Credit = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    Exit Try
                End If
                ' The detail person's kind 4 account is required for every type, because the
                ' common pair of lines below always uses it.
                AC_AccountTree_ID_TasdiHesabPardakhtani = ACC.Get_AC_AccountTree_ID(4, GN_Person_ID_Creditor)
                If AC_AccountTree_ID_TasdiHesabPardakhtani = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    Exit Try
                End If
                AC_AccountTree_ID_GuarantiInterval = ACC.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                ' The lookup runs for every cheque type, but a -1 result only aborts when the type
                ' is 2. For other types the unresolved ID is never used, because the type 2 block
                ' is skipped.
                If AC_AccountTree_ID_GuarantiInterval = -1 And TR_Fix_ChequeType_ID = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Try
                End If
                AC_AccountTree_ID_GuarantiObverseInterval = ACC.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                If AC_AccountTree_ID_GuarantiObverseInterval = -1 And TR_Fix_ChequeType_ID = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Try
                End If
                AC_AccountTree_ID_TasdiHesabDaryafti = ACC.Get_AC_AccountTree_ID(3, GN_Person_ID_)
                If AC_AccountTree_ID_TasdiHesabDaryafti = -1 And TR_Fix_ChequeType_ID = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"
                    Exit Try
                End If
                ' Float IDs default to -1 when the person row is missing and are passed to Insert_
                ' unchanged. Here the one named Debtor comes from the detail row's person and goes
                ' with the kind 4 account. The one named Creditor comes from the header's person
                ' and goes with the kind 9 and kind 3 lines.
                AC_AccountFloat_ID_Debtor = -1
                GNP = New GN_Person
                Dt2 = GNP.Select_By_RowID(GN_Person_ID_Creditor)
                If Dt2.Rows.Count > 0 Then
                    AC_AccountFloat_ID_Debtor = GetNumericValue(Dt2.Rows(0)("AC_AccountFloat_ID"), -1)
                End If
                AC_AccountFloat_ID_Creditor = -1
                Dt2 = Nothing
                Dt2 = GNP.Select_By_RowID(GN_Person_ID_)
                If Dt2.Rows.Count > 0 Then
                    AC_AccountFloat_ID_Creditor = GetNumericValue(Dt2.Rows(0)("AC_AccountFloat_ID"), -1)
                End If
                AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.NAMOSHAKAS
                TR_RecPayH_DocNo_ = -1
                TR_Fix_RecPayType_ID_ = -1
                TR_Fix_RecPayHType_ID_ = -1
                DebtorTitle1_ = ""
                ' In TR_RecPayH_Mode, the TR_RecPayH row's TR_Fix_RecPayType_ID picks the
                ' auto-document type. A value of 1 gives DAFTAN and 2 gives PARDAKHTANI. Any other
                ' value, including -1 from a missing row, keeps NAMOSHAKAS.
                If TR_RecPayH_Mode = True Then
                    Dim TRRecPay As New TR_RecPayH
                    Dim Dt3 As DataTable
                    Dt3 = TRRecPay.Select_By_RowID(TR_RecPayH_ID_)
                    If Dt3.Rows.Count > 0 Then
                        TR_RecPayH_DocNo_ = GetNumericValue(Dt3.Rows(0)("DocNo"), -1)
                        TR_Fix_RecPayType_ID_ = GetNumericValue(Dt3.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                        TR_Fix_RecPayHType_ID_ = GetNumericValue(Dt3.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                    End If
                    Select Case TR_Fix_RecPayType_ID_
                        Case 1
                            ' دریافت
                            DebtorTitle1_ = "رسید دریافت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.DAFTAN
                        Case 2
                            ' پرداخت
                            DebtorTitle1_ = "اعلامیه پرداخت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.PARDAKHTANI
                    End Select
                End If
                ' Detail rows are written through this AC_DocD, built on the class's Transaction_
                ' and Connection_, so every insert of this call goes through the same pair.
                ACCD = New AC_DocD(Transaction_, Connection_)
                AC_DocD_SortIn = 0
                DocD_RowNumber = 0
                ' The empty branch keeps the type chosen from the TR_RecPayH row. Only without
                ' that mode is the type set to ChequeRecW.
                If TR_RecPayH_Mode = True Then
                Else
                    AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecW
                End If
                DocD_ReferenceCode = ""
                DebtorTitle_ = ""
                ' Every line this call writes shares this description. It holds the prefix, the
                ' extra word for type 2, then the serial, bank name, branch name and account
                ' number, each followed by a space. An empty field still leaves its trailing
                ' space.
                DebtorTitle_ = DebtorTitle_ & "واگذاری چک "
                If TR_Fix_ChequeType_ID = 2 Then
                    DebtorTitle_ = DebtorTitle_ & "تضمینی "
                End If
                DebtorTitle_ = DebtorTitle_ & "شماره " & Serial_.ToString & " "
                DebtorTitle_ = DebtorTitle_ & BankName_ & " "
                DebtorTitle_ = DebtorTitle_ & ShobeName_ & " "
                DebtorTitle_ = DebtorTitle_ & BankAccountNo_ & " "
                ParentTable_ID_ = -1
                ' ParentTable_ID_ ties the lines to their source record: the TR_RecPayH ID in that
                ' mode, otherwise the cheque detail ID.
                If TR_RecPayH_Mode = True Then
                    ParentTable_ID_ = TR_RecPayH_ID_
                Else
                    ParentTable_ID_ = TR_ChequeRecD_ID_
                End If
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        ' Type 2 cheques get four extra lines before the common two, in pairs with
                        ' TotalPrice in opposite amount columns. With Tot 500,000, the type 2 path
                        ' writes rows 1 to 6 and each amount column totals 1,500,000. Other types
                        ' write rows 1 and 2, with 500,000 on each side.
                        If TR_Fix_ChequeType_ID = 2 Then
                            ' Every line gets a fresh GUID reference code, a sort value from
                            ' Get_New_SortInDocH requested just before its own insert, and the
                            ' next RowNumber. Keep these three steps with each insert when adding
                            ' lines.
                            DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                            AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                            DocD_RowNumber += 1
                            ' A False from Insert_ jumps past RslBl = True, so the function
                            ' returns False. Lines inserted earlier in this call are not removed
                            ' here.
                            If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_GuarantiObverseInterval, AC_AccountFloat_ID_Creditor, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, TotalPrice, 0, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                            DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                            AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                            DocD_RowNumber += 1
                            If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_GuarantiInterval, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, 0, TotalPrice, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                            DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                            AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                            DocD_RowNumber += 1
                            ' The coffer account sits in the first amount column here and in the
                            ' second column in the common pair below, so for type 2 its two
                            ' entries offset each other.
                            If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Doc_Credit, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, TotalPrice, 0, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                            DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                            AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                            DocD_RowNumber += 1
                            If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_TasdiHesabDaryafti, AC_AccountFloat_ID_Creditor, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, 0, TotalPrice, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                        End If
                        ' This common pair is written for every cheque type. The detail person's
                        ' kind 4 account, with its float ID, takes the first amount column,
                        ' balanced by the coffer account in the second.
                        DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                        AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_RowNumber += 1
                        If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_TasdiHesabPardakhtani, AC_AccountFloat_ID_Debtor, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, TotalPrice, 0, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                        DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                        AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_RowNumber += 1
                        If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Doc_Credit, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, 0, TotalPrice, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                    Case AutoDocMode.UPDATE
                End Select
                RslBl = True
            Catch ex As Exception
                ' Exceptions raised anywhere above land here. The legacy Err object supplies the
                ' description and number, and ErrRutine records this function's full name for the
                ' caller.
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_3"
                End With
            End Try
' Success and every early exit pass through this label, which returns RslBl as the function
' result.
ExitTry:
            TR_ChequeRecD_3 = RslBl
        End Function
        ''' <summary>
        ''' به حساب خواباندن چک
        ''' </summary>
        Public Function TR_ChequeRecD_4(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            ' Posts the lines that move a received cheque from the coffer to the bank account
            ' named on the detail row. The bank account's kind 7 account takes TotalPrice in the
            ' first amount column and the coffer's kind 6 account takes it in the second. Lookups,
            ' validation, description and TR_RecPayH_Mode handling follow TR_ChequeRecD_3. The
            ' differences are that the type without that mode is ChequeRecCashAccount, and the
            ' single float ID used comes from the header's person.
            Dim RslBl As Boolean = False

            Try
                ' خرج حساب بانکی
                ' درآمد حساب بانکی
                Dim AC_AccountTree_ID_Doc_Credit As Long
                Dim AC_AccountTree_ID_Doc_Debit As Long
                Dim AC_AccountTree_ID_GuarantiInterval As Long
                Dim AC_AccountTree_ID_GuarantiObverseInterval As Long
                Dim AC_AccountTree_ID_TasdiHesabDaryafti As Long
                Dim AC_AccountFloat_ID_Debtor As Long
                Dim TotalPrice As Decimal
                TotalPrice = 0
                Dim GN_Person_ID_ As Long = -1
                Dim TR_BankAccount_ID As Long = -1
                Dim TR_Coffer_ID_ As Long = -1
                Dim BankName_ As String = ""
                Dim ShobeName_ As String = ""
                Dim BankAccountNo_ As String = ""
                Dim Serial_ As String = ""
                Dim TR_Fix_ChequeType_ID As Integer = -1
                Dim TR_GuarantyType_ID As Long = -1
                Dim TR_GuarantyTypeObverse_ID As Long = -1
                Dim TR_ChequeRecH_ID As Long = -1
                Dim Dt_ As DataTable
                Dim Dt1 As DataTable
                Dim Dt2 As DataTable
                Dim ACC As AC_AccountTree_ForOtherParts
                Dim ACCD As AC_DocD
                Dim GNP As GN_Person
                Dim TRChqRecD As TR_ChequeRecD
                Dim TRChqRecH As TR_ChequeRecH
                Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc
                Dim DebtorTitle_ As String
                Dim DebtorTitle1_ As String
                Dim AC_DocD_SortIn As Long
                Dim ParentTable_ID_ As Long
                Dim TR_RecPayH_DocNo_ As Long
                Dim TR_Fix_RecPayType_ID_ As Integer
                Dim TR_Fix_RecPayHType_ID_ As Integer
                Dim DocD_RowNumber As Integer
                Dim DocD_ReferenceCode As String
                TRChqRecD = New TR_ChequeRecD
                ' Unlike TR_ChequeRecD_3, the detail row supplies TR_BankAccount_ID instead of a
                ' person. The only person used comes from the header.
                Dt_ = TRChqRecD.Select_By_RowID(TR_ChequeRecD_ID_)
                If Dt_.Rows.Count > 0 Then
                    TR_ChequeRecH_ID = GetNumericValue(Dt_.Rows(0)("TR_ChequeRecH_ID"), -1)
                    TR_BankAccount_ID = GetNumericValue(Dt_.Rows(0)("TR_BankAccount_ID"), -1)
                    TR_Fix_ChequeType_ID = GetNumericValue(Dt_.Rows(0)("TR_Fix_ChequeType_ID"), -1)
                    TR_GuarantyType_ID = GetNumericValue(Dt_.Rows(0)("TR_GuarantyType_ID"), -1)
                    TR_GuarantyTypeObverse_ID = GetNumericValue(Dt_.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)
                Else
                    Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Try
                End If
                TRChqRecH = New TR_ChequeRecH
                Dt1 = TRChqRecH.Select_By_RowID(TR_ChequeRecH_ID)
                If Dt1.Rows.Count > 0 Then
                    TR_Coffer_ID_ = GetNumericValue(Dt1.Rows(0)("TR_Coffer_ID"), -1)
                    TotalPrice = GetNumericValue(Dt1.Rows(0)("Tot"), -1)
                    BankName_ = GetStringValue(Dt1.Rows(0)("BankName"), "")
                    ShobeName_ = GetStringValue(Dt1.Rows(0)("ShobeName"), "")
                    BankAccountNo_ = GetStringValue(Dt1.Rows(0)("BankAccountNo"), "")
                    Serial_ = GetStringValue(Dt1.Rows(0)("Serial"), "")
                    GN_Person_ID_ = GetNumericValue(Dt1.Rows(0)("GN_Person_ID"), -1)
                Else
                    Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Try
                End If
                ACC = New AC_AccountTree_ForOtherParts
                AC_AccountTree_ID_Doc_Credit = ACC.Get_AC_AccountTree_ID(6, TR_Coffer_ID_)
                If AC_AccountTree_ID_Doc_Credit = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    Exit Try
                End If
                ' The bank account lookup is required for every cheque type, since the common pair
                ' below always writes to it.
                AC_AccountTree_ID_Doc_Debit = ACC.Get_AC_AccountTree_ID(7, TR_BankAccount_ID)
                If AC_AccountTree_ID_Doc_Debit = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی در جریان وصول حساب بانکی یافت نشد"
                    Exit Try
                End If
                AC_AccountTree_ID_GuarantiInterval = ACC.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                ' As in TR_ChequeRecD_3, this lookup and the next two abort only for type 2. Other
                ' types never reach the rows that use them.
                If AC_AccountTree_ID_GuarantiInterval = -1 And TR_Fix_ChequeType_ID = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Try
                End If
                AC_AccountTree_ID_GuarantiObverseInterval = ACC.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                If AC_AccountTree_ID_GuarantiObverseInterval = -1 And TR_Fix_ChequeType_ID = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Try
                End If
                AC_AccountTree_ID_TasdiHesabDaryafti = ACC.Get_AC_AccountTree_ID(3, GN_Person_ID_)
                If AC_AccountTree_ID_TasdiHesabDaryafti = -1 And TR_Fix_ChequeType_ID = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"
                    Exit Try
                End If
                AC_AccountFloat_ID_Debtor = -1
                GNP = New GN_Person
                ' This is the header person's float ID. Here it is attached to both the kind 9 and
                ' the kind 3 lines, and -1 is passed on when the person row is missing.
                Dt2 = GNP.Select_By_RowID(GN_Person_ID_)
                If Dt2.Rows.Count > 0 Then
                    AC_AccountFloat_ID_Debtor = GetNumericValue(Dt2.Rows(0)("AC_AccountFloat_ID"), -1)
                End If
                AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.NAMOSHAKAS
                TR_RecPayH_DocNo_ = -1
                TR_Fix_RecPayType_ID_ = -1
                TR_Fix_RecPayHType_ID_ = -1
                DebtorTitle1_ = ""
                ' The TR_RecPayH mapping matches TR_ChequeRecD_3: type 1 gives DAFTAN, 2 gives
                ' PARDAKHTANI, and anything else keeps NAMOSHAKAS.
                If TR_RecPayH_Mode = True Then
                    Dim TRRecPay As New TR_RecPayH
                    Dim Dt3 As DataTable
                    Dt3 = TRRecPay.Select_By_RowID(TR_RecPayH_ID_)
                    If Dt3.Rows.Count > 0 Then
                        TR_RecPayH_DocNo_ = GetNumericValue(Dt3.Rows(0)("DocNo"), -1)
                        TR_Fix_RecPayType_ID_ = GetNumericValue(Dt3.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                        TR_Fix_RecPayHType_ID_ = GetNumericValue(Dt3.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                    End If
                    Select Case TR_Fix_RecPayType_ID_
                        Case 1
                            ' دریافت 
                            DebtorTitle1_ = "رسید دریافت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.DAFTAN
                        Case 2
                            ' پرداخت
                            DebtorTitle1_ = "اعلامیه پرداخت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.PARDAKHTANI
                    End Select
                End If
                ACCD = New AC_DocD(Transaction_, Connection_)
                AC_DocD_SortIn = 0
                DocD_RowNumber = 0
                ' The empty branch keeps the TR_RecPayH-derived type. Otherwise
                ' ChequeRecCashAccount marks these lines.
                If TR_RecPayH_Mode = True Then
                Else
                    AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecCashAccount
                End If
                DocD_ReferenceCode = ""
                DebtorTitle_ = ""
                ' The description layout matches TR_ChequeRecD_3 with a different prefix, and all
                ' lines of this call share it.
                DebtorTitle_ = DebtorTitle_ & "به حساب خواباندن چک "
                If TR_Fix_ChequeType_ID = 2 Then
                    DebtorTitle_ = DebtorTitle_ & "تضمینی "
                End If
                DebtorTitle_ = DebtorTitle_ & "شماره " & Serial_.ToString & " "
                DebtorTitle_ = DebtorTitle_ & BankName_ & " "
                DebtorTitle_ = DebtorTitle_ & ShobeName_ & " "
                DebtorTitle_ = DebtorTitle_ & BankAccountNo_ & " "
                ParentTable_ID_ = -1
                If TR_RecPayH_Mode = True Then
                    ParentTable_ID_ = TR_RecPayH_ID_
                Else
                    ParentTable_ID_ = TR_ChequeRecD_ID_
                End If
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        ' Type 2 adds four lines before the common pair, with the same accounts
                        ' and amounts as TR_ChequeRecD_3's block except that the header person's
                        ' float ID is used. With Tot 200,000, a type 2 cheque yields rows 1 to 6
                        ' and 600,000 per amount column. Other types yield two rows of 200,000.
                        If TR_Fix_ChequeType_ID = 2 Then
                            DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                            AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                            DocD_RowNumber += 1
                            If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_GuarantiObverseInterval, AC_AccountFloat_ID_Debtor, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, TotalPrice, 0, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                            DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                            AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                            DocD_RowNumber += 1
                            If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_GuarantiInterval, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, 0, TotalPrice, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                            DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                            AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                            DocD_RowNumber += 1
                            If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Doc_Credit, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, TotalPrice, 0, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                            DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                            AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                            DocD_RowNumber += 1
                            If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_TasdiHesabDaryafti, AC_AccountFloat_ID_Debtor, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, 0, TotalPrice, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                        End If
                        DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                        AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_RowNumber += 1
                        ' This common pair is written for every type: the bank's kind 7 account in
                        ' the first column and the coffer's kind 6 account in the second. The type
                        ' 2 block's coffer line in the first column is offset by the coffer line
                        ' here.
                        If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Doc_Debit, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, TotalPrice, 0, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                        DocD_ReferenceCode = Get_UniqueIdentifier.ToString
                        AC_DocD_SortIn = ACCD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_RowNumber += 1
                        If ACCD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Doc_Credit, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.BAZARYABI, 0, TotalPrice, AC_DocD_SortIn, AC_Fix_AutoDoc_, ParentTable_ID_, DocD_RowNumber, DebtorTitle_, DocD_ReferenceCode) = False Then GoTo ExitTry
                    Case AutoDocMode.UPDATE
                End Select
                RslBl = True
            Catch ex As Exception
                ' Error capture works as in TR_ChequeRecD_3, tagged with this function's name so
                ' the caller can tell the two apart.
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_4"
                End With
            End Try
' This is the single exit point for success and every early return, returning RslBl.
ExitTry:
            TR_ChequeRecD_4 = RslBl
        End Function
#End Region
    End Class
End Namespace
