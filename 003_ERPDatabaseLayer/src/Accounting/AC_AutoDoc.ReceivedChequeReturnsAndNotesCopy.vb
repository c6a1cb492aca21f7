' Builds the two accounting document lines for three treasury events: returning a received cheque,
' a received cheque lapsing, and receiving a promissory note. The code lives in the partial
' AC_AutoDoc class, which supplies the shared Transaction_, Connection_ and Err_ members. Each
' method reads its source rows through the treasury and person data classes. It then resolves
' ledger accounts with AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID, passing a numeric
' category and an entity ID. In INSERT mode it writes two AC_DocD rows into an existing document
' header, carrying the same amount in opposite amount positions. Any failure ends in a False
' result, with the reason left in Err_ when this code sets one.
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports System.Data

Namespace Accounting
    Partial Public Class AC_AutoDoc

        ''' <summary>
        ''' Adds the return lines for one received-cheque operation to document header AC_DocH_ID_.
        ''' When TR_RecPayH_Mode is True, the lines are tagged with the receipt/payment header
        ''' TR_RecPayH_ID_ and a document type taken from that header. Otherwise they are tagged
        ''' with the cheque operation row itself. The method returns True only when it reaches the
        ''' end of the Try without an Exit Try or an exception.
        ''' </summary>
        Public Function TR_ChequeRecD_8(ByVal TR_ChequeRecD_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, TR_RecPayH_ID_ As Int64) As Boolean

            ' Starts False so that every Exit Try and the Catch path report failure without any
            ' further assignment.
            Dim rtrn As Boolean = False

            Try

                '--------------------------------------------------------------------------------
                'ایجاد سند عودت
                '--------------------------------------------------------------------------------
                Dim TR_ChequeRecH_RemoveAmount_Price As Decimal = Nothing
                ' These locals start at -1 or an empty string, so a missing column or row further
                ' down leaves a recognizable "not found" value rather than zero.
                Dim GN_Person_ID As Int64 = -1
                Dim TR_Coffer_ID As Int64 = -1
                Dim BankName As String = ""
                Dim ShobeName As String = ""
                Dim BankAccountNo As String = ""
                Dim Serial As String = ""
                Dim rowNo As Integer = -1
                Dim TR_GuarantyType_ID As Int64 = -1
                Dim TR_GuarantyTypeObverse_ID As Int64 = -1

                Dim TR_ChequeRecH_ID As Int64 = -1
                Dim TR_ChequeRecD As New TR_ChequeRecD
                ' The operation row supplies the header link and the cheque type. The cheque type
                ' is held in rowNo: 1 selects the person/coffer accounts and 2 selects the
                ' guarantee accounts further down.
                Dim dt_TR_ChequeRecD As DataTable = TR_ChequeRecD.Select_By_RowID(TR_ChequeRecD_ID_)
                If dt_TR_ChequeRecD.Rows.Count > 0 Then
                    ' GetNumericValue falls back to the -1 passed here when the column has no
                    ' usable value. A missing header link therefore becomes -1, and the header
                    ' lookup below then fails with its own message.
                    TR_ChequeRecH_ID = CType(GetNumericValue(dt_TR_ChequeRecD.Rows(0).Item("TR_ChequeRecH_ID"), -1), Int64)
                    rowNo = CType(GetNumericValue(dt_TR_ChequeRecD.Rows(0).Item("TR_Fix_ChequeType_ID"), -1), Int32)
                    TR_GuarantyType_ID = CType(GetNumericValue(dt_TR_ChequeRecD.Rows(0).Item("TR_GuarantyType_ID"), -1), Int64)
                    TR_GuarantyTypeObverse_ID = CType(GetNumericValue(dt_TR_ChequeRecD.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1), Int64)
                Else
                    ' Sets a description but no error number. The caller reads Err_ after
                    ' receiving False.
                    Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Try
                End If


                Dim TR_ChequeRecH As New TR_ChequeRecH
                ' The cheque header holds the person, the coffer, the amount in Tot, and the bank
                ' details used to build the line description.
                Dim dt_TR_ChequeRecH As DataTable = TR_ChequeRecH.Select_By_RowID(TR_ChequeRecH_ID)
                If dt_TR_ChequeRecH.Rows.Count > 0 Then

                    GN_Person_ID = CType(GetNumericValue(dt_TR_ChequeRecH.Rows(0).Item("GN_Person_ID"), -1), Int64)
                    TR_Coffer_ID = CType(GetNumericValue(dt_TR_ChequeRecH.Rows(0).Item("TR_Coffer_ID"), -1), Int64)
                    ' Tot falls back to -1. The value is written to both lines unchanged, with no
                    ' check for a non-positive amount.
                    TR_ChequeRecH_RemoveAmount_Price = GetNumericValue(dt_TR_ChequeRecH.Rows(0).Item("Tot"), -1)
                    BankName = GetStringValue(dt_TR_ChequeRecH.Rows(0).Item("BankName"), "")
                    ShobeName = GetStringValue(dt_TR_ChequeRecH.Rows(0).Item("ShobeName"), "")
                    BankAccountNo = GetStringValue(dt_TR_ChequeRecH.Rows(0).Item("BankAccountNo"), "")
                    Serial = GetStringValue(dt_TR_ChequeRecH.Rows(0).Item("Serial"), "")
                Else
                    Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Try
                End If


                ' Category 6 maps a coffer to its ledger account. All four accounts are looked up
                ' for every cheque, but each lookup is an error only for the cheque type that uses
                ' it.
                Dim AC_AccountTree_FORcoffer_ID As Int64
                Dim A_C_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts
                AC_AccountTree_FORcoffer_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID)
                ' The coffer account is required only when rowNo is 1. For example, a guarantee
                ' cheque (rowNo 2) with no coffer mapping passes this check, and the -1 result is
                ' simply never used.
                If AC_AccountTree_FORcoffer_ID = -1 And rowNo = 1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_ForGN_Person_ID As Int64
                ' Category 4 maps the person to an account. It pairs with the coffer account as
                ' the two sides when rowNo is 1.
                AC_AccountTree_ForGN_Person_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_ID)
                If AC_AccountTree_ForGN_Person_ID = -1 And rowNo = 1 Then
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_forTR_GuarantyType_ID As Int64
                ' Categories 8 and 9 map the guarantee type and its counter-side type. Both are
                ' required only when rowNo is 2.
                AC_AccountTree_forTR_GuarantyType_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                If AC_AccountTree_forTR_GuarantyType_ID = -1 And rowNo = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_forTR_GuarantyTypeObverse_ID As Int64
                AC_AccountTree_forTR_GuarantyTypeObverse_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                If AC_AccountTree_forTR_GuarantyTypeObverse_ID = -1 And rowNo = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Try
                End If

                ' The person's float account is attached only to the first line below. It stays -1
                ' when the person row is not found.
                Dim AC_AccountFloat_ID As Int64 = -1

                Dim TempGN_Person As New GN_Person
                Dim dtTempPerson As DataTable = TempGN_Person.Select_By_RowID(GN_Person_ID)
                If dtTempPerson.Rows.Count > 0 Then
                    AC_AccountFloat_ID = CType(GetNumericValue(dtTempPerson.Rows(0).Item("AC_AccountFloat_ID"), -1), Int64)
                End If

                Dim AC_DocD_DocType_ As Enums.AC_Fix_AutoDoc
                Dim RecpayHDocNO As Int64 = -1
                Dim RecPayHType As Int32 = -1
                Dim TR_Fix_RecPayHType_ID As Int32 = -1
                Dim RecPayDescription As String = ""
                ' In receipt/payment mode, the header's TR_Fix_RecPayType_ID decides the line
                ' type: Recpay gives AC_ChequeH_1 and Pay gives AP_ChequeH_1. Any other value
                ' leaves AC_DocD_DocType_ at the enum's default value.
                If TR_RecPayH_Mode = True Then
                    Dim rp As New TR_RecPayH
                    Dim dt_rp As DataTable = rp.Select_By_RowID(TR_RecPayH_ID_)
                    ' If the receipt/payment header is missing, RecPayHType stays -1, so neither
                    ' Case below matches.
                    If dt_rp.Rows.Count > 0 Then
                        RecpayHDocNO = CType(GetNumericValue(dt_rp.Rows(0).Item("DocNo"), -1), Int64)
                        RecPayHType = CType(GetNumericValue(dt_rp.Rows(0).Item("TR_Fix_RecPayType_ID"), -1), Int32)
                        TR_Fix_RecPayHType_ID = CType(GetNumericValue(dt_rp.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1), Int32)
                    End If

                    Select Case RecPayHType
                        Case CInt(Enums.TR_Fix_RecPayType.Recpay)
                            RecPayDescription = "رسید دریافت شماره " & RecpayHDocNO.ToString & " "
                            AC_DocD_DocType_ = Enums.AC_Fix_AutoDoc.AC_ChequeH_1

                        Case CInt(Enums.TR_Fix_RecPayType.Pay)
                            RecPayDescription = "اعلامیه پرداخت شماره " & RecpayHDocNO.ToString & " "
                            AC_DocD_DocType_ = Enums.AC_Fix_AutoDoc.AP_ChequeH_1

                    End Select
                Else
                End If

                ' The line writer is built on the class's current transaction and connection, so
                ' both inserts join whatever transaction the caller opened.
                Dim AC_DocD As New AC_DocD(Transaction_, Connection_)
                Dim SortInDocH_ As Int64 = 0
                Dim SortInDocD_ As Int32 = 0

                ' The non-receipt/payment branch fixes the type to AC_ChequeD_8. In the other
                ' branch the type chosen above is kept.
                If TR_RecPayH_Mode = True Then
                Else
                    AC_DocD_DocType_ = Enums.AC_Fix_AutoDoc.AC_ChequeD_8
                End If

                Dim AC_DocD_DocSourceRow_ As String = ""
                Dim AC_DocD_Description_ As String
                AC_DocD_Description_ = ""
                AC_DocD_Description_ += "عودت دادن چک "
                ' The description is the fixed return text, plus the guarantee word when rowNo is
                ' 2, followed by serial, bank, branch and account number. Each part ends with a
                ' space, so empty fields still leave their separators.
                If rowNo = 2 Then
                    AC_DocD_Description_ += "تضمینی "
                End If
                AC_DocD_Description_ += "شماره "
                AC_DocD_Description_ += Serial.ToString & " "
                AC_DocD_Description_ += BankName & " "
                AC_DocD_Description_ += ShobeName & " "
                AC_DocD_Description_ += BankAccountNo & " "

                ' The source ID stored on both lines follows the mode. It is the receipt/payment
                ' header in that mode, and the cheque operation row otherwise.
                Dim id_ As Int64 = -1
                If TR_RecPayH_Mode = True Then
                    id_ = TR_RecPayH_ID_
                Else
                    id_ = TR_ChequeRecD_ID_
                End If

                ' Any cheque type other than 1 or 2 leaves both accounts at -1, and the lines are
                ' still inserted with those values.
                Dim AC_AccountTree_ID1 As Int64 = -1
                Dim AC_AccountTree_ID2 As Int64 = -1
                Select Case rowNo
                    Case 1
                        AC_AccountTree_ID1 = AC_AccountTree_ForGN_Person_ID
                        AC_AccountTree_ID2 = AC_AccountTree_FORcoffer_ID
                    Case 2
                        AC_AccountTree_ID1 = AC_AccountTree_forTR_GuarantyTypeObverse_ID
                        AC_AccountTree_ID2 = AC_AccountTree_forTR_GuarantyType_ID
                End Select


                ' Only INSERT writes anything. UPDATE and any other mode fall through to a True
                ' result without touching the document.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT

                        ' Each line gets its own new unique identifier as its source-row key.
                        AC_DocD_DocSourceRow_ = General.Functions.Get_UniqueIdentifier.ToString
                        ' The next header-level sort position is fetched before each insert. The
                        ' second fetch therefore sees the first line and gives the position after
                        ' it.
                        SortInDocH_ = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        ' SortInDocD_ counts lines written by this call, giving 1 for the first
                        ' line and 2 for the second.
                        SortInDocD_ += 1
                        ' First line: account ID1 with the person's float account, and the amount
                        ' in the first amount position with zero in the second. If Insert_ returns
                        ' False, the method exits with False and sets no Err_ text here.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID1,
                                       AC_AccountFloat_ID, -1, -1, Enums.GN_Fix_Systems.A_C, TR_ChequeRecH_RemoveAmount_Price, 0, SortInDocH_,
                                       AC_DocD_DocType_, id_, SortInDocD_, AC_DocD_Description_, AC_DocD_DocSourceRow_) = False Then
                            Exit Try
                        End If

                        ' Second line: account ID2 with no float account, and the amount moved to
                        ' the second amount position, so the two lines carry the same value on
                        ' opposite sides.
                        AC_DocD_DocSourceRow_ = General.Functions.Get_UniqueIdentifier.ToString
                        SortInDocH_ = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD_ += 1
                        ' If this insert fails after the first succeeded, the first line is not
                        ' removed here. Any undo depends on the caller's transaction.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID2,
                                        -1, -1, -1, Enums.GN_Fix_Systems.A_C, 0, TR_ChequeRecH_RemoveAmount_Price, SortInDocH_,
                                        AC_DocD_DocType_, id_, SortInDocD_, AC_DocD_Description_, AC_DocD_DocSourceRow_) = False Then
                            Exit Try
                        End If

                    ' UPDATE has no branch body, so no existing lines are changed.
                    Case AutoDocMode.UPDATE
                End Select
                ' Reached after INSERT with both lines written, and after any mode that writes
                ' nothing.
                rtrn = True

            Catch ex As Exception
                ' Copies the message and number from VB's Err object, and records this routine's
                ' full name for the caller's error report.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_8"

            End Try
Finally_:


            ' Both success and every failure path return through here.
            Return rtrn

        End Function

        ''' <summary>
        ''' Adds the lapse lines for one received-cheque operation to header AC_DocH_ID_. It follows
        ''' the same lookups and account pairing as the return method, but has no receipt/payment
        ''' mode. The lines are always typed AC_ChequeD_9 and sourced from the cheque operation row.
        ''' </summary>
        Public Function TR_ChequeRecD_9(ByVal TR_ChequeRecD_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AutoDocMode) As Boolean

            Dim rtrn As Boolean = False

            Try

                '--------------------------------------------------------------------------------
                'ایجاد سند سوخت شدن چک
                '--------------------------------------------------------------------------------
                Dim TR_ChequeRecH_RemoveAmount_Price As Decimal = Nothing
                Dim GN_Person_ID As Int64 = -1
                Dim TR_Coffer_ID As Int64 = -1
                Dim BankName As String = ""
                Dim ShobeName As String = ""
                Dim BankAccountNo As String = ""
                Dim Serial As String = ""
                Dim rowNo As Integer = -1
                Dim TR_GuarantyType_ID As Int64 = -1
                Dim TR_GuarantyTypeObverse_ID As Int64 = -1

                Dim TR_ChequeRecH_ID As Int64 = -1
                Dim TR_ChequeRecD As New TR_ChequeRecD
                ' The operation row gives the header link, the cheque type and the guarantee
                ' types. If it is missing, the method fails before any account lookup.
                Dim dt_TR_ChequeRecD As DataTable = TR_ChequeRecD.Select_By_RowID(TR_ChequeRecD_ID_)
                If dt_TR_ChequeRecD.Rows.Count > 0 Then
                    TR_ChequeRecH_ID = CType(GetNumericValue(dt_TR_ChequeRecD.Rows(0).Item("TR_ChequeRecH_ID"), -1), Int64)
                    rowNo = CType(GetNumericValue(dt_TR_ChequeRecD.Rows(0).Item("TR_Fix_ChequeType_ID"), -1), Int32)
                    TR_GuarantyType_ID = CType(GetNumericValue(dt_TR_ChequeRecD.Rows(0).Item("TR_GuarantyType_ID"), -1), Int64)
                    TR_GuarantyTypeObverse_ID = CType(GetNumericValue(dt_TR_ChequeRecD.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1), Int64)
                Else
                    Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Try
                End If

                Dim TR_ChequeRecH As New TR_ChequeRecH
                Dim dt_TR_ChequeRecH As DataTable = TR_ChequeRecH.Select_By_RowID(TR_ChequeRecH_ID)
                If dt_TR_ChequeRecH.Rows.Count > 0 Then

                    GN_Person_ID = CType(GetNumericValue(dt_TR_ChequeRecH.Rows(0).Item("GN_Person_ID"), -1), Int64)
                    TR_Coffer_ID = CType(GetNumericValue(dt_TR_ChequeRecH.Rows(0).Item("TR_Coffer_ID"), -1), Int64)
                    ' Tot falls back to -1 when empty, and is used as the amount of both lines.
                    TR_ChequeRecH_RemoveAmount_Price = GetNumericValue(dt_TR_ChequeRecH.Rows(0).Item("Tot"), -1)
                    BankName = GetStringValue(dt_TR_ChequeRecH.Rows(0).Item("BankName"), "")
                    ShobeName = GetStringValue(dt_TR_ChequeRecH.Rows(0).Item("ShobeName"), "")
                    BankAccountNo = GetStringValue(dt_TR_ChequeRecH.Rows(0).Item("BankAccountNo"), "")
                    Serial = GetStringValue(dt_TR_ChequeRecH.Rows(0).Item("Serial"), "")
                Else
                    Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Try
                End If


                ' The account checks are tied to the cheque type, as in the return method. The
                ' coffer and person accounts are required when rowNo is 1, and the guarantee pair
                ' when rowNo is 2.
                Dim AC_AccountTree_FORcoffer_ID As Int64
                Dim A_C_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts
                AC_AccountTree_FORcoffer_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID)
                If AC_AccountTree_FORcoffer_ID = -1 And rowNo = 1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_ForGN_Person_ID As Int64
                AC_AccountTree_ForGN_Person_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_ID)
                If AC_AccountTree_ForGN_Person_ID = -1 And rowNo = 1 Then
                    Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_forTR_GuarantyType_ID As Int64
                AC_AccountTree_forTR_GuarantyType_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                If AC_AccountTree_forTR_GuarantyType_ID = -1 And rowNo = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_forTR_GuarantyTypeObverse_ID As Int64
                AC_AccountTree_forTR_GuarantyTypeObverse_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                If AC_AccountTree_forTR_GuarantyTypeObverse_ID = -1 And rowNo = 2 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Try
                End If

                ' The person's float account goes only on the first line. It is -1 when the person
                ' row is missing.
                Dim AC_AccountFloat_ID As Int64 = -1

                Dim TempGN_Person As New GN_Person
                Dim dtTempPerson As DataTable = TempGN_Person.Select_By_RowID(GN_Person_ID)
                If dtTempPerson.Rows.Count > 0 Then
                    AC_AccountFloat_ID = CType(GetNumericValue(dtTempPerson.Rows(0).Item("AC_AccountFloat_ID"), -1), Int64)
                End If


                Dim AC_DocD As New AC_DocD(Transaction_, Connection_)
                Dim SortInDocH_ As Int64 = 0
                Dim SortInDocD_ As Int32 = 0
                Dim AC_DocD_DocType_ As Enums.AC_Fix_AutoDoc

                ' The type is fixed here because no receipt/payment header is involved.
                AC_DocD_DocType_ = Enums.AC_Fix_AutoDoc.AC_ChequeD_9

                Dim AC_DocD_DocSourceRow_ As String = ""
                Dim AC_DocD_Description_ As String
                AC_DocD_Description_ = ""
                ' The fixed lapse text comes first, then the guarantee word when rowNo is 2, then
                ' serial and bank details, each followed by a space.
                AC_DocD_Description_ += "سوخت شدن چک "
                If rowNo = 2 Then
                    AC_DocD_Description_ += "تضمینی "
                End If
                AC_DocD_Description_ += "شماره "
                AC_DocD_Description_ += Serial.ToString & " "
                AC_DocD_Description_ += BankName & " "
                AC_DocD_Description_ += ShobeName & " "
                AC_DocD_Description_ += BankAccountNo & " "

                Dim AC_AccountTree_ID1 As Int64 = -1
                Dim AC_AccountTree_ID2 As Int64 = -1
                ' Type 1 pairs the person account with the coffer account, and type 2 pairs the
                ' counter-side guarantee account with the guarantee type account. Other values
                ' leave both accounts at -1.
                Select Case rowNo
                    Case 1
                        AC_AccountTree_ID1 = AC_AccountTree_ForGN_Person_ID
                        AC_AccountTree_ID2 = AC_AccountTree_FORcoffer_ID
                    Case 2
                        AC_AccountTree_ID1 = AC_AccountTree_forTR_GuarantyTypeObverse_ID
                        AC_AccountTree_ID2 = AC_AccountTree_forTR_GuarantyType_ID
                End Select


                ' Only INSERT writes lines. Other modes return True with no change.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT

                        AC_DocD_DocSourceRow_ = General.Functions.Get_UniqueIdentifier.ToString
                        SortInDocH_ = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD_ += 1
                        ' First line: account ID1 and the float account, with the amount in the
                        ' first position. The cheque operation ID is its source.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID1,
                                       AC_AccountFloat_ID, -1, -1, Enums.GN_Fix_Systems.A_C, TR_ChequeRecH_RemoveAmount_Price, 0, SortInDocH_,
                                       AC_DocD_DocType_, TR_ChequeRecD_ID_, SortInDocD_, AC_DocD_Description_, AC_DocD_DocSourceRow_) = False Then
                            Exit Try
                        End If

                        AC_DocD_DocSourceRow_ = General.Functions.Get_UniqueIdentifier.ToString
                        SortInDocH_ = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD_ += 1
                        ' Second line: account ID2 without a float account, with the amount in the
                        ' second position. It gets a new identifier and the next sort positions.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID2,
                                        -1, -1, -1, Enums.GN_Fix_Systems.A_C, 0, TR_ChequeRecH_RemoveAmount_Price, SortInDocH_,
                                        AC_DocD_DocType_, TR_ChequeRecD_ID_, SortInDocD_, AC_DocD_Description_, AC_DocD_DocSourceRow_) = False Then
                            Exit Try
                        End If

                    ' UPDATE performs no work.
                    Case AutoDocMode.UPDATE
                End Select
                ' Success covers both an INSERT with two lines written and a mode that wrote
                ' nothing.
                rtrn = True

            Catch ex As Exception
                ' Exception details come from VB's Err object and are tagged with this routine's
                ' name.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_9"

            End Try
Finally_:


            Return rtrn

        End Function

        ''' <summary>
        ''' Adds the receipt lines for one promissory note to header AC_DocH_ID_. The note always
        ''' uses the guarantee accounts, so there is no cheque-type branch. The receipt/payment mode
        ''' chooses the document type and source ID in the same way as the cheque return method.
        ''' </summary>
        Public Function TR_SafteH_1(ByVal TR_SafteH_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, TR_RecPayH_ID_ As Int64) As Boolean

            Dim rtrn As Boolean = False

            Try

                '--------------------------------------------------------------------------------
                'ایجاد سند دریافت سفته
                '--------------------------------------------------------------------------------

                Dim TR_SafteH_Tot As Decimal = Nothing

                Dim TR_GuarantyType_ID As Int64 = -1
                Dim TR_GuarantyTypeObverse_ID As Int64 = -1

                Dim TR_ChequeRecTotSerial1 As String = ""
                Dim TR_ChequeRecTotSerial2 As String = ""

                Dim GN_Person_ID As Int64 = -1

                Dim TR_Saft As New TR_SafteH
                ' The note header carries the guarantee types, two serial fields, the amount in
                ' Tot and the person. A missing row ends the method with False.
                Dim dt As DataTable = TR_Saft.Select_By_RowID(TR_SafteH_ID_)
                If dt.Rows.Count > 0 Then

                    TR_GuarantyType_ID = CType(GetNumericValue(dt.Rows(0).Item("TR_GuarantyType_ID"), -1), Int64)
                    TR_GuarantyTypeObverse_ID = CType(GetNumericValue(dt.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1), Int64)
                    ' Serial and Seri are both placed in the description, in that order.
                    TR_ChequeRecTotSerial1 = GetStringValue(dt.Rows(0).Item("Serial"), "")
                    TR_ChequeRecTotSerial2 = GetStringValue(dt.Rows(0).Item("Seri"), "")
                    ' Tot falls back to -1 when empty, and becomes the amount on both lines.
                    TR_SafteH_Tot = GetNumericValue(dt.Rows(0).Item("Tot"), -1)
                    GN_Person_ID = CType(GetNumericValue(dt.Rows(0).Item("GN_Person_ID"), -1), Int64)

                Else
                    Err_.ErrDesc = "سفته دریافتی یافت نشد"
                    Exit Try
                End If

                Dim A_C_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts

                Dim AC_AccountTree_ForTR_GuarantyType_ID As Int64
                ' Both guarantee accounts are required unconditionally here, unlike the cheque
                ' methods, where they matter only for type 2.
                AC_AccountTree_ForTR_GuarantyType_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                If AC_AccountTree_ForTR_GuarantyType_ID = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_forTR_GuarantyTypeObverse_ID As Int64
                AC_AccountTree_forTR_GuarantyTypeObverse_ID = A_C_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                If AC_AccountTree_forTR_GuarantyTypeObverse_ID = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Try
                End If

                ' The float account is attached to the second line in this method, the
                ' counter-side guarantee line, rather than to the first line as in the cheque
                ' methods.
                Dim AC_AccountFloat_ID As Int64 = -1

                Dim TempGN_Person As New GN_Person
                Dim dtTempPerson As DataTable = TempGN_Person.Select_By_RowID(GN_Person_ID)
                If dtTempPerson.Rows.Count > 0 Then
                    AC_AccountFloat_ID = CType(GetNumericValue(dtTempPerson.Rows(0).Item("AC_AccountFloat_ID"), -1), Int64)
                End If

                Dim AC_DocD_DocType_ As Enums.AC_Fix_AutoDoc
                Dim RecpayHDocNO As Int64 = -1
                Dim RecPayHType As Int32 = -1
                Dim TR_Fix_RecPayHType_ID As Int32 = -1
                Dim RecPayDescription As String = ""
                ' The type comes from the receipt/payment header when in that mode: Recpay gives
                ' AC_ChequeH_1 and Pay gives AP_ChequeH_1. An unmatched or missing header leaves
                ' the type at its default value.
                If TR_RecPayH_Mode = True Then
                    Dim rp As New TR_RecPayH
                    Dim dt_rp As DataTable = rp.Select_By_RowID(TR_RecPayH_ID_)
                    If dt_rp.Rows.Count > 0 Then
                        RecpayHDocNO = CType(GetNumericValue(dt_rp.Rows(0).Item("DocNo"), -1), Int64)
                        RecPayHType = CType(GetNumericValue(dt_rp.Rows(0).Item("TR_Fix_RecPayType_ID"), -1), Int32)
                        TR_Fix_RecPayHType_ID = CType(GetNumericValue(dt_rp.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1), Int32)
                    End If

                    Select Case RecPayHType
                        Case CInt(Enums.TR_Fix_RecPayType.Recpay)
                            RecPayDescription = "رسید دریافت شماره " & RecpayHDocNO.ToString & " "
                            AC_DocD_DocType_ = Enums.AC_Fix_AutoDoc.AC_ChequeH_1

                        Case CInt(Enums.TR_Fix_RecPayType.Pay)
                            RecPayDescription = "اعلامیه پرداخت شماره " & RecpayHDocNO.ToString & " "
                            AC_DocD_DocType_ = Enums.AC_Fix_AutoDoc.AP_ChequeH_1

                    End Select
                Else

                End If


                Dim AC_DocD As New AC_DocD(Transaction_, Connection_)
                Dim SortInDocH_ As Int64 = 0
                Dim SortInDocD_ As Int32 = 0

                ' Outside receipt/payment mode the note lines are typed AC_SafteH_1.
                If TR_RecPayH_Mode = True Then
                Else
                    AC_DocD_DocType_ = Enums.AC_Fix_AutoDoc.AC_SafteH_1
                End If

                Dim AC_DocD_DocSourceRow_ As String = ""
                Dim AC_DocD_Description_ As String
                AC_DocD_Description_ = ""
                ' The description is the fixed note-receipt text followed by both serial fields,
                ' each ending in a space.
                AC_DocD_Description_ += "دریافت سفته به سریال "
                AC_DocD_Description_ += TR_ChequeRecTotSerial1.ToString & " "
                AC_DocD_Description_ += TR_ChequeRecTotSerial2 & " "

                ' The lines reference the receipt/payment header in that mode, and the note header
                ' otherwise.
                Dim DocSource_ As Int64 = -1
                If TR_RecPayH_Mode = True Then
                    DocSource_ = TR_RecPayH_ID_
                Else
                    DocSource_ = TR_SafteH_ID_
                End If

                ' Only INSERT writes lines. UPDATE and other modes return True without changes.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT

                        AC_DocD_DocSourceRow_ = General.Functions.Get_UniqueIdentifier.ToString
                        SortInDocH_ = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD_ += 1
                        ' First line: the guarantee type account with no float account, and the
                        ' amount in the first position.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ForTR_GuarantyType_ID,
                                       -1, -1, -1, Enums.GN_Fix_Systems.A_C, TR_SafteH_Tot, 0, SortInDocH_,
                                       AC_DocD_DocType_, DocSource_, SortInDocD_, AC_DocD_Description_, AC_DocD_DocSourceRow_) = False Then
                            Exit Try
                        End If

                        AC_DocD_DocSourceRow_ = General.Functions.Get_UniqueIdentifier.ToString
                        SortInDocH_ = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocD_ += 1
                        ' Second line: the counter-side guarantee account with the person's float
                        ' account, and the amount in the second position. It gets a new source-row
                        ' identifier and the next sort positions.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_forTR_GuarantyTypeObverse_ID,
                                        AC_AccountFloat_ID, -1, -1, Enums.GN_Fix_Systems.A_C, 0, TR_SafteH_Tot, SortInDocH_,
                                        AC_DocD_DocType_, DocSource_, SortInDocD_, AC_DocD_Description_, AC_DocD_DocSourceRow_) = False Then
                            Exit Try
                        End If


                    ' UPDATE changes nothing.
                    Case AutoDocMode.UPDATE
                End Select
                ' Reached only when no Exit Try or exception happened.
                rtrn = True

            Catch ex As Exception
                ' Records the exception message, number and this routine's name in Err_ for the
                ' caller.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_SafteH_1"

            End Try
Finally_:


            Return rtrn

        End Function

    End Class

End Namespace
