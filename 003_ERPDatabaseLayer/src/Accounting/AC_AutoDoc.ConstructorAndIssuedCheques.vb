' Turns one treasury cheque-payment detail row into accounting-document detail rows whose amounts
' balance. Both functions follow the same lookup chain: cheque detail, its header, the cheque-book
' page, the cheque book, then the bank account. They then resolve chart-of-accounts IDs through
' AC_AccountTree_ForOtherParts and write the rows with AC_DocD. TR_ChequePayD_0 writes a two-row
' entry, which can be tied to a receipt/payment header. TR_ChequePayD_1 writes two rows, or six
' for cheque type 2. Each call hands the stored transaction and connection to AC_DocD, and reports
' failure only as a False return plus the shared Err_ fields.
Imports ERP_Common.PublicVariables
Imports System.Data.SqlClient
Imports System.Data
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Namespace Accounting
    Partial Public Class AC_AutoDoc
        Private Const ClassFullName_ = "ERP_DatabaseLayer.Accounting.AC_AutoDoc."
        ''' <summary>
        ''' Reads and replaces the same field the constructor fills. Each function builds its
        ''' AC_DocD from this field at call time, so changing it between calls redirects the next
        ''' call's inserts.
        ''' </summary>
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        ''' <summary>
        ''' Paired with Transaction. It is read when each function builds its AC_DocD, not when the
        ''' instance is built.
        ''' </summary>
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlConnection)
                Connection_ = value
            End Set
        End Property
        ''' <summary>
        ''' Stores the pair that every AC_DocD created by the functions below will use. Neither
        ''' argument is checked here.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Me.Transaction_ = _Transaction
            Me.Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Writes two detail rows for one cheque-payment detail into accounting header AC_DocH_ID_
        ''' and returns True on success. When TR_RecPayH_Mode is set, the description, auto-doc kind
        ''' and reference ID come from header TR_RecPayH_ID_. Otherwise they describe the cheque
        ''' itself. Cheque types 1 and 2 choose different account pairs. Returns False when a lookup
        ''' is empty, a required account is missing, an insert fails or an exception is caught.
        ''' </summary>
        Public Function TR_ChequePayD_0(ByVal TR_ChequePayD_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AutoDocMode, _
                                     ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Int64) As Boolean
            ' Stays False on every early exit; only running through to the end of the Try sets it.
            Dim Succeed As Boolean = False
            Try
                Dim AC_AccountFloat_ID_ As Int64
                Dim AC_AccountCash_ID_ As Int64
                Dim AC_AccountBank_ID_Account_DaryaftaniHa_X As Int64
                Dim AC_AccountBank_ID_Account_DaryaftaniHa_Y As Int64
                Dim AC_AccountBank_ID_Account_PardaxtaniHa_X As Int64
                Dim AC_AccountBank_ID_Account_PardaxtaniHa_Y As Int64
                Dim AC_AccountBank_ID_Account_GardeshHesab_X As Int64
                Dim AC_AccountBank_ID_Account_GardeshHesab_Y As Int64
                Dim TR_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc

                Dim CountRowAffected As Integer = 0
                Dim CurrentYekta As Int64 = 0
                Dim TR_BankAccount_ID_ As Int64
                Dim TR_BankAccount_RowName_ As String
                Dim Tot As Decimal = 0
                Dim TR_ChequePayH_ID_ As Int64 = -1
                Dim GN_Person_ID_ As Int64 = -1
                Dim IsTodayCheque_ As Boolean = False
                Dim TR_ChequeBook_ID_ As Int64 = -1
                Dim TR_ChequeBookPage_ID_ As Int64 = -1
                Dim TR_ChequeBookPage_PageSerial_ As String = ""
                Dim TR_Fix_ChequeType_ID_ As Integer = -1
                Dim TR_GuarantyType_ID_ As Int64 = -1
                Dim TR_GuarantyTypeObverse_ID_ As Int64 = -1

                Dim TR_ChequePayD As New TR_ChequePayD
                ' The detail row supplies the amount, cheque type, both guaranty-type IDs and the
                ' person. With no row the call returns False without setting Err_.ErrDesc, as do
                ' the other empty lookups in this chain.
                Dim dt_TR_ChequePayD As DataTable = TR_ChequePayD.Select_By_RowID(TR_ChequePayD_ID_)
                If dt_TR_ChequePayD.Rows.Count > 0 Then
                    TR_ChequePayH_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("TR_ChequePayH_ID"))
                    Tot = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("Tot"))
                    TR_Fix_ChequeType_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("TR_Fix_ChequeType_ID"))
                    TR_GuarantyType_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("TR_GuarantyType_ID"))
                    TR_GuarantyTypeObverse_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("TR_GuarantyTypeObverse_ID"))
                    GN_Person_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("GN_Person_ID"))
                Else
                    ' A GoTo out of the Try block skips Succeed = True and lands on the shared
                    ' return label.
                    GoTo FAILED_TRANSMIT
                End If

                Dim TR_ChequeBookPage_ID_N As Int64 = -1
                Dim TR_ChequePayH As New TR_ChequePayH
                ' The header row supplies the IsTodayCheque flag and the cheque-book page the
                ' cheque was written on.
                Dim dt_TR_ChequePayH As DataTable = TR_ChequePayH.Select_By_RowID(TR_ChequePayH_ID_)
                If dt_TR_ChequePayH.Rows.Count > 0 Then
                    IsTodayCheque_ = Validating.GetBooleanValue(dt_TR_ChequePayH.Rows(0)("IsTodayCheque"), False)
                    TR_ChequeBookPage_ID_N = Validating.GetNumericValue(dt_TR_ChequePayH.Rows(0)("TR_ChequeBookPage_ID"))
                Else
                    GoTo FAILED_TRANSMIT
                End If

                ' Each table is dropped once its values are copied out. The walk from page to book
                ' to bank account repeats step for step in TR_ChequePayD_1.
                dt_TR_ChequePayH = Nothing

                TR_ChequeBookPage_PageSerial_ = ""
                TR_ChequeBook_ID_ = -1
                Dim TR_ChequeBookPage As New TR_ChequeBookPage
                ' The page gives the serial used in the description text and the cheque book that
                ' leads to the bank account.
                Dim dt_TR_ChequeBookPage As DataTable = TR_ChequeBookPage.Select_By_RowID(TR_ChequeBookPage_ID_N)
                If dt_TR_ChequeBookPage.Rows.Count > 0 Then
                    TR_ChequeBookPage_PageSerial_ = Validating.GetStringValue(dt_TR_ChequeBookPage.Rows(0)("Serial"))
                    TR_ChequeBook_ID_ = Validating.GetNumericValue(dt_TR_ChequeBookPage.Rows(0)("TR_ChequeBook_ID"))
                Else
                    GoTo FAILED_TRANSMIT
                End If

                dt_TR_ChequeBookPage = Nothing
                TR_BankAccount_ID_ = -1
                Dim TR_ChequeBook As New TR_ChequeBook
                Dim dt_TR_ChequeBook As DataTable = TR_ChequeBook.Select_By_RowID(TR_ChequeBook_ID_)
                If dt_TR_ChequeBook.Rows.Count > 0 Then
                    TR_BankAccount_ID_ = Validating.GetNumericValue(dt_TR_ChequeBook.Rows(0)("TR_BankAccount_ID"))
                Else
                    GoTo FAILED_TRANSMIT
                End If

                dt_TR_ChequeBook = Nothing
                TR_BankAccount_RowName_ = ""
                Dim TR_BankAccount As New TR_BankAccount
                ' The bank account's RowName goes into the description. Its ID is the key for both
                ' Daryaftani lookups below.
                Dim dt_TR_BankAccount As DataTable = TR_BankAccount.Select_By_RowID(TR_BankAccount_ID_)
                If dt_TR_BankAccount.Rows.Count > 0 Then
                    TR_BankAccount_RowName_ = Validating.GetStringValue(dt_TR_BankAccount.Rows(0)("RowName"))
                Else
                    GoTo FAILED_TRANSMIT
                End If
                dt_TR_BankAccount = Nothing

                Dim AC_AccountTree As New AC_AccountTree_ForOtherParts

                ' A result of -1 is treated as "no account for this key". Each check fails the
                ' call only for the cheque type that posts to that account. So missing Daryaftani
                ' or Pardaxtani accounts are tolerated for type 2, and missing GardeshHesab
                ' accounts for type 1.
                AC_AccountBank_ID_Account_DaryaftaniHa_X = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.Daryaftani_X, TR_BankAccount_ID_)
                If AC_AccountBank_ID_Account_DaryaftaniHa_X = -1 And TR_Fix_ChequeType_ID_ = 1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد پرداختنی حساب بانکی یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If

                AC_AccountBank_ID_Account_DaryaftaniHa_Y = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.Daryaftani_Y, TR_BankAccount_ID_)
                ' The _Y account is used only for type 1 when IsTodayCheque_ is True, so that is
                ' the only case that demands it.
                If AC_AccountBank_ID_Account_DaryaftaniHa_Y = -1 And TR_Fix_ChequeType_ID_ = 1 And IsTodayCheque_ Then
                    Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If


                ' Keyed by the person from the detail row rather than by the bank account.
                AC_AccountBank_ID_Account_PardaxtaniHa_X = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.Pardaxtani_X, GN_Person_ID_)
                If AC_AccountBank_ID_Account_PardaxtaniHa_X = -1 And TR_Fix_ChequeType_ID_ = 1 Then
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If

                ' The two GardeshHesab lookups are keyed by the guaranty type and its obverse type
                ' from the detail row.
                AC_AccountBank_ID_Account_GardeshHesab_X = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.GardeshHesab_X, TR_GuarantyType_ID_)
                If AC_AccountBank_ID_Account_GardeshHesab_X = -1 And TR_Fix_ChequeType_ID_ = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If


                AC_AccountBank_ID_Account_GardeshHesab_Y = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.GardeshHesab_Y, TR_GuarantyTypeObverse_ID_)
                If AC_AccountBank_ID_Account_GardeshHesab_Y = -1 And TR_Fix_ChequeType_ID_ = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If


                AC_AccountFloat_ID_ = -1
                Dim GN_Person As New GN_Person
                ' A missing person row is not an error. AC_AccountFloat_ID_ keeps -1, and the
                ' first row is written with -1 as its float account.
                Dim dt_GN_Person As DataTable = GN_Person.Select_By_RowID(GN_Person_ID_)
                If dt_GN_Person.Rows.Count > 0 Then
                    AC_AccountFloat_ID_ = Validating.GetNumericValue(dt_GN_Person.Rows(0)("AC_AccountFloat_ID"), -1)
                End If

                ' Starts at the enum's default. In RecPayH mode it stays there if the header is
                ' missing or its type is neither Recipt nor Payment, and Description stays empty
                ' in that case too.
                Dim Fix_AutoDocTransmit As Enums.AC_Fix_AutoDoc = Nothing
                Dim TR_RecPayH_ID_No As Int64 = -1
                Dim TR_RecPayH_Fix_RecPayType_ID As Integer = -1
                Dim TR_RecPayH_Fix_RecPayHType_ID As Integer = -1

                Dim Description As String = ""

                ' TR_RecPayH_ID_ is read only in this mode. A missing header row leaves DocNo and
                ' type at -1 instead of failing the call.
                If TR_RecPayH_Mode Then
                    Dim TR_RecPayH As New TR_RecPayH
                    Dim dt_TR_RecPayH As DataTable
                    dt_TR_RecPayH = TR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)
                    If dt_TR_RecPayH.Rows.Count > 0 Then
                        TR_RecPayH_ID_No = Validating.GetNumericValue(dt_TR_RecPayH.Rows(0)("DocNo"))
                        TR_RecPayH_Fix_RecPayType_ID = Validating.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Fix_RecPayType_ID"))
                        TR_RecPayH_Fix_RecPayHType_ID = Validating.GetNumericValue(dt_TR_RecPayH.Rows(0)("TR_Fix_RecPayHType_ID"))
                    End If
                    ' For example, a Payment header with DocNo 42 yields the Payment text ending
                    ' in "42 " and the TR_RecPayH_0 kind. A Recipt header yields its own text and
                    ' TR_RecPayH_1.
                    Select Case TR_RecPayH_Fix_RecPayType_ID
                        Case Enums.TR_Fix_RecPayType.Recipt
                            Description = "رسید دریافت شماره " & TR_RecPayH_ID_No.ToString() & " "
                            Fix_AutoDocTransmit = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_1
                        Case Enums.TR_Fix_RecPayType.Payment
                            Description = "اعلامیه پرداخت شماره " & TR_RecPayH_ID_No.ToString() & " "
                            Fix_AutoDocTransmit = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_0
                        Case Else
                    End Select
                End If
                ' This is the only object in the method given the stored transaction and
                ' connection. The lookup objects above are created without them.
                Dim AC_DocD As New AC_DocD(Transaction_, Connection_)

                Dim SortIN_DocH As Int64 = 0
                CountRowAffected = 0
                ' Outside RecPayH mode the kind is always TR_ChequePayD_0, whatever the cheque
                ' type.
                If TR_RecPayH_Mode Then
                Else
                    Fix_AutoDocTransmit = Enums.AC_Fix_AutoDoc.TR_ChequePayD_0
                End If
                Dim GUID_RefRowID As String = ""

                Dim DescriptionFA As String = ""
                ' Outside RecPayH mode the text is built from fixed words. A type 1 cheque with
                ' IsTodayCheque_ True, serial 123456, on account "Main" gets: the base phrase, the
                ' IsTodayCheque word, the number word, "123456 " and "Main ". A type 2 cheque gets
                ' the guaranty word instead, and the IsTodayCheque word is never added for type 2.
                If TR_RecPayH_Mode Then
                    DescriptionFA = Description
                Else
                    DescriptionFA = DescriptionFA & "پرداخت چک "
                    If IsTodayCheque_ And TR_Fix_ChequeType_ID_ = 1 Then DescriptionFA = DescriptionFA & "روز "
                    If TR_Fix_ChequeType_ID_ = 2 Then DescriptionFA = DescriptionFA & "تضمینی "
                    DescriptionFA = DescriptionFA & "شماره " & TR_ChequeBookPage_PageSerial_.ToString() & " "
                    DescriptionFA = DescriptionFA & TR_BankAccount_RowName_ & " "
                End If

                Dim RefRowID_ As Int64 = -1
                ' Both rows carry the same reference: the header ID in RecPayH mode, the cheque
                ' detail ID otherwise.
                If TR_RecPayH_Mode Then
                    RefRowID_ = TR_RecPayH_ID_
                Else
                    RefRowID_ = TR_ChequePayD_ID_
                End If

                'Estad bestankar, Estad bedehkar
                Dim AC_AccountFloat_ID_X As Int64 = -1
                ' X gets the row with Tot in the first amount position, plus the person's float
                ' account. Y gets Tot in the second position. Type 1 pairs Pardaxtani_X with
                ' Daryaftani_X, or with Daryaftani_Y when IsTodayCheque_ is set. Type 2 uses
                ' GardeshHesab_Y as X and GardeshHesab_X as Y. Any other type leaves both at -1.
                Dim AC_AccountFloat_ID_Y As Int64 = -1
                Select Case TR_Fix_ChequeType_ID_
                    Case 1
                        AC_AccountFloat_ID_X = AC_AccountBank_ID_Account_PardaxtaniHa_X
                        If Not IsTodayCheque_ Then
                            AC_AccountFloat_ID_Y = AC_AccountBank_ID_Account_DaryaftaniHa_X
                        Else
                            AC_AccountFloat_ID_Y = AC_AccountBank_ID_Account_DaryaftaniHa_Y
                        End If
                    Case 2
                        AC_AccountFloat_ID_X = AC_AccountBank_ID_Account_GardeshHesab_Y
                        AC_AccountFloat_ID_Y = AC_AccountBank_ID_Account_GardeshHesab_X
                End Select

                ' Only INSERT writes rows.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        ' Each row gets a fresh GUID and a sort position requested from AC_DocD
                        ' again rather than incremented locally. CountRowAffected numbers the rows
                        ' 1 and 2. With Tot = 500, the first row carries 500 and 0 and the second
                        ' 0 and 500, so the pair balances.
                        GUID_RefRowID = Functions.Get_UniqueIdentifier.ToString
                        SortIN_DocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        CountRowAffected += 1
                        If Not AC_DocD.Insert_(AC_DocH_ID_, AC_AccountFloat_ID_X, AC_AccountFloat_ID_, -1, -1, Enums.GN_Fix_Systems.Treasury, _
                                               Tot, 0, SortIN_DocH, Fix_AutoDocTransmit, RefRowID_, CountRowAffected, DescriptionFA, _
                                               GUID_RefRowID) Then GoTo FAILED_TRANSMIT

                        GUID_RefRowID = Functions.Get_UniqueIdentifier.ToString
                        SortIN_DocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        CountRowAffected += 1
                        If Not AC_DocD.Insert_(AC_DocH_ID_, AC_AccountFloat_ID_Y, -1, -1, -1, Enums.GN_Fix_Systems.Treasury, _
                                               0, Tot, SortIN_DocH, Fix_AutoDocTransmit, RefRowID_, CountRowAffected, DescriptionFA, _
                                               GUID_RefRowID) Then GoTo FAILED_TRANSMIT

                    Case AutoDocMode.UPDATE
                    Case AutoDocMode.DELETE
                    Case Else
                        ' Do nothing
                End Select

                ' Reached only when no GoTo fired and nothing threw.
                Succeed = True

            Catch ex As Exception
                ' Records the caught exception's description, number and routine name in the
                ' shared Err_. Succeed is still False, so the label below returns False.
                Err_.ErrDesc = Err.Description() : Err_.ErrNumber = Err.Number() : Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequePayD_0"
            End Try

' Every failure path, by GoTo or by exception, ends here. This method does not remove rows already
' inserted before a failing insert.
FAILED_TRANSMIT:
            Return Succeed
        End Function
        ''' <summary>
        ''' Writes detail rows for one cheque-payment detail into header AC_DocH_ID_: one closing
        ''' pair for every cheque type, preceded by four rows for type 2. It repeats
        ''' TR_ChequePayD_0's lookup chain but never reads IsTodayCheque. It always references the
        ''' cheque detail and always uses the TR_ChequePayD_1 kind. Returns False on the same kinds
        ''' of failure.
        ''' </summary>
        Public Function TR_ChequePayD_1(ByVal TR_ChequePayD_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AutoDocMode) As Boolean
            Dim Succeed As Boolean = False
            Try
                Dim AC_AccountFloat_ID_ As Int64
                Dim AC_AccountCash_ID_ As Int64
                Dim AC_AccountBank_ID_Account_DaryaftaniHa_X As Int64
                Dim AC_AccountBank_ID_Account_DaryaftaniHa_Y As Int64
                Dim AC_AccountBank_ID_Account_PardaxtaniHa_X As Int64
                Dim AC_AccountBank_ID_Account_PardaxtaniHa_Y As Int64
                Dim AC_AccountBank_ID_Account_GardeshHesab_X As Int64
                Dim AC_AccountBank_ID_Account_GardeshHesab_Y As Int64

                Dim CountRowAffected As Integer = 0
                Dim CurrentYekta As Int64 = 0
                Dim TR_BankAccount_ID_ As Int64
                Dim TR_BankAccount_RowName_ As String
                Dim Tot As Decimal = 0
                Dim TR_ChequePayH_ID_ As Int64 = -1
                Dim GN_Person_ID_ As Int64 = -1
                Dim TR_ChequeBook_ID_ As Int64 = -1
                Dim TR_ChequeBookPage_ID_ As Int64 = -1
                Dim TR_ChequeBookPage_PageSerial_ As String = ""
                Dim TR_Fix_ChequeType_ID_ As Integer = -1
                Dim TR_GuarantyType_ID_ As Int64 = -1
                Dim TR_GuarantyTypeObverse_ID_ As Int64 = -1

                Dim TR_ChequePayD As New TR_ChequePayD
                Dim dt_TR_ChequePayD As DataTable = TR_ChequePayD.Select_By_RowID(TR_ChequePayD_ID_)
                If dt_TR_ChequePayD.Rows.Count > 0 Then
                    TR_ChequePayH_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("TR_ChequePayH_ID"))
                    Tot = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("Tot"))
                    TR_Fix_ChequeType_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("TR_Fix_ChequeType_ID"))
                    TR_GuarantyType_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("TR_GuarantyType_ID"))
                    TR_GuarantyTypeObverse_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("TR_GuarantyTypeObverse_ID"))
                    GN_Person_ID_ = Validating.GetNumericValue(dt_TR_ChequePayD.Rows(0)("GN_Person_ID"))
                Else
                    GoTo FAILED_TRANSMIT
                End If

                Dim TR_ChequeBookPage_ID_N As Int64 = -1

                Dim TR_ChequePayH_ID_N As Int64 = -1

                Dim TR_ChequePayH As New TR_ChequePayH
                ' Only the page ID is taken from the header here.
                Dim dt_TR_ChequePayH As DataTable = TR_ChequePayH.Select_By_RowID(TR_ChequePayH_ID_)
                If dt_TR_ChequePayH.Rows.Count > 0 Then
                    TR_ChequeBookPage_ID_N = Validating.GetNumericValue(dt_TR_ChequePayH.Rows(0)("TR_ChequeBookPage_ID"))
                Else
                    GoTo FAILED_TRANSMIT
                End If

                dt_TR_ChequePayH = Nothing

                TR_ChequeBookPage_PageSerial_ = ""
                TR_ChequeBook_ID_ = -1
                Dim TR_ChequeBookPage As New TR_ChequeBookPage
                Dim dt_TR_ChequeBookPage As DataTable = TR_ChequeBookPage.Select_By_RowID(TR_ChequeBookPage_ID_N)
                If dt_TR_ChequeBookPage.Rows.Count > 0 Then
                    TR_ChequeBookPage_PageSerial_ = Validating.GetStringValue(dt_TR_ChequeBookPage.Rows(0)("Serial"))
                    TR_ChequeBook_ID_ = Validating.GetNumericValue(dt_TR_ChequeBookPage.Rows(0)("TR_ChequeBook_ID"))
                Else
                    GoTo FAILED_TRANSMIT
                End If

                dt_TR_ChequeBookPage = Nothing
                TR_BankAccount_ID_ = -1
                Dim TR_ChequeBook As New TR_ChequeBook
                Dim dt_TR_ChequeBook As DataTable = TR_ChequeBook.Select_By_RowID(TR_ChequeBook_ID_)
                If dt_TR_ChequeBook.Rows.Count > 0 Then
                    TR_BankAccount_ID_ = Validating.GetNumericValue(dt_TR_ChequeBook.Rows(0)("TR_BankAccount_ID"))
                Else
                    GoTo FAILED_TRANSMIT
                End If

                dt_TR_ChequeBook = Nothing
                TR_BankAccount_RowName_ = ""
                Dim TR_BankAccount As New TR_BankAccount
                Dim dt_TR_BankAccount As DataTable = TR_BankAccount.Select_By_RowID(TR_BankAccount_ID_)
                If dt_TR_BankAccount.Rows.Count > 0 Then
                    TR_BankAccount_RowName_ = Validating.GetStringValue(dt_TR_BankAccount.Rows(0)("RowName"))
                Else
                    GoTo FAILED_TRANSMIT
                End If
                dt_TR_BankAccount = Nothing

                Dim AC_AccountTree As New AC_AccountTree_ForOtherParts

                ' Unlike TR_ChequePayD_0, both Daryaftani accounts are required for every cheque
                ' type, because the closing pair posts to them whatever the type.
                AC_AccountBank_ID_Account_DaryaftaniHa_X = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.Daryaftani_X, TR_BankAccount_ID_)
                If AC_AccountBank_ID_Account_DaryaftaniHa_X = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد پرداختنی حساب بانکی یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If

                AC_AccountBank_ID_Account_DaryaftaniHa_Y = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.Daryaftani_Y, TR_BankAccount_ID_)
                If AC_AccountBank_ID_Account_DaryaftaniHa_Y = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If


                ' Here the person's Pardaxtani_X account is demanded only for type 2, the only
                ' branch that posts to it.
                AC_AccountBank_ID_Account_PardaxtaniHa_X = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.Pardaxtani_X, GN_Person_ID_)
                If AC_AccountBank_ID_Account_PardaxtaniHa_X = -1 And TR_Fix_ChequeType_ID_ = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If

                AC_AccountBank_ID_Account_GardeshHesab_X = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.GardeshHesab_X, TR_GuarantyType_ID_)
                If AC_AccountBank_ID_Account_GardeshHesab_X = -1 And TR_Fix_ChequeType_ID_ = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If


                AC_AccountBank_ID_Account_GardeshHesab_Y = AC_AccountTree.Get_AC_AccountTree_ID(Enums.AC_ChartMode.GardeshHesab_Y, TR_GuarantyTypeObverse_ID_)
                If AC_AccountBank_ID_Account_GardeshHesab_Y = -1 And TR_Fix_ChequeType_ID_ = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    GoTo FAILED_TRANSMIT
                End If


                AC_AccountFloat_ID_ = -1
                Dim GN_Person As New GN_Person
                Dim dt_GN_Person As DataTable = GN_Person.Select_By_RowID(GN_Person_ID_)
                If dt_GN_Person.Rows.Count > 0 Then
                    ' As in TR_ChequePayD_0, this stays -1 when there is no person row. It is
                    ' attached only to the GardeshHesab_Y and Pardaxtani_X rows of the type 2
                    ' block.
                    AC_AccountFloat_ID_ = Validating.GetNumericValue(dt_GN_Person.Rows(0)("AC_AccountFloat_ID"), -1)
                End If

                Dim AC_DocD As New AC_DocD(Transaction_, Connection_)


                Dim SortIN_DocH As Int64 = 0
                CountRowAffected = 0

                ' Fixed for this method, with no receipt/payment header involved.
                Dim Fix_AutoDocTransmit As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_ChequePayD_1
                Dim GUID_RefRowID As String = ""
                Dim DescriptionFA As String

                DescriptionFA = ""

                ' Built like the non-RecPayH text in TR_ChequePayD_0, but with a different lead
                ' phrase and no IsTodayCheque word. For example, type 2, serial 77, account "Main"
                ' gives: lead phrase, guaranty word, number word, "77 " and "Main ".
                DescriptionFA = DescriptionFA & "پاس کردن چک "
                If TR_Fix_ChequeType_ID_ = 2 Then DescriptionFA = DescriptionFA & "تضمینی "
                DescriptionFA = DescriptionFA & "شماره " & TR_ChequeBookPage_PageSerial_.ToString() & " "
                DescriptionFA = DescriptionFA & TR_BankAccount_RowName_ & " "


                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT

                        ' Type 2 first writes two balanced pairs. The first puts Tot on
                        ' GardeshHesab_X against GardeshHesab_Y. The second puts Tot on
                        ' Pardaxtani_X against Daryaftani_X. With Tot = 500, the six rows total
                        ' 1500 in each amount position, and Daryaftani_X gets 500 in each
                        ' position, netting to zero.
                        If TR_Fix_ChequeType_ID_ = 2 Then

                            ' BED
                            GUID_RefRowID = Functions.Get_UniqueIdentifier.ToString
                            SortIN_DocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            CountRowAffected += 1
                            If Not AC_DocD.Insert_(AC_DocH_ID_, AC_AccountBank_ID_Account_GardeshHesab_X, -1, -1, -1, _
                                                   Enums.GN_Fix_Systems.Treasury, Tot, 0, SortIN_DocH, Fix_AutoDocTransmit, _
                                                   TR_ChequePayD_ID_, CountRowAffected, DescriptionFA, GUID_RefRowID) Then GoTo FAILED_TRANSMIT

                            ' BES
                            GUID_RefRowID = Functions.Get_UniqueIdentifier.ToString
                            SortIN_DocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            CountRowAffected += 1
                            If Not AC_DocD.Insert_(AC_DocH_ID_, AC_AccountBank_ID_Account_GardeshHesab_Y, AC_AccountFloat_ID_, -1, -1, _
                                                   Enums.GN_Fix_Systems.Treasury, 0, Tot, SortIN_DocH, Fix_AutoDocTransmit, _
                                                   TR_ChequePayD_ID_, CountRowAffected, DescriptionFA, GUID_RefRowID) Then GoTo FAILED_TRANSMIT

                            ' BED
                            GUID_RefRowID = Functions.Get_UniqueIdentifier.ToString
                            SortIN_DocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            CountRowAffected += 1
                            If Not AC_DocD.Insert_(AC_DocH_ID_, AC_AccountBank_ID_Account_PardaxtaniHa_X, AC_AccountFloat_ID_, -1, -1, _
                                                   Enums.GN_Fix_Systems.Treasury, Tot, 0, SortIN_DocH, Fix_AutoDocTransmit, _
                                                   TR_ChequePayD_ID_, CountRowAffected, DescriptionFA, GUID_RefRowID) Then GoTo FAILED_TRANSMIT

                            ' BES
                            GUID_RefRowID = Functions.Get_UniqueIdentifier.ToString
                            SortIN_DocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            CountRowAffected += 1
                            If Not AC_DocD.Insert_(AC_DocH_ID_, AC_AccountBank_ID_Account_DaryaftaniHa_X, -1, -1, -1, _
                                                   Enums.GN_Fix_Systems.Treasury, 0, Tot, SortIN_DocH, Fix_AutoDocTransmit, _
                                                   TR_ChequePayD_ID_, CountRowAffected, DescriptionFA, GUID_RefRowID) Then GoTo FAILED_TRANSMIT

                        End If

                        ' BED
                        GUID_RefRowID = Functions.Get_UniqueIdentifier.ToString
                        ' Every cheque type ends with this pair: Tot on Daryaftani_X against
                        ' Daryaftani_Y. CountRowAffected is 1 and 2 here for types other than 2,
                        ' and 5 and 6 after the type 2 block.
                        SortIN_DocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        CountRowAffected += 1
                        If Not AC_DocD.Insert_(AC_DocH_ID_, AC_AccountBank_ID_Account_DaryaftaniHa_X, -1, -1, -1, _
                                               Enums.GN_Fix_Systems.Treasury, Tot, 0, SortIN_DocH, Fix_AutoDocTransmit, _
                                               TR_ChequePayD_ID_, CountRowAffected, DescriptionFA, GUID_RefRowID) Then GoTo FAILED_TRANSMIT

                        ' BES
                        GUID_RefRowID = Functions.Get_UniqueIdentifier.ToString
                        SortIN_DocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        CountRowAffected += 1
                        If Not AC_DocD.Insert_(AC_DocH_ID_, AC_AccountBank_ID_Account_DaryaftaniHa_Y, -1, -1, -1, _
                                               Enums.GN_Fix_Systems.Treasury, 0, Tot, SortIN_DocH, Fix_AutoDocTransmit, _
                                               TR_ChequePayD_ID_, CountRowAffected, DescriptionFA, GUID_RefRowID) Then GoTo FAILED_TRANSMIT


                    Case AutoDocMode.UPDATE
                    Case AutoDocMode.DELETE
                    Case Else
                        ' Do nothing
                End Select

                ' Reached only when no GoTo fired and nothing threw.
                Succeed = True

            Catch ex As Exception
                ' Same recording as in TR_ChequePayD_0, with this routine's name, so callers can
                ' tell which function failed.
                Err_.ErrDesc = Err.Description() : Err_.ErrNumber = Err.Number() : Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequePayD_1"
            End Try

' Shared exit for success, early GoTo and caught exception. Rows inserted before a failing insert
' are not removed here.
FAILED_TRANSMIT:
            Return Succeed
        End Function
    End Class
End Namespace
