' Builds the accounting-document rows that treasury posts when a received cheque is recorded,
' collected or bounced. The three partial methods of AC_AutoDoc follow one path. Each reads the
' cheque through TR_ChequeRecH, and through TR_ChequeRecD for collection and bounce. It then
' resolves ledger heads with AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID by a numeric key
' plus an id, finds the payer's float account through GN_Person, and writes paired debit and
' credit rows through an AC_DocD built on the class's Transaction_ and Connection_. Rows are
' written only in AutoDocMode.INSERT; other modes return True with nothing written, and failures
' return False with text in Err_.
Option Strict On
Option Explicit On

Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury

Imports System.Data.SqlClient

Namespace Accounting

    Partial Public Class AC_AutoDoc

#Region "Variables"

#End Region

#Region "TR_ChequeRecH"
        ''' <summary>
        ''' Posts the two receipt rows into document AC_DocH_ID_ and returns True only when both
        ''' were inserted. A type 1 cheque debits the receiving coffer's head found with key 6 and
        ''' credits the payer's head found with key 3. A type 2 cheque debits the key-8 guaranty
        ''' head and credits the key-9 counterparty head. TR_ChequeRecD_1 and TR_ChequeRecD_2 later
        ''' post the opposite of that type 2 pair. TR_RecPayH_ID_ is read only when TR_RecPayH_Mode
        ''' is True.
        ''' </summary>
        Public Function TR_ChequeRecH_1(ByVal TR_ChequeRecH_ID_ As Long, ByVal AC_DocH_ID_ As Long, AutoDocMode_ As AutoDocMode _
                                        , ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean

            ' ثبت ردیفهای سند حسابداری برای عملیات چک دریافتی صندوق

            ' TR_RecPayH_Mode
            ' اگر عملیات از جدول حواله های دریافت و پرداخت انجام شده باشد 
            ' در این حالت عملیات سند در حسابداری با حواله امکان پذیر می باشد 

            ' اگر عملیات از طریق دریافت وجوه صندوق انجام شده باشد
            ' در این حالت عملیات سند براثر عملیات صندوق انجام می گردد

            ' AutoDocMode_
            ' در صورتی که مد عملیات درج باشد ردیفهای سند ثبت می گردند
            ' در غیر این صورت ردیفی ثبت نمی گردد 

            Dim Result As Boolean = False

            ' Every early Exit Function in this block returns the function's implicit value,
            ' False, because Result is returned only at Proc_Exit. Exceptions go to the Catch,
            ' which also leaves Result False.
            Try

                ' محاسبات ابتدایی

                ' بدست آوردن شناسه شخص دریافت کننده وجه - نام بانک - نام شعبه - شماره حساب 
                ' نوع چک - شماره سریال چک - نوع تضمین مرتبط با آن - طرف تضمین مرتبط با آن
                Dim DebtorAccount_AC_AccountTree_ID As Long = -1

                ' شناسه صندوقی که وجه دریافت گردیده است
                Dim Coffer_ID As Long = -1
                ' The bank, branch, account and cheque-number strings feed only the row
                ' description. An empty column gives an empty piece, so the description can
                ' contain runs of spaces.
                Dim BankName As String = ""
                Dim ShobeName As String = ""
                Dim BankAccountNo As String = ""
                Dim ChequeNo As String = ""
                ' Only the values 1 and 2 choose heads and trigger head validation below. The -1
                ' default, from an empty column, matches neither.
                Dim ChequeType As Integer = -1
                Dim ChequeTypeGuaranty_ID As Long = -1
                Dim ChequeTypeGuarantyObverse_ID As Long = -1

                ' مبلغ چک براساس ریال
                Dim Tot As Decimal = 0

                ' بدست آوردن اطلاعات چک دریافتی
                Dim TR_ChequeRecH As New TR_ChequeRecH
                ' Only the first returned row is read. An id that matches nothing records a
                ' not-found text in Err_ and leaves with False.
                Dim dt1 As DataTable = TR_ChequeRecH.Select_By_RowID(TR_ChequeRecH_ID_)

                If dt1.Rows.Count > 0 Then

                    ' Despite its name, this variable receives the payer's GN_Person_ID. It keys
                    ' both the key-3 head lookup and the GN_Person read for the float account.
                    DebtorAccount_AC_AccountTree_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("GN_Person_ID"), -1), Long)

                    ' The receiving coffer keys the key-6 head lookup. An empty column leaves -1,
                    ' which is then passed to the lookup as is.
                    Coffer_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_Coffer_ID"), -1), Long)

                    ' لغو تبدیل ریال به تومان براساس درخواست کاربر
                    '21399/11/281.5-1400/03/04
                    Tot = WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("Tot"), -1)

                    BankName = WelmeviaValidation.Validating.GetStringValue(dt1.Rows(0)("BankName"), "")
                    ShobeName = WelmeviaValidation.Validating.GetStringValue(dt1.Rows(0)("ShobeName"), "")
                    BankAccountNo = WelmeviaValidation.Validating.GetStringValue(dt1.Rows(0)("BankAccountNo"), "")

                    ' The cheque number comes from the Serial column and is used only in the
                    ' description text.
                    ChequeNo = WelmeviaValidation.Validating.GetStringValue(dt1.Rows(0)("Serial"), "")

                    ' The cheque type is read from the header row here. The collection and bounce
                    ' methods read it from the operation row instead.
                    ChequeType = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_Fix_ChequeType_ID"), -1), Integer)

                    ' The guaranty and guaranty-counterparty ids key the key-8 and key-9 lookups.
                    ' Those heads are needed only for a type 2 cheque.
                    ChequeTypeGuaranty_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_GuarantyType_ID"), -1), Long)

                    ChequeTypeGuarantyObverse_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_GuarantyTypeObverse_ID"), -1), Long)

                Else
                    ' Err_ keeps the not-found text for the caller. No row has been written yet,
                    ' so the document is unchanged.
                    Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Function
                End If

                ' بدست آوردن تعریف سر فصلهای سند حسابداری

                Dim AC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts

                ' صندوق

                ' سر فصل مربوط به اسناد دریافتنی نزد صندوق
                ' 21399/11/271.5-1400/02/30
                Dim AC_Fix_AccountTree1_1 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, Coffer_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_1 = -1 And ChequeType = 1 Then
                    ' Each head is required only for the cheque type that posts to it. Keys 6 and
                    ' 3 are required for type 1, and keys 8 and 9 for type 2. So an undefined
                    ' guaranty head does not stop a type 1 receipt, and an undefined coffer head
                    ' does not stop a type 2 receipt.
                    Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    Exit Function
                End If

                ' سرفصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها
                Dim AC_Fix_AccountTree1_2 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, DebtorAccount_AC_AccountTree_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_2 = -1 And ChequeType = 1 Then
                    ' A -1 result for the key-3 lookup stops a type 1 receipt before any row is
                    ' written.
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"
                    Exit Function
                End If

                ' سر فصل مربوط به اسناد انتظامی نوع تضمین (متعهد)   
                Dim AC_Fix_AccountTree1_4 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, ChequeTypeGuaranty_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_4 = -1 And ChequeType = 2 Then
                    ' Checked only for type 2, whose debit row posts to this guaranty head.
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Function
                End If

                ' سرفصل مربوط به طرف حساب انتظامی نوع طرف تضمین (متعهدله)
                Dim AC_Fix_AccountTree1_5 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, ChequeTypeGuarantyObverse_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_5 = -1 And ChequeType = 2 Then
                    ' Checked only for type 2, whose credit row posts to this counterparty head.
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Function
                End If


                ' بدست آوردن سر فصل تفضیل شخص بانام شخص تعریف شده در سر فصل حسابهای دریافتنی اشخاص یا شرکتها
                Dim PersonFloat_ID As Long = -1
                ' A missing person row leaves PersonFloat_ID at -1. That is not treated as an
                ' error: the credit row is still written with -1 as its float account.
                Dim GN_Person As New GN_Person
                Dim dt2 As DataTable = GN_Person.Select_By_RowID(DebtorAccount_AC_AccountTree_ID)
                If dt2.Rows.Count > 0 Then
                    PersonFloat_ID = CType(WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("AC_AccountFloat_ID"), -1), Long)
                End If

                ' بدست آوردن نوع سند برای اسناد ایجاد شده توسط رسید دریافت یا اعلامیه پرداخت
                Dim AC_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc = Nothing

                ' These values stay -1 unless TR_RecPayH_Mode is True and the transfer header row
                ' exists.
                Dim TR_RecPayH_No As Long = -1
                Dim TR_RecPayType_ID As Integer = -1
                Dim TR_RecPayHType_ID As Integer = -1

                Dim Temp1 As String = ""

                ' In transfer mode the document kind depends on the header's receive/pay type.
                ' Otherwise it is set to the coffer-operation kind further down.
                If TR_RecPayH_Mode = True Then

                    ' بدست آوردن اطلاعات حواله دریافت یا پرداخت

                    Dim TR_RecPayH As New TR_RecPayH
                    ' An empty result leaves TR_RecPayType_ID at -1, so the Select below matches
                    ' no case.
                    Dim dt3 As DataTable = TR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)

                    If dt3.Rows.Count > 0 Then
                        TR_RecPayH_No = CType(WelmeviaValidation.Validating.GetNumericValue(dt3.Rows(0)("DocNo"), -1), Long)
                        TR_RecPayType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(dt3.Rows(0)("TR_Fix_RecPayType_ID"), -1), Integer)
                        TR_RecPayHType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(dt3.Rows(0)("TR_Fix_RecPayHType_ID"), -1), Integer)
                    End If

                    ' Type 1 selects the receipt-document kind and type 2 the payment-notice kind.
                    ' Any other value leaves AC_Fix_AutoDoc at its initial Nothing, which for an
                    ' enum is its zero member.
                    Select Case TR_RecPayType_ID

                        Case 1 ' دریافت 

                            Temp1 = "رسید دریافت شماره " & TR_RecPayH_No.ToString & " "
                            AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.GetReciptReceiveDocNo ' رسید دریافت

                        Case 2 ' پرداخت

                            Temp1 = "اعلامیه پرداخت شماره " & TR_RecPayH_No.ToString & " "
                            AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.GetReciptPayDocNo
                    End Select

                End If

                ' ثبت ردیفهای سند

                Dim DB1 As New AC_DocD(Transaction_, Connection_)
                ' SortInDocH is asked of AC_DocD again before each insert rather than incremented
                ' here. SortInDocL counts only the rows written by this call, so it reaches 1 and
                ' then 2.
                Dim SortInDocH As Long = 0
                Dim SortInDocL As Integer = 0

                ' 21399/11/281.22-1400/03/04
                If TR_RecPayH_Mode = True Then

                Else

                    ' Without a transfer header, both rows are tagged with the coffer-operation
                    ' member of AC_Fix_AutoDoc. Nothing set earlier is lost, because the transfer
                    ' branch did not run.
                    AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.ایجاد_عملیات_صندوق ' عملیات صندوق

                End If

                Dim UniqueRowID As String = ""

                Dim Discription1 As String = ""

                ' The description is built once and shared by both rows. For a type 2 cheque with
                ' serial 123456 it reads: the receive phrase, the guaranty word, the number
                ' phrase, 123456, then bank, branch and account, each followed by a space.
                Discription1 &= "دریافت چک "

                ' 21399/11/281.1-1400/03/04
                If ChequeType = 2 Then
                    Discription1 &= "تضمینی "
                End If

                ' Calling ToString on a String returns the same text. An empty Serial leaves the
                ' number phrase followed only by spaces.
                Discription1 &= "شماره " & ChequeNo.ToString & " "
                Discription1 &= BankName & " "
                Discription1 &= ShobeName & " "
                Discription1 &= BankAccountNo & " "

                ' FKID is the source id stored on both rows: the transfer header when
                ' TR_RecPayH_Mode is True, otherwise the received cheque header itself.
                Dim FKID As Long = -1
                If TR_RecPayH_Mode = True Then

                    FKID = TR_RecPayH_ID_

                Else

                    FKID = TR_ChequeRecH_ID_
                End If

                ' Tarkin_AC_AccountTree_ID is the head that gets debited and
                ' Mantaghe_AC_AccountTree_ID the head that gets credited. Both stay -1 when the
                ' cheque type is neither 1 nor 2.
                Dim Tarkin_AC_AccountTree_ID As Long = -1
                Dim Mantaghe_AC_AccountTree_ID As Long = -1

                ' Type 1 pairs the coffer head with the payer receivables head. Type 2 pairs the
                ' guaranty head with its counterparty head. These are the same pairs the
                ' validation above required.
                Select Case ChequeType

                    Case 1
                        Tarkin_AC_AccountTree_ID = AC_Fix_AccountTree1_1
                        Mantaghe_AC_AccountTree_ID = AC_Fix_AccountTree1_2

                    Case 2
                        Tarkin_AC_AccountTree_ID = AC_Fix_AccountTree1_4
                        Mantaghe_AC_AccountTree_ID = AC_Fix_AccountTree1_5
                End Select

                ' Only INSERT writes rows. Every other AutoDocMode value falls to Case Else and
                ' reports success without touching AC_DocH_ID_.
                Select Case AutoDocMode_

                    Case AutoDocMode.INSERT

                        ' درج

                        ' بدهکار
                        UniqueRowID = Functions.Get_UniqueIdentifier.ToString()

                        ' شماره ردیف سند
                        SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                        ' The debit row is row 1 of this call.
                        SortInDocL += 1
                        ' The debit row carries Tot on the debit side, no float account, system
                        ' TR, the document kind chosen above and FKID. A failed insert jumps to
                        ' Proc_Exit with Result still False.
                        If Not DB1.Insert_(AC_DocH_ID_, Tarkin_AC_AccountTree_ID _
                                            , -1, -1, -1 _
                                            , ERP_Common.Enums.GN_Fix_Systems.TR _
                                            , Tot, 0 _
                                            , SortInDocH _
                                            , AC_Fix_AutoDoc _
                                            , FKID _
                                            , SortInDocL, Discription1 _
                                            , UniqueRowID) Then

                            ' Leaving through GoTo skips the credit row, so the document holds no
                            ' rows from this call.
                            GoTo Proc_Exit
                        End If

                        ' بستانکار
                        UniqueRowID = Functions.Get_UniqueIdentifier.ToString()

                        ' شماره ردیف سند
                        SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                        ' The credit row is row 2 of this call.
                        SortInDocL += 1
                        ' The credit row posts the same Tot to the credit side, with the payer's
                        ' float account, so the pair balances. For Tot 1,500,000, the debit and
                        ' the credit are each 1,500,000. Result becomes True only if this insert
                        ' succeeds. If it fails, the debit row already written is not removed
                        ' here.
                        If DB1.Insert_(AC_DocH_ID_, Mantaghe_AC_AccountTree_ID _
                                            , PersonFloat_ID, -1, -1 _
                                            , ERP_Common.Enums.GN_Fix_Systems.TR _
                                            , 0, Tot _
                                            , SortInDocH _
                                            , AC_Fix_AutoDoc _
                                            , FKID _
                                            , SortInDocL, Discription1 _
                                            , UniqueRowID) Then

                            Result = True

                        End If

                    Case Else

                        ' Non-insert modes need no rows, so they report success.
                        Result = True

                End Select

            Catch ex As Exception
                ' The Catch reads the Visual Basic Err object, which holds the caught exception's
                ' description and number. These values and this method's name are copied into
                ' Err_, and the method returns False.
                With Err_
                    .ErrDesc = Err().Description
                    .ErrNumber = CType(Err().Number, String)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecH_1"
                End With
            End Try


' Reached by normal fall-through, after a completed Select, or by GoTo after a failed insert. In
' each case it returns Result.
Proc_Exit:
            Return Result

        End Function

#End Region

#Region "TR_ChequeRecD"
        ''' <summary>
        ''' Posts the collection rows for a received cheque into AC_DocH_ID_, tagged with the
        ''' collection kind and with TR_ChequeRecD_ID_ as source. Every cheque gets a debit on the
        ''' collecting coffer's key-5 head and a credit on the receiving coffer's key-6 head. A type
        ''' 2 cheque first gets four more rows. They reverse the guaranty pair written by
        ''' TR_ChequeRecH_1 and debit the key-6 head against the payer's key-3 head. Returns True
        ''' only when the final row is written.
        ''' </summary>
        Public Function TR_ChequeRecD_1(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long _
                                        , ByVal AutoDocMode_ As AutoDocMode) As Boolean

            ' ثبت ردیفهای سند حسابداری برای عملیات وصول چک دریافتی صندوق

            Dim Result As Boolean = False

            ' Early exits return the implicit False, as in TR_ChequeRecH_1. Exceptions leave
            ' Result False through the Catch.
            Try

                ' محاسبات ابتدایی

                ' بدست آوردن شناسه شخص دریافت کننده وجه - شناسه صندوق مربوط به عملیات
                ' نوع چک - شماره چک - نوع تضمین مرتبط با چک و طرف تضمین ان 
                ' و نام بانک - نام شعبه - شماره حساب  در هر کدام از آنها

                ' شناسه صندوق مربوط به عملیات وصول
                Dim Coffer_ID As Long = -1
                ' These strings are filled from the header row further down and feed only the
                ' description.
                Dim BankName As String = ""
                Dim ShobeName As String = ""
                Dim BankAccountNo As String = ""
                Dim Serial As String = ""

                ' نوع چک 
                Dim ChequeType As Integer = -1

                ' بدست آوردن شناسه تضمین مرتبط با چک و طرف تضمین آن 
                Dim GuarantyType_ID As Long = -1
                ' The guaranty ids here come from the operation row, not from the cheque header,
                ' so the key-8 and key-9 heads follow whatever the operation recorded.
                Dim GuarantyTypeObverse_ID As Long = -1

                ' بدست آوردن شناسه چک دریافتی
                Dim TR_ChequeRecH_ID As Long = -1

                ' بدست آوردن اطلاعات عملیات چک دریافتی

                Dim TR_ChequeRecD As New TR_ChequeRecD
                ' The operation row gives the header id, the coffer doing the collection, the
                ' cheque type and both guaranty ids.
                Dim dt1 As DataTable = TR_ChequeRecD.Select_By_RowID(TR_ChequeRecD_ID_)

                If dt1.Rows.Count > 0 Then

                    ' This id links the operation to its cheque header and drives the second read
                    ' below.
                    TR_ChequeRecH_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_ChequeRecH_ID"), -1), Long)

                    ' صندوق

                    Coffer_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_Coffer_ID"), -1), Long)

                    ' 21399/11/281.3-1400/03/04

                    ChequeType = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_Fix_ChequeType_ID"), -1), Integer)

                    ' تضمین چک و طرف تضمين

                    GuarantyType_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_GuarantyType_ID"), -1), Long)

                    ' This value keys the key-9 lookup for the counterparty head, which type 2
                    ' rows debit.
                    GuarantyTypeObverse_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_GuarantyTypeObverse_ID"), -1), Long)

                Else
                    ' A missing operation row stops the method before the header is read.
                    Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Function
                End If

                ' بدست آوردن اطلاعات چک دریافتی

                Dim TR_ChequeRecH As New TR_ChequeRecH
                ' The header row gives the payer, the coffer that received the cheque, the amount
                ' and the bank fields.
                Dim dt2 As DataTable = TR_ChequeRecH.Select_By_RowID(TR_ChequeRecH_ID)

                ' The payer id keys the key-3 lookup and the float-account read.
                Dim DebtorPerson_ID As Long = -1

                ' شناسه صندوقی که چک در آن دریافت گردیده است
                Dim ChequeCoffer_ID As Long = -1

                ' مبلغ چک براساس ریال
                Dim Tot As Decimal = 0

                ' A missing header row stops the method with a not-found text in Err_.
                If dt2.Rows.Count > 0 Then

                    DebtorPerson_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("GN_Person_ID"), -1), Long)

                    ' ChequeCoffer_ID, the receiving coffer, can differ from Coffer_ID, the
                    ' collecting coffer. The key-6 head is looked up by the receiving coffer and
                    ' the key-5 head by the collecting coffer.
                    ChequeCoffer_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("TR_Coffer_ID"), -1), Long)

                    ' لغو تبدیل ریال به تومان براساس درخواست کاربر 
                    '21399/11/281.5-1400/03/04
                    Tot = WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("Tot"), -1)


                    ' Bank, branch and account go only into the description.
                    BankName = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("BankName"), "")
                    ShobeName = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("ShobeName"), "")
                    BankAccountNo = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("BankAccountNo"), "")

                    ' Serial becomes the cheque number in the description.
                    Serial = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("Serial"), "")

                Else
                    Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Function
                End If

                ' بدست آوردن تعریف سر فصلهای سند حسابداری

                Dim AC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts

                ' صندوق

                ' بدست آوردن شناسه سر فصل در ارتباط با اسناد دریافتنی تزد صندوق
                ' 21399/11/281.8-1400/03/04
                ' 21399/11/281.17-1400/03/04 
                ' 21399/11/271.5-1400/02/30
                Dim AC_Fix_AccountTree1_1 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, ChequeCoffer_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_1 = -1 Then
                    ' Unlike the receipt method, the key-6 head is required for every cheque type,
                    ' because the closing credit row always posts to it.
                    Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    Exit Function
                End If


                ' بدست آوردن شناسه سر فصل در ارتباط با موجودی صندوق
                ' 21399/11/281.9-1400/03/04
                ' 21399/11/281.16-1400/03/04 
                ' 21399/11/281.5-1400/02/30
                Dim AC_Fix_AccountTree1_3 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(5, Coffer_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_3 = -1 Then
                    ' The key-5 head is required for every type, because the closing debit row
                    ' always posts to it.
                    Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
                    Exit Function
                End If


                ' سر فصل مربوط به اسناد انتظامی نوع تضمین (متعهد)    
                ' 21399/11/281.14-1400/03/04 - 21399/11/281.20-1400/03/04 
                Dim AC_Fix_AccountTree1_4 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, GuarantyType_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_4 = -1 And ChequeType = 2 Then
                    ' 21399/11/281.6-1400/03/04
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    ' Required only for type 2, whose second row credits this head.
                    Exit Function
                End If


                ' سرفصل مربوط به طرف حساب انتظامی نوع طرف تضمین (متعهدله)
                ' 21399/11/281.15-1400/03/04
                ' 21399/11/281.21-1400/03/04 
                Dim AC_Fix_AccountTree1_5 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, GuarantyTypeObverse_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_5 = -1 And ChequeType = 2 Then
                    ' Required only for type 2, whose first row debits this head with the payer's
                    ' float account.
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Function
                End If

                ' سرفصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها
                ' 21399/11/281.11-1400/03/04
                ' 21399/11/281.10-1400/03/04
                ' 21399/11/271.6-1400/02/30
                Dim AC_Fix_AccountTree1_2 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, DebtorPerson_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_2 = -1 And ChequeType = 2 Then
                    ' The key-3 head is required only for type 2, since only the guaranty block
                    ' credits it. A type 1 collection proceeds even when it is undefined.
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"
                    Exit Function
                End If

                ' بدست آوردن سر فصل تفضیل شخص بانام شخص تعریف شده در سر فصل حسابهای دریافتنی اشخاص یا شرکتها
                Dim PersonFloat_ID As Long = -1
                ' A missing person row leaves PersonFloat_ID at -1, which rows 1 and 4 of the type
                ' 2 block then carry.
                Dim GN_Person As New GN_Person
                Dim dt3 As DataTable = GN_Person.Select_By_RowID(DebtorPerson_ID)
                If dt3.Rows.Count > 0 Then
                    PersonFloat_ID = CType(WelmeviaValidation.Validating.GetNumericValue(dt3.Rows(0)("AC_AccountFloat_ID"), -1), Long)
                End If

                ' ثبت ردیفهای سند

                Dim DB1 As New AC_DocD(Transaction_, Connection_)
                ' SortInDocL numbers the rows of this call. Type 2 runs it from 1 to 6; other
                ' types use 1 and 2.
                Dim SortInDocH As Long = 0
                Dim SortInDocL As Integer = 0

                ' All rows of this method share this kind, and their source id is
                ' TR_ChequeRecD_ID_, not the cheque header id.
                Dim AC_Fix_AutoDoc_H As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.ایجاد_وصول_چک

                Dim UniqueRowID As String = ""
                Dim Discription1 As String = ""

                ' The description starts with the collection phrase but otherwise matches the
                ' receipt one: guaranty word for type 2, then serial, bank, branch and account.
                Discription1 &= "وصول چک "

                ' 21399/11/281.1-1400/03/04
                If ChequeType = 2 Then
                    Discription1 &= "تضمینی "
                End If

                Discription1 &= "شماره " & Serial.ToString & " "
                Discription1 &= BankName & " "
                Discription1 &= ShobeName & " "
                Discription1 &= BankAccountNo & " "

                ' Only INSERT writes. Any other mode returns True without rows.
                Select Case AutoDocMode_

                    Case AutoDocMode.INSERT

                        ' فقط در مورد چک های تضمینی
                        ' 21399/11/281.1-1400/03/04
                        If ChequeType = 2 Then

                            ' Each row gets its own new unique id, created just before its insert.
                            UniqueRowID = Functions.Get_UniqueIdentifier.ToString()
                            ' شماره ردیف سند
                            SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocL += 1
                            ' Row 1 debits the key-9 counterparty head with the payer's float
                            ' account. This is the opposite side of the credit that a type 2
                            ' receipt posted there.
                            If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_5 _
                                                             , PersonFloat_ID, -1, -1 _
                                                             , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                             , Tot, 0 _
                                                             , SortInDocH _
                                                             , AC_Fix_AutoDoc_H _
                                                             , TR_ChequeRecD_ID_ _
                                                             , SortInDocL, Discription1 _
                                                             , UniqueRowID) Then
                                ' بدهکار

                                GoTo Proc_Exit
                            End If

                            UniqueRowID = Functions.Get_UniqueIdentifier.ToString()
                            ' شماره ردیف سند
                            SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocL += 1
                            ' Row 2 credits the key-8 guaranty head, balancing the debit that the
                            ' receipt posted. After rows 1 and 2, both guaranty heads net to zero
                            ' across receipt and collection.
                            If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_4 _
                                                            , -1, -1, -1 _
                                                            , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                            , 0, Tot _
                                                            , SortInDocH _
                                                            , AC_Fix_AutoDoc_H _
                                                            , TR_ChequeRecD_ID_ _
                                                            , SortInDocL, Discription1 _
                                                            , UniqueRowID) Then
                                ' بستانکار

                                GoTo Proc_Exit
                            End If


                            UniqueRowID = Functions.Get_UniqueIdentifier.ToString()
                            ' شماره ردیف سند
                            SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocL += 1
                            ' Row 3 debits the receiving coffer's key-6 head. Row 6 later credits
                            ' that same head with the same Tot, so for a type 2 cheque it nets to
                            ' zero within this document.
                            If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_1 _
                                                            , -1, -1, -1 _
                                                            , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                            , Tot, 0 _
                                                            , SortInDocH _
                                                            , AC_Fix_AutoDoc_H _
                                                            , TR_ChequeRecD_ID_ _
                                                            , SortInDocL, Discription1 _
                                                            , UniqueRowID) Then
                                ' بدهکار

                                GoTo Proc_Exit
                            End If


                            UniqueRowID = Functions.Get_UniqueIdentifier.ToString()
                            ' شماره ردیف سند
                            SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocL += 1
                            ' Row 4 credits the payer's key-3 head with the float account. Any
                            ' failed insert in this block exits with False and keeps the rows
                            ' already written.
                            If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_2 _
                                                            , PersonFloat_ID, -1, -1 _
                                                            , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                            , 0, Tot _
                                                            , SortInDocH _
                                                            , AC_Fix_AutoDoc_H _
                                                            , TR_ChequeRecD_ID_ _
                                                            , SortInDocL, Discription1 _
                                                            , UniqueRowID) Then
                                ' بستانکار

                                GoTo Proc_Exit
                            End If


                        End If

                        ' These last two rows are written for every cheque type, after the
                        ' guaranty block when it ran.
                        UniqueRowID = Functions.Get_UniqueIdentifier.ToString()
                        ' شماره ردیف سند
                        SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocL += 1
                        ' Debit on the collecting coffer's key-5 head. SortInDocL is 5 for a type
                        ' 2 cheque and 1 otherwise.
                        If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_3 _
                                                        , -1, -1, -1 _
                                                        , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                        , Tot, 0 _
                                                        , SortInDocH _
                                                        , AC_Fix_AutoDoc_H _
                                                        , TR_ChequeRecD_ID_ _
                                                        , SortInDocL, Discription1 _
                                                        , UniqueRowID) Then
                            ' بدهکار

                            GoTo Proc_Exit
                        End If

                        UniqueRowID = Functions.Get_UniqueIdentifier.ToString()

                        ' شماره ردیف سند
                        SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocL += 1
                        ' Final credit on the key-6 head. For type 2 with Tot 5,000,000 there are
                        ' six rows: debits on the key-9, key-6 and key-5 heads, and credits on the
                        ' key-8, key-3 and key-6 heads. Each side totals 15,000,000. A type 1
                        ' cheque gets only these last two rows, 5,000,000 each.
                        If DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_1 _
                                                        , -1, -1, -1 _
                                                        , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                        , 0, Tot _
                                                        , SortInDocH _
                                                        , AC_Fix_AutoDoc_H _
                                                        , TR_ChequeRecD_ID_ _
                                                        , SortInDocL, Discription1 _
                                                        , UniqueRowID) Then
                            ' بستانکار

                            Result = True
                        End If

                    Case Else

                        ' Non-insert modes report success without rows.
                        Result = True

                End Select

            Catch ex As Exception
                ' Same error capture as the receipt method, with this method's name recorded in
                ' ErrRutine.
                With Err_
                    .ErrDesc = Err().Description
                    .ErrNumber = CType(Err().Number, String)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_1"
                End With
            End Try

' Reached by fall-through or by GoTo after any failed insert before the last one.
Proc_Exit:
            Return Result

        End Function

        ''' <summary>
        ''' Posts the bounce rows for a received cheque into AC_DocH_ID_, tagged with the bounce
        ''' kind and with TR_ChequeRecD_ID_ as source. Every cheque ends with a debit on the payer's
        ''' key-3 head, with the float account, and a credit on the receiving coffer's key-6 head.
        ''' That is the mirror of a type 1 receipt pair. A type 2 cheque first gets four rows that
        ''' reverse the guaranty pair and post the key-6/key-3 pair in the receipt direction.
        ''' </summary>
        Public Function TR_ChequeRecD_2(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long _
                                        , ByVal AutoDocMode_ As AutoDocMode) As Boolean

            ' ثبت ردیفهای سند حسابداری برای عملیات برگشت چک دریافتی صندوق
            ' 21399/11/281.19-1400/03/04 - 21399/11/281.27-1400/03/04 - 21399/11/281.29-1400/03/04 

            Dim Result As Boolean = False

            ' Early exits return the implicit False, and exceptions leave Result False.
            Try

                ' محاسبات ابتدایی

                ' بدست آوردن شناسه شخص دریافت کننده وجه - شناسه صندوق مربوط به عملیات - نوع چک - نوع تضمين
                ' و نام بانک - نام شعبه - شماره حساب

                ' شناسه صندوق مربوط به عملیات
                Dim Coffer_ID As Long = -1
                ' These strings feed only the description and are read from the cheque header.
                Dim BankName As String = ""
                Dim ShobeName As String = ""
                Dim BankAccountNo As String = ""
                Dim ChequeNo As String = ""

                ' نوع چک 
                Dim ChequeType As Integer = -1

                ' بدست آوردن شناسه تضمین مرتبط با چک و طرف تضمین آن 
                Dim GuarantyType_ID As Long = -1
                ' As in the collection method, the guaranty ids come from the operation row.
                Dim GuarantyTypeObverse_ID As Long = -1

                ' بدست آوردن اطلاعات عملیات چک دریافتی
                Dim TR_ChequeRecH_ID As Long = -1
                ' Unlike the collection method, this read takes no coffer from the operation row.
                ' The coffer comes from the header below, so the key-6 head is the receiving
                ' coffer's.
                Dim TR_ChequeRecD As New TR_ChequeRecD
                Dim dt1 As DataTable = TR_ChequeRecD.Select_By_RowID(TR_ChequeRecD_ID_)

                If dt1.Rows.Count > 0 Then

                    ' The header id found here drives the second read.
                    TR_ChequeRecH_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_ChequeRecH_ID"), -1), Long)

                    ' نوع چک
                    ChequeType = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_Fix_ChequeType_ID"), -1), Integer)

                    ' تضمین چک و طرف تضمين

                    GuarantyType_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_GuarantyType_ID"), -1), Long)

                    ' Keys the key-9 counterparty lookup used by the type 2 rows.
                    GuarantyTypeObverse_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("TR_GuarantyTypeObverse_ID"), -1), Long)

                Else
                    ' A missing operation row stops the method before anything else is read.
                    Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Function
                End If

                ' بدست آوردن اطلاعات چک
                Dim TR_ChequeRecH As New TR_ChequeRecH
                ' The header gives payer, coffer, amount, bank fields and serial.
                Dim dt2 As DataTable = TR_ChequeRecH.Select_By_RowID(TR_ChequeRecH_ID)

                Dim DebtorPerson_ID As Long = -1

                ' مبلغ چک براساس ریال
                Dim Tot As Decimal = 0

                ' A missing header row records a not-found text and returns False.
                If dt2.Rows.Count > 0 Then

                    DebtorPerson_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("GN_Person_ID"), -1), Long)

                    ' This coffer is the receiving coffer and is the only coffer this method uses.
                    Coffer_ID = _
                        CType(WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("TR_Coffer_ID"), -1), Long)

                    '21399/11/281.18-1400/03/04
                    Tot = WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("Tot"), -1)

                    ' Bank, branch and account go only into the description.
                    BankName = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("BankName"), "")
                    ShobeName = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("ShobeName"), "")
                    BankAccountNo = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("BankAccountNo"), "")

                    ' Serial fills ChequeNo for the description.
                    ChequeNo = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("Serial"), "")

                Else
                    Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Function
                End If

                ' بدست آوردن تعریف سر فصلهای سند حسابداری

                Dim AC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts

                ' صندوق

                ' بدست آوردن شناسه سر فصل در ارتباط با اسناد دریافتنی تزد صندوق
                ' 21399/11/281.20-1400/03/04
                Dim AC_Fix_AccountTree1_1 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, Coffer_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_1 = -1 Then
                    ' The key-6 head is required for every type, because the closing credit always
                    ' posts to it.
                    Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    Exit Function
                End If

                ' سرفصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها
                ' 21399/11/281.11-1400/03/04
                ' 21399/11/281.10-1400/03/04
                ' 21399/11/271.6-1400/02/30
                Dim AC_Fix_AccountTree1_2 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, DebtorPerson_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_2 = -1 Then
                    ' Unlike the collection method, the key-3 head is required for every type,
                    ' because the closing debit always posts to it.
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"
                    Exit Function
                End If

                ' سر فصل مربوط به اسناد انتظامی نوع تضمین (متعهد)    
                ' 21399/11/281.14-1400/03/04 - 21399/11/281.20-1400/03/04 
                Dim AC_Fix_AccountTree1_4 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, GuarantyType_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_4 = -1 And ChequeType = 2 Then
                    ' 21399/11/281.6-1400/03/04
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    ' Required only for type 2, whose second row credits the guaranty head.
                    Exit Function
                End If


                ' سرفصل مربوط به طرف حساب انتظامی نوع طرف تضمين (متعهدله)
                ' 21399/11/281.15-1400/03/04
                ' 21399/11/281.21-1400/03/04 
                Dim AC_Fix_AccountTree1_5 As Long = _
                    AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, GuarantyTypeObverse_ID)

                ' تعریف شده نیست
                If AC_Fix_AccountTree1_5 = -1 And ChequeType = 2 Then
                    ' Required only for type 2, whose first row debits the counterparty head.
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Function
                End If


                ' بدست آوردن سر فصل تفضیل شخص بانام شخص تعریف شده در سر فصل حسابهای دریافتنی اشخاص یا شرکتها
                Dim PersonFloat_ID As Long = -1
                ' With no person row, PersonFloat_ID stays -1 and is still written on the key-3
                ' and key-9 rows.
                Dim GN_Person As New GN_Person
                Dim dt3 As DataTable = GN_Person.Select_By_RowID(DebtorPerson_ID)
                If dt3.Rows.Count > 0 Then
                    PersonFloat_ID = CType(WelmeviaValidation.Validating.GetNumericValue(dt3.Rows(0)("AC_AccountFloat_ID"), -1), Long)
                End If

                ' ثبت ردیفهای سند

                Dim DB1 As New AC_DocD(Transaction_, Connection_)
                ' SortInDocL runs from 1 to 6 for type 2 and is 1 and 2 otherwise. SortInDocH is
                ' re-read before each insert.
                Dim SortInDocH As Long = 0
                Dim SortInDocL As Integer = 0

                ' 21399/11/281.20-1400/03/04
                Dim AC_Fix_AutoDoc_H As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.ایجاد_برگشت_چک

                ' Every row of this method shares the bounce kind and TR_ChequeRecD_ID_ as its
                ' source.
                Dim UniqueRowID As String = ""
                Dim Discription1 As String = ""

                ' The description uses the bounce phrase, then the guaranty word for type 2,
                ' serial, bank, branch and account.
                Discription1 &= "برگشت چک "

                ' 21399/11/281.21-1400/03/04
                If ChequeType = 2 Then
                    Discription1 &= "تضمینی "
                End If

                Discription1 &= "شماره " & ChequeNo.ToString & " "
                Discription1 &= BankName & " "
                Discription1 &= ShobeName & " "
                Discription1 &= BankAccountNo & " "

                ' Only INSERT writes. Other modes return True without rows.
                Select Case AutoDocMode_

                    Case AutoDocMode.INSERT

                        ' فقط در مورد چک های تضمینی
                        If ChequeType = 2 Then

                            ' 21399/11/281.20-1400/03/04 - 21399/11/281.26-1400/03/04 - 21399/11/281.24-1400/03/04 

                            ' بدهکار - ثبت ردیف برای سر فصل طرف حساب انتظامی
                            UniqueRowID = Functions.Get_UniqueIdentifier.ToString()
                            ' شماره ردیف سند
                            SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                            ' Row 1 debits the counterparty head, reversing the credit of a type 2
                            ' receipt.
                            SortInDocL += 1
                            If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_5 _
                                                                , PersonFloat_ID, -1, -1 _
                                                                , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                                , Tot, 0 _
                                                                , SortInDocH _
                                                                , AC_Fix_AutoDoc_H _
                                                                , TR_ChequeRecD_ID_ _
                                                                , SortInDocL, Discription1 _
                                                                , UniqueRowID) Then
                                ' A failure here returns False before any row of this call exists.
                                GoTo Proc_Exit
                            End If

                            ' بستانکار - ثبت ردیف برای سرفصل اسناد انتظامی
                            UniqueRowID = Functions.Get_UniqueIdentifier.ToString()
                            ' شماره ردیف سند
                            SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocL += 1
                            ' Row 2 credits the guaranty head, reversing the receipt's debit.
                            If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_4 _
                                                                , -1, -1, -1 _
                                                                , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                                , 0, Tot _
                                                                , SortInDocH _
                                                                , AC_Fix_AutoDoc_H _
                                                                , TR_ChequeRecD_ID_ _
                                                                , SortInDocL, Discription1 _
                                                                , UniqueRowID) Then
                                ' A failure here returns False and leaves row 1 in the document.
                                GoTo Proc_Exit
                            End If

                            ' بدهکار - ثبت ردیف برای سرفصل اسناد دریافتنی نزد صندوق
                            UniqueRowID = Functions.Get_UniqueIdentifier.ToString()
                            ' شماره ردیف سند
                            SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocL += 1
                            ' Row 3 debits the key-6 head, and the closing credit below undoes it.
                            If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_1 _
                                                                , -1, -1, -1 _
                                                                , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                                , Tot, 0 _
                                                                , SortInDocH _
                                                                , AC_Fix_AutoDoc_H _
                                                                , TR_ChequeRecD_ID_ _
                                                                , SortInDocL, Discription1 _
                                                                , UniqueRowID) Then
                                ' A failure here returns False and leaves rows 1 and 2 in the
                                ' document.
                                GoTo Proc_Exit
                            End If

                            ' 21399/11/281.24-1400/03/04
                            ' 21399/11/271.1-1400/02/30
                            ' بستانکار - ثبت ردیف برای سر فصل حسابهای دریافتنی اشخاص یا شرکتها
                            UniqueRowID = Functions.Get_UniqueIdentifier.ToString()

                            ' شماره ردیف سند
                            SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocL += 1
                            ' Row 4 credits the key-3 head. The closing debit below posts the
                            ' exact opposite, so for type 2 both heads net to zero and only the
                            ' guaranty reversal remains.
                            If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_2 _
                                                                , PersonFloat_ID, -1, -1 _
                                                                , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                                , 0, Tot _
                                                                , SortInDocH _
                                                                , AC_Fix_AutoDoc_H _
                                                                , TR_ChequeRecD_ID_ _
                                                                , SortInDocL, Discription1 _
                                                                , UniqueRowID) Then

                                ' A failure here returns False and leaves rows 1 to 3 in the
                                ' document.
                                GoTo Proc_Exit
                            End If

                        End If

                        ' بدهکار - ثبت ردیف برای حساب های دریافتنی اشخاص یا شرکتها
                        ' 21399/11/281.24-1400/03/04
                        ' 21399/11/271.1-1400/02/30
                        UniqueRowID = Functions.Get_UniqueIdentifier.ToString()

                        ' شماره ردیف سند
                        SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                        ' Debit on the payer's key-3 head with the float account: row 5 for type
                        ' 2, row 1 otherwise.
                        SortInDocL += 1
                        If Not DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_2 _
                                                            , PersonFloat_ID, -1, -1 _
                                                            , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                            , Tot, 0 _
                                                            , SortInDocH _
                                                            , AC_Fix_AutoDoc_H _
                                                            , TR_ChequeRecD_ID_ _
                                                            , SortInDocL, Discription1 _
                                                            , UniqueRowID) Then

                            ' A failure here skips the closing credit, so this call's rows do not
                            ' balance.
                            GoTo Proc_Exit
                        End If

                        ' بستانکار - ثبت ردیف برای اسناد دریافتنی نزد صندوق
                        ' 21399/11/281.20-1400/03/04
                        UniqueRowID = Functions.Get_UniqueIdentifier.ToString()

                        ' شماره ردیف سند
                        SortInDocH = DB1.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocL += 1
                        ' Final credit on the key-6 head. For type 1 with Tot 2,000,000 there are
                        ' two rows: a 2,000,000 debit on the key-3 head and a 2,000,000 credit on
                        ' the key-6 head, the mirror of the receipt pair. For type 2 there are six
                        ' rows, each side totalling 6,000,000.
                        If DB1.Insert_(AC_DocH_ID_, AC_Fix_AccountTree1_1 _
                                                            , -1, -1, -1 _
                                                            , ERP_Common.Enums.GN_Fix_Systems.TR _
                                                            , 0, Tot _
                                                            , SortInDocH _
                                                            , AC_Fix_AutoDoc_H _
                                                            , TR_ChequeRecD_ID_ _
                                                            , SortInDocL, Discription1 _
                                                            , UniqueRowID) Then

                            Result = True

                        End If

                    Case Else

                        ' Non-insert modes report success without rows.
                        Result = True

                End Select

            Catch ex As Exception
                ' Same error capture as the other methods, with this method's name recorded in
                ' ErrRutine.
                With Err_
                    .ErrDesc = Err().Description
                    .ErrNumber = CType(Err().Number, String)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_2"
                End With
            End Try

' Reached by fall-through or by GoTo after any failed insert before the last one.
Proc_Exit:
            Return Result

        End Function
#End Region

    End Class

End Namespace
