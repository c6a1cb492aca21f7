' Turns four kinds of treasury vouchers (bank-to-bank transfers, coffer-to-coffer transfers,
' deposit drafts, and bank deposits and withdrawals) into two-row accounting entries under an
' existing document header. Each function reads its voucher row by ID and maps each bank account,
' coffer, person or transaction type to an account-tree ID through AC_AccountTree_ForOtherParts.
' In INSERT mode it then writes one row with the total in the first amount position and a second
' row with the total in the other. A failed lookup sets PublicVariables.Err_.ErrDesc and returns
' False. An exception is caught and recorded in that same shared error object.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Accounting
   Partial Public Class AC_AutoDoc
#Region "Treasury"
#Region "TR_BankToBank"
      ''' <summary>
      ''' Returns True only if control reaches the end of the Try block. Every Exit Try skips the
      ''' RetVal assignment, so the caller sees False and reads the reason from
      ''' PublicVariables.Err_. When TR_RecPayH_Mode is True, the rows are tagged with the
      ''' receipt/payment header's ID and type instead of the transfer's own.
      ''' </summary>
      Public Function TR_BankToBank_1(TR_BankToBank_ID_ As Long, AC_DocH_ID_ As Long, AutoDocMode_ As AC_AutoDoc.AutoDocMode, TR_RecPayH_Mode As Boolean, TR_RecPayH_ID_ As Long) As Boolean
         Dim RetVal As Boolean = False
         Try
            Dim TR_BankToBank_DT As DataTable
            Dim Tot, Tot_ As Decimal
            Dim TR_BankAccount_ID, TR_BankAccount_ID_From_, TR_BankAccount_ID_To_ As Long
            Dim DocNo As Long
            ' The -1 starting values for the two bank account IDs carry into the account-tree
            ' lookups if the transfer row lacks them.
            Tot = 0
            TR_BankAccount_ID_From_ = -1
            TR_BankAccount_ID_To_ = -1
            DocNo = 0
            Dim TR_BankToBank_ As ERP_DatabaseLayer.Treasury.TR_BankToBank
            TR_BankToBank_ = New ERP_DatabaseLayer.Treasury.TR_BankToBank
            ' Only the first returned row is used. An empty table is the only case treated as "not
            ' found".
            TR_BankToBank_DT = TR_BankToBank_.Select_By_RowID(TR_BankToBank_ID_)
            If TR_BankToBank_DT.Rows.Count > 0 Then
               TR_BankAccount_ID_From_ = Validating.GetNumericValue(TR_BankToBank_DT.Rows(0)("TR_BankAccount_ID_From"), -1)
               TR_BankAccount_ID_To_ = Validating.GetNumericValue(TR_BankToBank_DT.Rows(0)("TR_BankAccount_ID_To"), -1)
               DocNo = Validating.GetNumericValue(TR_BankToBank_DT.Rows(0)("DocNo"), -1)
               ' Each field is read through GetNumericValue with -1 as its second argument. Tot is
               ' Decimal, so whatever comes back here is posted unchanged as the amount on both
               ' rows.
               Tot = Validating.GetNumericValue(TR_BankToBank_DT.Rows(0)("Tot"), -1)
            Else
               ' Only ErrDesc is set on this path. ErrNumber and ErrRutine keep whatever an
               ' earlier failure left in the shared error object.
               PublicVariables.Err_.ErrDesc = "برگه انتقال بین حسابهای بانکی یافت نشد"
               Exit Try
            End If
            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts
            Dim TR_BankAccount_AC_AccountTree_ID_From_, TR_BankAccount_AC_AccountTree_ID_To_ As Long
            'پیدا کردن سر فصل ر حسابداری مربوط به حساب بانکی
            TR_BankAccount_AC_AccountTree_ID_From_ = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_Bank, TR_BankAccount_ID_From_)
            ' A result of -1 is the lookup's not-found signal. Both the source and destination
            ' accounts must resolve before any row is written, so a missing mapping never leaves a
            ' half-built entry.
            If TR_BankAccount_AC_AccountTree_ID_From_ = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
               Exit Try
            End If
            ' Both lookups use TR_Bank, so each side must be a bank account with its own
            ' account-tree mapping. Even when From and To name the same account, each is looked up
            ' separately.
            TR_BankAccount_AC_AccountTree_ID_To_ = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_Bank, TR_BankAccount_ID_To_)
            If TR_BankAccount_AC_AccountTree_ID_To_ = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
               Exit Try
            End If

            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc
            ' Starts as 0 and is overwritten below. In receipt/payment mode it is set only for
            ' type 1 or 2, so any other type, or a missing receipt row, leaves it at 0.
            AC_Fix_AutoDoc_ = 0

            Dim RecPayHNo As Long = -1
            Dim RecPayHType_ As Integer = -1
            Dim RecPayHType_Fix_ As Integer = -1
            Dim RecPayHTitle_ As String = ""

            ' In this mode the transfer is posted on behalf of a receipt (type 1) or payment
            ' notice (type 2). The header's type picks the AutoDoc kind stamped on both rows.
            If TR_RecPayH_Mode = True Then
               'جستجوی اطلاعات رسید دریافت/اعلامیه پرداخت یا جک دریافت و پرداخت
               Dim TR_RecPayH_ As New TR_RecPayH
               Dim TR_RecPayH_DT_ As DataTable

               TR_RecPayH_DT_ = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)

               ' If no receipt row is found, RecPayHType_ stays -1, no Case matches, and the
               ' function carries on with AC_Fix_AutoDoc_ still 0.
               If TR_RecPayH_DT_.Rows.Count > 0 Then
                  RecPayHNo = Validating.GetNumericValue(TR_RecPayH_DT_.Rows(0)("DocNo"), -1)
                  RecPayHType_ = Validating.GetNumericValue(TR_RecPayH_DT_.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                  RecPayHType_Fix_ = Validating.GetNumericValue(TR_RecPayH_DT_.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
               End If

               Select Case RecPayHType_
                  Case 1 'رسید دریافت
                     RecPayHTitle_ = "رسید دریافت شماره " & RecPayHNo.ToString & " "
                     AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_RecPayH_1
                  Case 2 'اعلامیه پرداخت 
                     RecPayHTitle_ = "اعلامیه پرداخت شماره " & RecPayHNo.ToString & " "
                     AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_RecPayH_2
               End Select
            End If

            ' Of all the objects built here, only AC_DocD receives the class's Transaction_ and
            ' Connection_. The voucher readers and the account-tree lookup are created without
            ' arguments.
            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim AC_DocD_SortInDocH_ID As Long = 0
            Dim AC_DocD_RowNo_ As Integer = 0

            ' The empty True branch keeps the type chosen from the receipt header. Only the
            ' stand-alone case is labelled Treasury_BankToBank.
            If TR_RecPayH_Mode = True Then
            Else
               AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_BankToBank
            End If

            ' Both rows share one description: fixed text plus the transfer's DocNo. If the row
            ' has no DocNo, the number written is whatever GetNumericValue returned.
            Dim AC_DocD_Serial_ As String = ""
            Dim Description As String
            Description = ""
            Description += "انتقال وجه بین حسابهای بانکی به شماره برگه "
            Description &= DocNo.ToString & " "

            ' TR_ID_ is the back-reference stored on each row with AC_Fix_AutoDoc_. Together they
            ' name the source record: the receipt header in RecPayH mode, otherwise the transfer
            ' itself.
            Dim TR_ID_ As Long = -1
            If TR_RecPayH_Mode = True Then
               TR_ID_ = TR_RecPayH_ID_
            Else
               TR_ID_ = TR_BankToBank_ID_
            End If

            ' Only INSERT writes rows. The UPDATE branch has no statements, so in that mode the
            ' function writes nothing and still returns True once the lookups succeed.
            Select Case AutoDocMode_
               Case AC_AutoDoc.AutoDocMode.INSERT

                  ' Each row gets a fresh unique identifier as its serial and a sort position
                  ' fetched from AC_DocD for this header. RowNo counts locally, so the two rows
                  ' are numbered 1 and 2.
                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' The destination account gets Tot in the first amount position. For example,
                  ' with Tot = 500000 the rows are (To account, 500000, 0) and then (From account,
                  ' 0, 500000), so they offset each other.
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_BankAccount_AC_AccountTree_ID_To_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, Tot, 0, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' If this insert fails, Insert_ has already been called for the first row. The
                  ' function returns False, and undoing that row is left to the caller.
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_BankAccount_AC_AccountTree_ID_From_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, 0, Tot, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

               Case AC_AutoDoc.AutoDocMode.UPDATE

            End Select
            ' RetVal is reached only after both inserts in INSERT mode, or directly in UPDATE
            ' mode.
            RetVal = True
         Catch ex As Exception
            ' The routine name is a fixed string, so it must be edited by hand if the function is
            ' renamed.
            PublicVariables.Err_.ErrDesc = Err.Description : PublicVariables.Err_.ErrNumber = Err.Number : PublicVariables.Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_BankToBank_1"
         End Try
         Return RetVal
      End Function
#End Region
#Region "TR_CofferToCoffer"
      ''' <summary>
      ''' Same flow as the bank-to-bank posting, applied to coffers. Both sides resolve through the
      ''' TR_Coffer account type, and the stand-alone kind is Treasury_CofferToCoffer.
      ''' </summary>
      Public Function TR_CofferToCoffer_1(TR_CofferToCoffer_ID_ As Long, AC_DocH_ID_ As Long, AutoDocMode_ As AC_AutoDoc.AutoDocMode, TR_RecPayH_Mode As Boolean, TR_RecPayH_ID_ As Long) As Boolean
         Dim RetVal As Boolean = False
         Try
            Dim TR_CofferToCoffer_DT As DataTable
            Dim Tot, Tot_ As Decimal
            Dim TR_Coffer_ID, TR_Coffer_ID_From_, TR_Coffer_ID_To_ As Long
            Dim DocNo As Long
            Tot = 0
            TR_Coffer_ID_From_ = -1
            TR_Coffer_ID_To_ = -1
            DocNo = 0
            Dim TR_CofferToCoffer_ As ERP_DatabaseLayer.Treasury.TR_CofferToCoffer
            TR_CofferToCoffer_ = New ERP_DatabaseLayer.Treasury.TR_CofferToCoffer
            TR_CofferToCoffer_DT = TR_CofferToCoffer_.Select_By_RowID(TR_CofferToCoffer_ID_)
            If TR_CofferToCoffer_DT.Rows.Count > 0 Then
               TR_Coffer_ID_From_ = Validating.GetNumericValue(TR_CofferToCoffer_DT.Rows(0)("TR_Coffer_ID_From"), -1)
               TR_Coffer_ID_To_ = Validating.GetNumericValue(TR_CofferToCoffer_DT.Rows(0)("TR_Coffer_ID_To"), -1)
               DocNo = Validating.GetNumericValue(TR_CofferToCoffer_DT.Rows(0)("DocNo"), -1)
               Tot = Validating.GetNumericValue(TR_CofferToCoffer_DT.Rows(0)("Tot"), -1)
            Else
               PublicVariables.Err_.ErrDesc = "برگه انتقال بین صندوقها یافت نشد"
               Exit Try
            End If
            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts
            Dim TR_Coffer_AC_AccountTree_ID_From_, TR_Coffer_AC_AccountTree_ID_To_ As Long
            'پیدا کردن سر فصل ر حسابداری مربوط به صندوق
            TR_Coffer_AC_AccountTree_ID_From_ = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_Coffer, TR_Coffer_ID_From_)
            If TR_Coffer_AC_AccountTree_ID_From_ = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
               Exit Try
            End If
            TR_Coffer_AC_AccountTree_ID_To_ = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_Coffer, TR_Coffer_ID_To_)
            If TR_Coffer_AC_AccountTree_ID_To_ = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
               Exit Try
            End If

            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc
            ' The receipt/payment lookup below follows the same rules as in the bank transfer:
            ' type 1 or 2 sets the AutoDoc kind, and anything else leaves it at 0.
            AC_Fix_AutoDoc_ = 0

            Dim RecPayHNo As Long = -1
            Dim RecPayHType_ As Integer = -1
            Dim RecPayHType_Fix_ As Integer = -1
            Dim RecPayHTitle_ As String = ""

            If TR_RecPayH_Mode = True Then
               'جستجوی اطلاعات رسید دریافت/اعلامیه پرداخت یا جک دریافت و پرداخت
               Dim TR_RecPayH_ As New TR_RecPayH
               Dim TR_RecPayH_DT_ As DataTable

               TR_RecPayH_DT_ = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)

               If TR_RecPayH_DT_.Rows.Count > 0 Then
                  RecPayHNo = Validating.GetNumericValue(TR_RecPayH_DT_.Rows(0)("DocNo"), -1)
                  RecPayHType_ = Validating.GetNumericValue(TR_RecPayH_DT_.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                  RecPayHType_Fix_ = Validating.GetNumericValue(TR_RecPayH_DT_.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
               End If

               Select Case RecPayHType_
                  Case 1 'رسید دریافت
                     RecPayHTitle_ = "رسید دریافت شماره " & RecPayHNo.ToString & " "
                     AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_RecPayH_1
                  Case 2 'اعلامیه پرداخت 
                     RecPayHTitle_ = "اعلامیه پرداخت شماره " & RecPayHNo.ToString & " "
                     AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_RecPayH_2
               End Select
            End If

            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim AC_DocD_SortInDocH_ID As Long = 0
            Dim AC_DocD_RowNo_ As Integer = 0

            ' The empty True branch keeps the receipt-derived kind. Otherwise the rows are tagged
            ' as a coffer-to-coffer transfer.
            If TR_RecPayH_Mode = True Then
            Else
               AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_CofferToCoffer
            End If

            Dim AC_DocD_Serial_ As String = ""
            Dim Description As String
            Description = ""
            Description += "انتقال وجه بین صندوقها به شماره برگه "
            Description &= DocNo.ToString & " "

            Dim TR_ID_ As Long = -1
            If TR_RecPayH_Mode = True Then
               TR_ID_ = TR_RecPayH_ID_
            Else
               TR_ID_ = TR_CofferToCoffer_ID_
            End If

            Select Case AutoDocMode_
               Case AC_AutoDoc.AutoDocMode.INSERT

                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' The receiving coffer gets Tot in the first amount position. With Tot = 2000
                  ' the rows are (To coffer, 2000, 0) and (From coffer, 0, 2000).
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_Coffer_AC_AccountTree_ID_To_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, Tot, 0, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' A False from either insert ends the function with RetVal still False. The
                  ' second row is only attempted after the first succeeds.
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_Coffer_AC_AccountTree_ID_From_, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, 0, Tot, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

               Case AC_AutoDoc.AutoDocMode.UPDATE

            End Select
            RetVal = True
         Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description : PublicVariables.Err_.ErrNumber = Err.Number : PublicVariables.Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_CofferToCoffer_1"
         End Try
         Return RetVal
      End Function
#End Region
#Region "TR_Draft"
      ''' <summary>
      ''' Posts a deposit draft into a bank account: the bank account row carries Tot in the first
      ''' amount position, and the depositing person's row carries it in the second. There is no
      ''' receipt/payment mode, so the rows always reference the draft ID.
      ''' </summary>
      Public Function TR_Draft_1(TR_Draft_ID_ As Long, AC_DocH_ID_ As Long, AutoDocMode_ As AC_AutoDoc.AutoDocMode) As Boolean
         Dim RetVal As Boolean = False
         Try
            Dim GN_Person_DT As DataTable
            Dim TR_Draft_DT As DataTable
            Dim Tot As Decimal
            Dim TR_BankAccount_ID, TR_BankAccount_AC_AccountTree_ID, GN_Person_ID, AC_AccountFloat_ID, GN_Person_AC_AccountTree_ID As Long
            Dim Serial As String
            Tot = 0
            TR_BankAccount_ID = -1
            GN_Person_ID = -1
            Serial = ""
            Dim TR_Draft_ As ERP_DatabaseLayer.Treasury.TR_Draft
            TR_Draft_ = New ERP_DatabaseLayer.Treasury.TR_Draft
            TR_Draft_DT = TR_Draft_.Select_By_RowID(TR_Draft_ID_)
            If TR_Draft_DT.Rows.Count > 0 Then
               TR_BankAccount_ID = Validating.GetNumericValue(TR_Draft_DT.Rows(0)("TR_BankAccount_ID"), -1)
               GN_Person_ID = Validating.GetNumericValue(TR_Draft_DT.Rows(0)("GN_Person_ID"), -1)
               ' Serial is read as a string and used only in the description text. Numeric fields
               ' use -1 as GetNumericValue's second argument.
               Serial = Validating.GetStringValue(TR_Draft_DT.Rows(0)("Serial"), "")
               Tot = Validating.GetNumericValue(TR_Draft_DT.Rows(0)("Tot"), -1)
            Else
               PublicVariables.Err_.ErrDesc = "حواله واریزی یافت نشد"
               Exit Try
            End If
            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts
            'پیدا کردن سر فصل ر حسابداری مربوط به حساب بانکی
            TR_BankAccount_AC_AccountTree_ID = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_Bank, TR_BankAccount_ID)
            ' The bank mapping is checked before the person mapping, so when both are missing only
            ' the bank message is reported.
            If TR_BankAccount_AC_AccountTree_ID = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
               Exit Try
            End If
            'پیدا کردن سر فصل مربوط به حسابداری اشخاص و شرکتها
            GN_Person_AC_AccountTree_ID = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.GN_Person, GN_Person_ID)
            ' The person's account is found through the GN_Person account type. Its row is posted
            ' to the receivables heading named in the error text.
            If GN_Person_AC_AccountTree_ID = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص/شرکتها یافت نشد"
               Exit Try
            End If
            'پیدا کردن تفصیل مربوط به اشخاص و شرکتها
            AC_AccountFloat_ID = -1
            ' The person's float account ID is optional. If the person row is missing or the
            ' column is empty, AC_AccountFloat_ID stays -1 and no error is raised.
            Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person
            GN_Person_DT = GN_Person_.Select_By_RowID(GN_Person_ID)
            If GN_Person_DT.Rows.Count > 0 Then
               AC_AccountFloat_ID = Validating.GetNumericValue(GN_Person_DT.Rows(0)("AC_AccountFloat_ID"), -1)
            End If

            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim AC_DocD_SortInDocH_ID As Long = 0
            Dim AC_DocD_RowNo_ As Integer = 0

            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc
            ' Unlike the transfers, the kind is always Treasury_Draft and does not depend on any
            ' mode flag.
            AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_Draft
            Dim AC_DocD_Serial_ As String = ""
            Dim Description As String
            Description = ""
            Description += "حواله واریزی به حساب بانکی به شماره "
            Description &= Serial & " "
            Select Case AutoDocMode_
               Case AC_AutoDoc.AutoDocMode.INSERT

                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' The bank row has no float account (-1). Only the person row below passes
                  ' AC_AccountFloat_ID in the third argument.
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_BankAccount_AC_AccountTree_ID, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, Tot, 0, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_Draft_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' With Tot = 750 the rows are (bank, 750, 0) and (person with float ID, 0, 750).
                  If AC_DocD_.Insert_(AC_DocH_ID_, GN_Person_AC_AccountTree_ID, AC_AccountFloat_ID, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, 0, Tot, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_Draft_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

               Case AC_AutoDoc.AutoDocMode.UPDATE
            End Select
            RetVal = True
         Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description : PublicVariables.Err_.ErrNumber = Err.Number : PublicVariables.Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_Draft_1"
         End Try
         Return RetVal
      End Function
#End Region
#Region "TR_BankTransaction_2"

      ''' <summary>
      ''' Posts a deposit into a bank account. The bank account gets Tot in the first amount
      ''' position, and the account mapped from the deposit's transaction type gets it in the
      ''' second.
      ''' </summary>
      Public Function TR_BankTransaction_2_1(TR_BankTransaction_2_ID_ As Long, AC_DocH_ID_ As Long, AutoDocMode_ As AC_AutoDoc.AutoDocMode) As Boolean
         'واریز به بانک
         Dim RetVal As Boolean = False
         Try
            Dim TR_BankTransaction_2_DT As DataTable
            Dim Tot, Tot_ As Decimal
            Dim TR_BankAccount_ID, TR_BankTransactionType_ID, TR_BankTransactionType_AC_AccountTree_ID, TR_BankAccount_AC_AccountTree_ID As Long
            Dim DocNo As Long
            Tot = 0
            TR_BankAccount_ID = -1
            TR_BankTransactionType_ID = -1
            DocNo = 0

            Dim TR_BankTransaction_2_ As ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
            TR_BankTransaction_2_ = New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
            TR_BankTransaction_2_DT = TR_BankTransaction_2_.Select_By_RowID(TR_BankTransaction_2_ID_)
            If TR_BankTransaction_2_DT.Rows.Count > 0 Then
               TR_BankAccount_ID = Validating.GetNumericValue(TR_BankTransaction_2_DT.Rows(0)("TR_BankAccount_ID"), -1)
               TR_BankTransactionType_ID = Validating.GetNumericValue(TR_BankTransaction_2_DT.Rows(0)("TR_BankTransactionType_ID"), -1)
               DocNo = Validating.GetNumericValue(TR_BankTransaction_2_DT.Rows(0)("DocNo"), -1)
               Tot = Validating.GetNumericValue(TR_BankTransaction_2_DT.Rows(0)("Tot"), -1)
            Else
               PublicVariables.Err_.ErrDesc = "برگه واریز به بانک یافت نشد"
               Exit Try
            End If
            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts

            ' Deposit types are mapped through TR_BankTransactionType, while the withdrawal
            ' function uses TR_BankTransactionType_2. The same type ID can therefore resolve to
            ' different headings in the two directions.
            TR_BankTransactionType_AC_AccountTree_ID = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_BankTransactionType, TR_BankTransactionType_ID)
            If TR_BankTransactionType_AC_AccountTree_ID = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به نوع واریز یافت نشد"
               Exit Try
            End If

            'پیدا کردن سر فصل ر حسابداری مربوط به حساب بانکی
            TR_BankAccount_AC_AccountTree_ID = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_Bank, TR_BankAccount_ID)
            If TR_BankAccount_AC_AccountTree_ID = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
               Exit Try
            End If

            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc
            ' Deposit and withdrawal share one voucher table but use distinct AutoDoc kinds (_2_1
            ' here, _2_2 for withdrawal), so their rows can be told apart.
            AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_BankTransaction_2_1

            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim AC_DocD_SortInDocH_ID As Long = 0
            Dim AC_DocD_RowNo_ As Integer = 0
            Dim AC_DocD_Serial_ As String = ""
            Dim Description As String
            Description = ""
            Description += "واریز به بانک به شماره برگه "
            Description &= DocNo.ToString & " "
            Dim TR_ID_ As Long = -1
            TR_ID_ = TR_BankTransaction_2_ID_
            Select Case AutoDocMode_
               Case AC_AutoDoc.AutoDocMode.INSERT
                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' Deposit order: bank account first with Tot in the first amount position. With
                  ' Tot = 300 the rows are (bank, 300, 0) and (type heading, 0, 300).
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_BankAccount_AC_AccountTree_ID, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, Tot, 0, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' The type heading takes the offsetting amount. Its row is written only if the
                  ' bank row's insert returned True.
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_BankTransactionType_AC_AccountTree_ID, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, 0, Tot, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

               Case AC_AutoDoc.AutoDocMode.UPDATE

            End Select
            RetVal = True
         Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description : PublicVariables.Err_.ErrNumber = Err.Number : PublicVariables.Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_BankTransaction_2_1"
         End Try
         Return RetVal
      End Function

      ''' <summary>
      ''' Mirror of the deposit posting for a withdrawal. It reads the same voucher table, but the
      ''' type heading takes Tot in the first amount position and the bank account takes it in the
      ''' second.
      ''' </summary>
      Public Function TR_BankTransaction_2_2(TR_BankTransaction_2_ID_ As Long, AC_DocH_ID_ As Long, AutoDocMode_ As AC_AutoDoc.AutoDocMode) As Boolean
         'برداشت از بانک
         Dim RetVal As Boolean = False
         Try
            Dim TR_BankTransaction_2_DT As DataTable
            Dim Tot, Tot_ As Decimal
            Dim TR_BankAccount_ID, TR_BankTransactionType_ID, TR_BankTransactionType_AC_AccountTree_ID, TR_BankAccount_AC_AccountTree_ID As Long
            Dim DocNo As Long
            Tot = 0
            TR_BankAccount_ID = -1
            TR_BankTransactionType_ID = -1
            DocNo = 0

            Dim TR_BankTransaction_2_ As ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
            TR_BankTransaction_2_ = New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
            TR_BankTransaction_2_DT = TR_BankTransaction_2_.Select_By_RowID(TR_BankTransaction_2_ID_)
            If TR_BankTransaction_2_DT.Rows.Count > 0 Then
               TR_BankAccount_ID = Validating.GetNumericValue(TR_BankTransaction_2_DT.Rows(0)("TR_BankAccount_ID"), -1)
               TR_BankTransactionType_ID = Validating.GetNumericValue(TR_BankTransaction_2_DT.Rows(0)("TR_BankTransactionType_ID"), -1)
               DocNo = Validating.GetNumericValue(TR_BankTransaction_2_DT.Rows(0)("DocNo"), -1)
               Tot = Validating.GetNumericValue(TR_BankTransaction_2_DT.Rows(0)("Tot"), -1)
            Else
               PublicVariables.Err_.ErrDesc = "برگه برداشت از بانک یافت نشد"
               Exit Try
            End If
            Dim AC_AccountTree_ForOtherParts_ As New AC_AccountTree_ForOtherParts

            ' The withdrawal type is resolved with TR_BankTransactionType_2 rather than the
            ' deposit mapping. A -1 result stops the function before any row is written.
            TR_BankTransactionType_AC_AccountTree_ID = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_BankTransactionType_2, TR_BankTransactionType_ID)
            If TR_BankTransactionType_AC_AccountTree_ID = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به نوع برداشت یافت نشد"
               Exit Try
            End If

            'پیدا کردن سر فصل ر حسابداری مربوط به حساب بانکی
            TR_BankAccount_AC_AccountTree_ID = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(AC_Fix_AccountType.TR_Bank, TR_BankAccount_ID)
            If TR_BankAccount_AC_AccountTree_ID = -1 Then
               PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
               Exit Try
            End If

            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc
            ' The _2_2 kind marks these rows as withdrawal postings of the same voucher table.
            AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_BankTransaction_2_2

            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim AC_DocD_SortInDocH_ID As Long = 0
            Dim AC_DocD_RowNo_ As Integer = 0
            Dim AC_DocD_Serial_ As String = ""
            Dim Description As String
            Description = ""
            Description += "برداشت از بانک به شماره برگه "
            Description &= DocNo.ToString & " "
            Dim TR_ID_ As Long = -1
            TR_ID_ = TR_BankTransaction_2_ID_
            Select Case AutoDocMode_
               Case AC_AutoDoc.AutoDocMode.INSERT
                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' The row order is reversed from the deposit. With Tot = 300 the rows are (type
                  ' heading, 300, 0) and then (bank, 0, 300).
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_BankTransactionType_AC_AccountTree_ID, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, Tot, 0, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

                  AC_DocD_Serial_ = General.Functions.Get_UniqueIdentifier.ToString
                  AC_DocD_SortInDocH_ID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                  AC_DocD_RowNo_ += 1
                  ' The bank account is written second with the offsetting amount. A failure here
                  ' returns False after the first row's Insert_ has already been called.
                  If AC_DocD_.Insert_(AC_DocH_ID_, TR_BankAccount_AC_AccountTree_ID, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.TR, 0, Tot, AC_DocD_SortInDocH_ID, AC_Fix_AutoDoc_, TR_ID_, AC_DocD_RowNo_, Description, AC_DocD_Serial_) = False Then Exit Try

               Case AC_AutoDoc.AutoDocMode.UPDATE
            End Select
            ' In UPDATE mode control jumps straight here, so True means only that the voucher and
            ' both account mappings were found.
            RetVal = True
         Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description : PublicVariables.Err_.ErrNumber = Err.Number : PublicVariables.Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_BankTransaction_2_2"
         End Try
         ' The caller checks this flag and reads PublicVariables.Err_ on False. The function
         ' itself does not throw.
         Return RetVal
      End Function
#End Region
#End Region
   End Class
End Namespace
