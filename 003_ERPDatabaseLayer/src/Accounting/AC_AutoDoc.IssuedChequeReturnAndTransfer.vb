' Generates the two accounting-document detail rows for a cheque the company has issued, in two
' situations: the cheque is taken back, or it is transferred to another person or company. Each
' method loads the cheque-pay detail row and then follows its links through the cheque-pay header,
' the cheque book page, the cheque book and the bank account to collect the cheque serial and the
' bank account name. Each method then resolves account-tree ids for the cheque type, reads the
' person's float account, and picks the auto-document kind. It inserts two AC_DocD rows through
' the class's Transaction_ and Connection_, with Tot_ in opposite amount columns. Both methods
' return False and leave details in the shared PublicVariables.Err_ when they stop early.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.General

Namespace Accounting
Partial Public Class AC_AutoDoc

    ''' <summary>
    ''' Posts the take-back of an issued cheque into the document header AC_DocH_ID_. The result is
    ''' True only when execution reaches the final assignment; every Exit Try and every exception
    ''' leaves the initial False. TR_RecPayH_Mode chooses whether the rows are tied to a receipt or
    ''' payment header (TR_RecPayH_ID_) or to the cheque detail itself.
    ''' </summary>
    Public Function TR_ChequePayD_2(ByVal TR_ChequePayD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
        'استرداد چک (چک دریافتنی توسط شرکت پرداخت شده است، حال شرکت آن چک را پس گرفته است)

        TR_ChequePayD_2 = False

        Try

            '****************************************

            Dim TR_ChequePayH_ID_ As Long = -1
            Dim GN_Person_ID_ As Long = -1
            Dim TR_ChequePayD_Class As New TR_ChequePayD
            ' Only the first returned row is read. An empty table means the cheque detail does not
            ' exist, and the method stops before any lookup or insert.
            Dim TR_ChequePayD_ As DataTable = TR_ChequePayD_Class.Select_By_RowID(TR_ChequePayD_ID_)
            Dim Tot_ As Decimal = 0
            Dim TR_Fix_ChequeType_ID As Integer = -1
            Dim TR_GuarantyType_ID As Long = -1
            Dim TR_GuarantyTypeObverse_ID As Long = -1
            If TR_ChequePayD_.Rows.Count > 0 Then
                TR_ChequePayH_ID_ = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("TR_ChequePayH_ID"), -1)
                GN_Person_ID_ = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("GN_Person_ID"), -1)
                Tot_ = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("Tot"), -1)
                TR_Fix_ChequeType_ID = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                TR_GuarantyType_ID = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("TR_GuarantyType_ID"), -1)
                TR_GuarantyTypeObverse_ID = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
            Else
                ' Stopping here sets no ErrDesc, so the caller sees False with whatever Err_
                ' already held.
                Exit Try
            End If

            Dim TR_ChequeBookPage_ID_ As Long = -1
            Dim TR_ChequePayH_ As New TR_ChequePayH
            ' The next four lookups form a chain, and each one feeds the id used by the following
            ' one. The header gives the cheque book page, the page gives the serial and the cheque
            ' book, the book gives the bank account, and the account gives its display name. A
            ' missing row at any step aborts the posting.
            Dim TR_ChequePayH_Rec As DataTable = TR_ChequePayH_.Select_By_RowID(TR_ChequePayH_ID_)
            If TR_ChequePayH_Rec.Rows.Count > 0 Then
                TR_ChequeBookPage_ID_ = Validating.GetNumericValue(TR_ChequePayH_Rec.Rows(0).Item("TR_ChequeBookPage_ID"), -1)
            Else
                Exit Try
            End If
            TR_ChequePayH_Rec = Nothing

            Dim Serial_ As String = ""
            Dim TR_ChequeBook_ID_ As Long = -1
            Dim TR_ChequeBookPage_ As New TR_ChequeBookPage
            Dim TR_ChequeBookPage_Rec As DataTable = TR_ChequeBookPage_.Select_By_RowID(TR_ChequeBookPage_ID_)
            If TR_ChequeBookPage_Rec.Rows.Count > 0 Then
                Serial_ = Validating.GetStringValue(TR_ChequeBookPage_Rec.Rows(0).Item("Serial"), "")
                TR_ChequeBook_ID_ = Validating.GetNumericValue(TR_ChequeBookPage_Rec.Rows(0).Item("TR_ChequeBook_ID"), -1)
            Else
                Exit Try
            End If
            TR_ChequeBookPage_Rec = Nothing

            Dim TR_BankAccount_ID_ As Long = -1
            Dim TR_ChequeBook_ As New TR_ChequeBook
            Dim TR_ChequeBook_Rec As DataTable = TR_ChequeBook_.Select_By_RowID(TR_ChequeBook_ID_)
            If TR_ChequeBook_Rec.Rows.Count > 0 Then
                TR_BankAccount_ID_ = Validating.GetNumericValue(TR_ChequeBook_Rec.Rows(0).Item("TR_BankAccount_ID"), -1)
            Else
                Exit Try
            End If
            TR_ChequeBook_Rec = Nothing

            Dim RowName_ As String = ""
            Dim TR_BankAccount_ As New TR_BankAccount
            Dim TR_BankAccount_Rec As DataTable = TR_BankAccount_.Select_By_RowID(TR_BankAccount_ID_)
            If TR_BankAccount_Rec.Rows.Count > 0 Then
                RowName_ = Validating.GetStringValue(TR_BankAccount_Rec.Rows(0).Item("RowName"), "")
            Else
                Exit Try
            End If
            TR_BankAccount_Rec = Nothing

            '****************************************

            Dim AC_AccountTree_CH As New AC_AccountTree_ForOtherParts

            ' All four account-tree lookups run whatever the cheque type is. A -1 result only
            ' aborts when that type actually uses the account: bank-payable and person-payable for
            ' NORMAL, guarantee and guarantee-obverse for GUARANTY. For example, a GUARANTY cheque
            ' whose bank has no payable tree still proceeds.
            Dim AC_AccountTree_CH_ID As Long = AC_AccountTree_CH.Get_AC_AccountTree_ID(AC_Fix_AccountTreeMode.BANK_PAYABLE, TR_BankAccount_ID_)
            If AC_AccountTree_CH_ID = -1 And TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.NORMAL Then
                ' The message is placed in the shared Err_ so the caller can show it after
                ' receiving False.
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد پرداختنی حساب بانکی یافت نشد"
                Exit Try
            End If

            Dim AC_AccountTree_DE_ID As Long = AC_AccountTree_CH.Get_AC_AccountTree_ID(AC_Fix_AccountTreeMode.PEOPLE_OR_COMPANY_PAYABLE, GN_Person_ID_)
            If AC_AccountTree_DE_ID = -1 And TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.NORMAL Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                Exit Try
            End If


            Dim AC_AccountTree_DE_ID_G As Long = AC_AccountTree_CH.Get_AC_AccountTree_ID(AC_Fix_AccountTreeMode.GUARANTEE, TR_GuarantyType_ID)
            If AC_AccountTree_DE_ID_G = -1 And TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.GUARANTY Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                Exit Try
            End If

            Dim AC_AccountTree_DE_ID_O As Long = AC_AccountTree_CH.Get_AC_AccountTree_ID(AC_Fix_AccountTreeMode.GUARANTEE_OBVERSE, TR_GuarantyTypeObverse_ID)
            If AC_AccountTree_DE_ID_O = -1 And TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.GUARANTY Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                Exit Try
            End If

            '****************************************

            Dim AC_AccountFloat_ID As Long = -1
            ' The person's float account is optional. If no person row is found, -1 goes to
            ' Insert_ as the float id rather than aborting.
            Dim GN_Person_Class As New GN_Person
            Dim GN_Person_Rec As DataTable = GN_Person_Class.Select_By_RowID(GN_Person_ID_)
            If GN_Person_Rec.Rows.Count > 0 Then
                AC_AccountFloat_ID = Validating.GetNumericValue(GN_Person_Rec.Rows(0).Item("AC_AccountFloat_ID"), -1)
            End If

            '****************************************

            Dim Fix_AutoDoc_ID As Enums.AC_Fix_AutoDoc = 0
            Dim DocNo As Long = -1
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim ADRowDesc As String = ""
            ' In receipt/payment mode the header's DocNo and type decide the auto-document kind:
            ' RECEIPT or PAY, compared against TR_Fix_ChequeStatus values. If the header row is
            ' missing, or its type matches neither case, Fix_AutoDoc_ID keeps its initial value of
            ' 0.
            If TR_RecPayH_Mode Then
                Dim TR_RecPayH_Class As New TR_RecPayH
                Dim TR_RecPayH_Rec As DataTable = TR_RecPayH_Class.Select_By_RowID(TR_RecPayH_ID_)
                If TR_RecPayH_Rec.Rows.Count > 0 Then
                    DocNo = Validating.GetNumericValue(TR_RecPayH_Rec.Rows(0).Item("DocNo"), -1)
                    TR_Fix_RecPayType_ID = Validating.GetNumericValue(TR_RecPayH_Rec.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)
                    TR_Fix_RecPayHType_ID = Validating.GetNumericValue(TR_RecPayH_Rec.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                End If
                Select Case TR_Fix_RecPayType_ID

                    Case TR_Fix_ChequeStatus.RECEIPT '----------رسید دریافت
                        ADRowDesc = "رسید دریافت شماره " & DocNo.ToString & " "
                        Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.TREASURY_REFUND_CHEQUE_AND_SUPPORT_RECEIPT
                    Case TR_Fix_ChequeStatus.PAY '----------اعلامیه پرداخت
                        ADRowDesc = "اعلامیه پرداخت شماره " & DocNo.ToString & " "
                        Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.TREASURY_REFUND_CHEQUE_AND_PAYMENT_ADVICE
                End Select

            End If
            '****************************************

            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim SortInDocH As Long = 0
            Dim RowNo As Integer = 0
            ' The receipt/payment branch is empty because its kind was already chosen above.
            ' Outside that mode the kind is always TREASURY_BACK_CHEQUE.
            If TR_RecPayH_Mode Then

            Else
                Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.TREASURY_BACK_CHEQUE
            End If
            Dim UniqueIdentifier As String = ""

            ' Both rows share this description: the take-back prefix, a guaranty word only for
            ' GUARANTY cheques, then "شماره", the serial, and the bank account name, each followed
            ' by a space. For serial 1234 on a normal cheque, the result ends with "شماره 1234 "
            ' followed by the account name and a space.
            Dim RowDesc As String = ""
            RowDesc += "استرداد چک "
            If TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.GUARANTY Then
                RowDesc += "تضمینی "
            End If
            RowDesc += "شماره " & Serial_.ToString & " "
            RowDesc += RowName_ & " "

            ' TableRowFK links the rows back to their source record: the receipt/payment header in
            ' that mode, otherwise the cheque-pay detail row.
            Dim TableRowFK As Long = -1
            If TR_RecPayH_Mode Then
                TableRowFK = TR_RecPayH_ID_
            Else
                TableRowFK = TR_ChequePayD_ID_
            End If

            Dim DE_ID_CH As Long = -1
            Dim DE_ID_DE As Long = -1
            ' The cheque type picks the account pair. NORMAL uses bank-payable for the first row
            ' and person-payable for the second, and GUARANTY uses guarantee then
            ' guarantee-obverse. Any other type value leaves both ids at -1.
            Select Case TR_Fix_ChequeType_ID
                Case ERP_Common.Enums.TR_Fix_ChequeType.NORMAL
                    DE_ID_CH = AC_AccountTree_CH_ID
                    DE_ID_DE = AC_AccountTree_DE_ID
                Case ERP_Common.Enums.TR_Fix_ChequeType.GUARANTY
                    DE_ID_CH = AC_AccountTree_DE_ID_G
                    DE_ID_DE = AC_AccountTree_DE_ID_O
            End Select


            ' Only INSERT writes rows. The two inserts run in a fixed order so that RowNo is 1
            ' then 2 and each row gets the next sort position.
            Select Case AutoDocMode_

                Case AutoDocMode.INSERT

                    '------------------------INSERT(CH)-------------------------

                    UniqueIdentifier = Get_UniqueIdentifier.ToString
                    ' Each row gets a fresh unique identifier and asks for the next sort position
                    ' in the header before inserting. This keeps the second row after the first
                    ' and after any rows already in the document.
                    SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                    RowNo += 1

                    ' The first row carries DE_ID_CH with no float account and puts Tot_ in the
                    ' first amount column, with 0 in the second.
                    If AC_DocD_.Insert_(AC_DocH_ID_, DE_ID_CH, -1, -1, -1, Enums.GN_Fix_Systems.TREASURY, Tot_, 0, SortInDocH, Fix_AutoDoc_ID, TableRowFK, RowNo, RowDesc, UniqueIdentifier) = False Then

                        Exit Try
                    End If

                    '------------------------INSERT(DE)-------------------------

                    UniqueIdentifier = Get_UniqueIdentifier.ToString
                    SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                    RowNo += 1

                    ' The second row carries DE_ID_DE with the person's float account and puts
                    ' Tot_ in the second amount column. Together the two rows hold the same amount
                    ' on opposite sides. If this insert fails, the method returns False after the
                    ' first row has already been inserted.
                    If AC_DocD_.Insert_(AC_DocH_ID_, DE_ID_DE, AC_AccountFloat_ID, -1, -1, Enums.GN_Fix_Systems.TREASURY, 0, Tot_, SortInDocH, Fix_AutoDoc_ID, TableRowFK, RowNo, RowDesc, UniqueIdentifier) = False Then
                        Exit Try
                    End If

                Case AutoDocMode.UPDATE

            End Select

            ' This point is reached only when every lookup succeeded and, in INSERT mode, both
            ' inserts returned True.
            TR_ChequePayD_2 = True

        Catch ex As Exception

            ' Any exception is recorded through the VB Err object's description and number,
            ' together with this routine's name, in the shared Err_. The function then returns
            ' False.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequePayD_2"
            End With

        End Try

    End Function

    ''' <summary>
    ''' Posts the transfer of an issued cheque to another person or company. The lookups,
    ''' validations, float handling and source linking are the same as in TR_ChequePayD_2. This
    ''' method differs in the auto-document kind used outside receipt/payment mode, in the
    ''' description prefix, and in which account lands on which row.
    ''' </summary>
    Public Function TR_ChequePayD_3(ByVal TR_ChequePayD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
        'چک واگذاری شده به شخص یا شرکت دیگری که اکنون واگذار شده است 

        TR_ChequePayD_3 = False

        Try

            '****************************************

            Dim TR_ChequePayH_ID_ As Long = -1
            Dim GN_Person_ID_ As Long = -1
            Dim TR_ChequePayD_Class As New TR_ChequePayD
            Dim TR_ChequePayD_ As DataTable = TR_ChequePayD_Class.Select_By_RowID(TR_ChequePayD_ID_)
            Dim Tot_ As Decimal = 0
            Dim TR_Fix_ChequeType_ID As Integer = -1
            Dim TR_GuarantyType_ID As Long = -1
            Dim TR_GuarantyTypeObverse_ID As Long = -1
            If TR_ChequePayD_.Rows.Count > 0 Then
                TR_ChequePayH_ID_ = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("TR_ChequePayH_ID"), -1)
                GN_Person_ID_ = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("GN_Person_ID"), -1)
                Tot_ = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("Tot"), -1)
                TR_Fix_ChequeType_ID = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                TR_GuarantyType_ID = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("TR_GuarantyType_ID"), -1)
                TR_GuarantyTypeObverse_ID = Validating.GetNumericValue(TR_ChequePayD_.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
            Else
                Exit Try
            End If

            Dim TR_ChequeBookPage_ID_ As Long = -1
            Dim TR_ChequePayH_ As New TR_ChequePayH
            ' The same chain runs here: header to cheque book page, page to serial and cheque
            ' book, book to bank account, account to name. Any missing row stops the posting with
            ' False and no message.
            Dim TR_ChequePayH_Rec As DataTable = TR_ChequePayH_.Select_By_RowID(TR_ChequePayH_ID_)
            If TR_ChequePayH_Rec.Rows.Count > 0 Then
                TR_ChequeBookPage_ID_ = Validating.GetNumericValue(TR_ChequePayH_Rec.Rows(0).Item("TR_ChequeBookPage_ID"), -1)
            Else
                Exit Try
            End If
            TR_ChequePayH_Rec = Nothing

            Dim Serial_ As String = ""
            Dim TR_ChequeBook_ID_ As Long = -1
            Dim TR_ChequeBookPage_ As New TR_ChequeBookPage
            Dim TR_ChequeBookPage_Rec As DataTable = TR_ChequeBookPage_.Select_By_RowID(TR_ChequeBookPage_ID_)
            If TR_ChequeBookPage_Rec.Rows.Count > 0 Then
                Serial_ = Validating.GetStringValue(TR_ChequeBookPage_Rec.Rows(0).Item("Serial"), "")
                TR_ChequeBook_ID_ = Validating.GetNumericValue(TR_ChequeBookPage_Rec.Rows(0).Item("TR_ChequeBook_ID"), -1)
            Else
                Exit Try
            End If
            TR_ChequeBookPage_Rec = Nothing

            Dim TR_BankAccount_ID_ As Long = -1
            Dim TR_ChequeBook_ As New TR_ChequeBook
            Dim TR_ChequeBook_Rec As DataTable = TR_ChequeBook_.Select_By_RowID(TR_ChequeBook_ID_)
            If TR_ChequeBook_Rec.Rows.Count > 0 Then
                TR_BankAccount_ID_ = Validating.GetNumericValue(TR_ChequeBook_Rec.Rows(0).Item("TR_BankAccount_ID"), -1)
            Else
                Exit Try
            End If
            TR_ChequeBook_Rec = Nothing

            Dim RowName_ As String = ""
            Dim TR_BankAccount_ As New TR_BankAccount
            Dim TR_BankAccount_Rec As DataTable = TR_BankAccount_.Select_By_RowID(TR_BankAccount_ID_)
            If TR_BankAccount_Rec.Rows.Count > 0 Then
                RowName_ = Validating.GetStringValue(TR_BankAccount_Rec.Rows(0).Item("RowName"), "")
            Else
                Exit Try
            End If
            TR_BankAccount_Rec = Nothing

            '****************************************

            Dim AC_AccountTree_CH As New AC_AccountTree_ForOtherParts

            ' Validation matches TR_ChequePayD_2. A missing account is fatal only for the cheque
            ' type that uses it.
            Dim AC_AccountTree_CH_ID As Long = AC_AccountTree_CH.Get_AC_AccountTree_ID(AC_Fix_AccountTreeMode.BANK_PAYABLE, TR_BankAccount_ID_)
            If AC_AccountTree_CH_ID = -1 And TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.NORMAL Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد پرداختنی حساب بانکی یافت نشد"
                Exit Try
            End If

            Dim AC_AccountTree_DE_ID As Long = AC_AccountTree_CH.Get_AC_AccountTree_ID(AC_Fix_AccountTreeMode.PEOPLE_OR_COMPANY_PAYABLE, GN_Person_ID_)
            If AC_AccountTree_DE_ID = -1 And TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.NORMAL Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                Exit Try
            End If


            Dim AC_AccountTree_DE_ID_G As Long = AC_AccountTree_CH.Get_AC_AccountTree_ID(AC_Fix_AccountTreeMode.GUARANTEE, TR_GuarantyType_ID)
            If AC_AccountTree_DE_ID_G = -1 And TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.GUARANTY Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                Exit Try
            End If

            Dim AC_AccountTree_DE_ID_O As Long = AC_AccountTree_CH.Get_AC_AccountTree_ID(AC_Fix_AccountTreeMode.GUARANTEE_OBVERSE, TR_GuarantyTypeObverse_ID)
            If AC_AccountTree_DE_ID_O = -1 And TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.GUARANTY Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                Exit Try
            End If

            '****************************************

            Dim AC_AccountFloat_ID As Long = -1
            ' If the person has no row, the float id stays -1 and is passed on as-is.
            Dim GN_Person_Class As New GN_Person
            Dim GN_Person_Rec As DataTable = GN_Person_Class.Select_By_RowID(GN_Person_ID_)
            If GN_Person_Rec.Rows.Count > 0 Then
                AC_AccountFloat_ID = Validating.GetNumericValue(GN_Person_Rec.Rows(0).Item("AC_AccountFloat_ID"), -1)
            End If

            '****************************************

            Dim Fix_AutoDoc_ID As Enums.AC_Fix_AutoDoc = 0
            Dim DocNo As Long = -1
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim ADRowDesc As String = ""
            ' The receipt/payment handling matches the take-back method, so a transfer posted from
            ' a receipt or payment header gets the same REFUND kinds. An unmatched type leaves the
            ' kind at 0.
            If TR_RecPayH_Mode Then
                Dim TR_RecPayH_Class As New TR_RecPayH
                Dim TR_RecPayH_Rec As DataTable = TR_RecPayH_Class.Select_By_RowID(TR_RecPayH_ID_)
                If TR_RecPayH_Rec.Rows.Count > 0 Then
                    DocNo = Validating.GetNumericValue(TR_RecPayH_Rec.Rows(0).Item("DocNo"), -1)
                    TR_Fix_RecPayType_ID = Validating.GetNumericValue(TR_RecPayH_Rec.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)
                    TR_Fix_RecPayHType_ID = Validating.GetNumericValue(TR_RecPayH_Rec.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                End If
                Select Case TR_Fix_RecPayType_ID

                    Case TR_Fix_ChequeStatus.RECEIPT '----------رسید دریافت
                        ADRowDesc = "رسید دریافت شماره " & DocNo.ToString & " "
                        Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.TREASURY_REFUND_CHEQUE_AND_SUPPORT_RECEIPT
                    Case TR_Fix_ChequeStatus.PAY '----------اعلامیه پرداخت
                        ADRowDesc = "اعلامیه پرداخت شماره " & DocNo.ToString & " "
                        Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.TREASURY_REFUND_CHEQUE_AND_PAYMENT_ADVICE
                End Select

            End If
            '****************************************

            Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
            Dim SortInDocH As Long = 0
            Dim RowNo As Integer = 0
            ' Outside receipt/payment mode, the kind is always TREASURY_TRANSFER_IN_DOCUMENTS.
            If TR_RecPayH_Mode Then

            Else
                Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.TREASURY_TRANSFER_IN_DOCUMENTS
            End If
            Dim UniqueIdentifier As String = ""

            ' The description is built like the take-back one, but starts with the transfer prefix
            ' instead.
            Dim RowDesc As String = ""
            RowDesc += "واگذاری چک "
            If TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.GUARANTY Then
                RowDesc += "تضمینی "
            End If
            RowDesc += "شماره " & Serial_.ToString & " "
            RowDesc += RowName_ & " "

            Dim TableRowFK As Long = -1
            If TR_RecPayH_Mode Then
                TableRowFK = TR_RecPayH_ID_
            Else
                TableRowFK = TR_ChequePayD_ID_
            End If

            Dim DE_ID_CH As Long = -1
            Dim DE_ID_DE As Long = -1
            ' The roles are swapped compared with TR_ChequePayD_2. For NORMAL, person-payable
            ' takes the first row (first amount column) and bank-payable the second. For GUARANTY,
            ' guarantee-obverse comes first and guarantee second. So the same bank-payable account
            ' that received Tot_ in the first column on take-back receives it in the second column
            ' here.
            Select Case TR_Fix_ChequeType_ID
                Case ERP_Common.Enums.TR_Fix_ChequeType.NORMAL
                    DE_ID_CH = AC_AccountTree_DE_ID
                    DE_ID_DE = AC_AccountTree_CH_ID

                Case ERP_Common.Enums.TR_Fix_ChequeType.GUARANTY
                    DE_ID_CH = AC_AccountTree_DE_ID_O
                    DE_ID_DE = AC_AccountTree_DE_ID_G

            End Select

            Select Case AutoDocMode_

                Case AutoDocMode.INSERT

                    '------------------------INSERT(CH)-------------------------

                    UniqueIdentifier = Get_UniqueIdentifier.ToString
                    ' The sort position is fetched fresh before each insert, so the two rows take
                    ' consecutive positions after the header's existing rows.
                    SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                    RowNo += 1

                    ' Here the float account goes on the first row, because that row holds the
                    ' person-side account in the NORMAL case.
                    If AC_DocD_.Insert_(AC_DocH_ID_, DE_ID_CH, AC_AccountFloat_ID, -1, -1, Enums.GN_Fix_Systems.TREASURY, Tot_, 0, SortInDocH, Fix_AutoDoc_ID, TableRowFK, RowNo, RowDesc, UniqueIdentifier) = False Then
                        Exit Try
                    End If

                    '------------------------INSERT(DE)-------------------------

                    UniqueIdentifier = Get_UniqueIdentifier.ToString
                    SortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                    RowNo += 1

                    ' The second row carries no float account and holds Tot_ in the second amount
                    ' column. A failure here returns False with the first row already inserted.
                    If AC_DocD_.Insert_(AC_DocH_ID_, DE_ID_DE, -1, -1, -1, Enums.GN_Fix_Systems.TREASURY, 0, Tot_, SortInDocH, Fix_AutoDoc_ID, TableRowFK, RowNo, RowDesc, UniqueIdentifier) = False Then
                        Exit Try
                    End If

                Case AutoDocMode.UPDATE

            End Select

            ' Success is reported only after the lookups and, in INSERT mode, both inserts have
            ' succeeded.
            TR_ChequePayD_3 = True

        Catch ex As Exception

            ' Exceptions are handled as in the take-back method, tagged with this routine's name.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequePayD_3"
            End With

        End Try

    End Function

End Class
End Namespace
