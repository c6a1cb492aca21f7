' Builds accounting document rows for Safte records in the treasury module. TR_SafteH_2 posts a
' Safte header directly. TR_SafteD_1 and TR_SafteD_2 start from a Safte detail row and post the
' header it points to. Each method reads the header's guaranty type, obverse type, serial, seri,
' amount and person. It maps the two types to account tree ids and the person to a float account,
' then picks an auto-document kind and master id depending on whether a receipt/payment header
' drives the posting. In INSERT mode it writes two offsetting AC_DocD rows through the class's
' Transaction_ and Connection_, and it reports failures through Err_ with a False result.
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Accounting
    Partial Public Class AC_AutoDoc

#Region "سفته"
        ''' <summary>
        ''' Posts the Safte header TR_SafteH_ID_ into document header AC_DocH_ID_. It returns True
        ''' when both rows are written, and also when AutoDocMode_ is not INSERT and nothing is
        ''' written. It returns False with Err_ filled when a lookup fails, when an insert reports
        ''' False, or when an exception is thrown.
        ''' </summary>
        Public Function TR_SafteH_2(ByVal TR_SafteH_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            ' Stays False unless the Try block reaches its final assignment, so every Exit Try
            ' path returns False.
            Dim Res_ As Boolean = False

            Try

                Dim Tot As Decimal = 0
                Dim GuarantyType_ID As Long = -1
                Dim GuarantyTypeObverse_ID As Long = -1
                Dim Serial As String = ""
                Dim Seri As String = ""
                Dim Person_ID As Long = -1
                Dim TR_SafteH As TR_SafteH = New TR_SafteH
                ' Only the first returned row is read, and an empty table is treated as a missing
                ' header, which stops the method before any lookup or insert.
                Dim _SafteH_DT As DataTable = TR_SafteH.Select_By_RowID(TR_SafteH_ID_)
                If _SafteH_DT.Rows.Count > 0 Then
                    GuarantyType_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("TR_GuarantyType_ID"), -1)
                    GuarantyTypeObverse_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)
                    Serial = Validating.GetStringValue(_SafteH_DT.Rows(0)("Serial"), "")
                    Seri = Validating.GetStringValue(_SafteH_DT.Rows(0)("Seri"), "")
                    ' A null Tot becomes -1, and that -1 would then be posted as the amount on
                    ' both rows.
                    Tot = Validating.GetNumericValue(_SafteH_DT.Rows(0)("Tot"), -1)
                    ' A null person gives -1, so the person lookup below finds nothing and the
                    ' float account stays -1 without an error.
                    Person_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("GN_Person_ID"), -1)
                Else
                    Err_.ErrDesc = "سفته پرداختی یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts
                Dim AC_AccountTree_GuarantyType_ID As Long
                ' The first argument selects the mapping, 8 here for the guaranty type and 9 below
                ' for the obverse type. A result of -1 means no account tree id is mapped, and the
                ' method stops before writing anything.
                AC_AccountTree_GuarantyType_ID = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, GuarantyType_ID)
                If AC_AccountTree_GuarantyType_ID = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Try
                End If
                Dim _AC_AccountTree_GuarantyTypeObverse_ID As Long
                _AC_AccountTree_GuarantyTypeObverse_ID = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, GuarantyTypeObverse_ID)
                If _AC_AccountTree_GuarantyTypeObverse_ID = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountFloat_ID As Long = -1
                Dim Person As New GN_Person

                ' A missing person is tolerated, and the party row is then inserted with float
                ' account -1.
                Dim Dt As DataTable = Person.Select_By_RowID(Person_ID)
                If Dt.Rows.Count > 0 Then
                    AC_AccountFloat_ID = Validating.GetNumericValue(Dt.Rows(0)("AC_AccountFloat_ID"), -1)
                End If
                '*************************
                Dim AC_Fix_AutoDoc As New Enums.AC_Fix_AutoDoc
                ' These are filled only in receipt/payment mode. If the RecPayH row is absent they
                ' keep -1, neither Case below matches, and the auto-doc kind keeps the enum's
                ' default value.
                Dim RecPayH_DocNo As Long = -1
                Dim RecPayH_Fix_SysRecPayType_ID As Integer = -1
                Dim RecPayH_Fix_SysRecPayHType_ID As Integer = -1
                Dim MasterHistoryStr As String = ""

                If TR_RecPayH_Mode = True Then
                    Dim _TR_RecPayH As New TR_RecPayH
                    Dim _TR_RecPayH_DT As DataTable = _TR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)
                    If _TR_RecPayH_DT.Rows.Count > 0 Then
                        RecPayH_DocNo = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("DocNo"), -1)
                        RecPayH_Fix_SysRecPayType_ID = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                        RecPayH_Fix_SysRecPayHType_ID = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                    End If
                    ' The header's TR_Fix_RecPayType_ID chooses the auto-doc kind: 1 gives
                    ' TR_RecPayH_1__SafteD_1, 2 gives TR_RecPayH_2__SafteD_1, and any other value
                    ' leaves the kind unchanged.
                    Select Case RecPayH_Fix_SysRecPayType_ID
                        Case 1
                            MasterHistoryStr = "رسید دریافت شماره " & RecPayH_DocNo.ToString & " "
                            AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_RecPayH_1__SafteD_1
                        Case 2
                            MasterHistoryStr = "اعلامیه پرداخت شماره " & RecPayH_DocNo.ToString & " "
                            AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_RecPayH_2__SafteD_1
                    End Select
                End If
                '*************************
                Dim AC_DocD As New AC_DocD(Transaction_, Connection_)
                Dim DocD_SortInDocH As Long = 0
                Dim DocD_Row As Integer = 0

                ' Outside receipt/payment mode the kind is fixed to TR_SafteH_2__Dasti_1,
                ' replacing the enum default.
                If TR_RecPayH_Mode = True Then

                Else
                    AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_SafteH_2__Dasti_1
                End If
                Dim UnqID As String = ""
                Dim HistoryStr As String = ""

                '-----------------------------------------------
                HistoryStr = ""
                '-----------------------------------------------
                '   پرداخت سفته به  سریال ... 
                HistoryStr = HistoryStr & "پرداخت سفته به سریال "
                ' The narration is the fixed prefix, then serial and seri, each followed by a
                ' space; for serial 1003 and seri A it ends in "1003 A ".
                HistoryStr = HistoryStr & Serial.ToString & " "
                HistoryStr = HistoryStr & Seri & " "

                ' MasterId ties the rows back to their source: the receipt/payment header when one
                ' drives the posting, otherwise the Safte header itself.
                Dim MasterId As Long = -1
                If TR_RecPayH_Mode = True Then
                    MasterId = TR_RecPayH_ID_
                Else
                    MasterId = TR_SafteH_ID_
                End If

                '-----------------------------------------------
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        '-----------------------------------------------
                        '   بستانکار اشخاص
                        '-----------------------------------------------
                        UnqID = Get_UniqueIdentifier().ToString
                        ' Each row gets its own sort position from Get_New_SortInDocH and its own
                        ' unique identifier, so the two rows never share either.
                        DocD_SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        ' DocD_Row counts rows within this call only, giving 1 for the party row
                        ' and 2 for the guaranty row.
                        DocD_Row = DocD_Row + 1
                        ' The party row uses the obverse-type account with the person's float
                        ' account and puts Tot in the first amount column. If Insert_ reports
                        ' False, the method returns False at once.
                        If AC_DocD.Insert_(AC_DocH_ID_, _AC_AccountTree_GuarantyTypeObverse_ID, AC_AccountFloat_ID, -1, -1, Enums.GN_Fix_Systems.Treasury, Tot, 0, DocD_SortInDocH, AC_Fix_AutoDoc, MasterId, DocD_Row, HistoryStr, UnqID) = False Then Exit Try
                        '-----------------------------------------------
                        '   بدهکار اسناد انتظامی - نوع سفته
                        '-----------------------------------------------
                        UnqID = Get_UniqueIdentifier().ToString
                        DocD_SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_Row = DocD_Row + 1
                        ' The guaranty row uses the guaranty-type account with no float account
                        ' and puts Tot in the second amount column, so the pair offsets. For Tot
                        ' 5,000,000, each column totals 5,000,000. If this insert fails, the party
                        ' row already written stays in place and the result is still False.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_GuarantyType_ID, -1, -1, -1, Enums.GN_Fix_Systems.Treasury, 0, Tot, DocD_SortInDocH, AC_Fix_AutoDoc, MasterId, DocD_Row, HistoryStr, UnqID) = False Then Exit Try
                    ' UPDATE writes nothing and still reaches the True result, as does any other
                    ' mode.
                    Case AutoDocMode.UPDATE
                    Case Else
                        Exit Select
                End Select
                Res_ = True
            Catch ex As Exception
                ' Err is the Visual Basic error object, which holds the caught exception's message
                ' and number. ErrRutine records this method as the source.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_SafteH_2"
            End Try
            Return Res_
        End Function

        ''' <summary>
        ''' Posts the Safte header that detail row TR_SafteD_ID_ belongs to, under its own auto-doc
        ''' kind and narration. The detail row supplies only the header id, and amount, types,
        ''' serial and person all come from the header, so every detail row of one header posts the
        ''' same Tot.
        ''' </summary>
        Public Function TR_SafteD_1(ByVal TR_SafteD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            Dim Res_ As Boolean = False

            Try
                Dim Tot As Decimal = 0
                Dim GuarantyType_ID As Long = -1
                Dim GuarantyTypeObverse_ID As Long = -1
                Dim Serial As String = ""
                Dim Seri As String = ""
                Dim Person_ID As Long = -1
                Dim _TR_SafteH_ID_ As Long = -1
                Dim TR_SafteD_ As New TR_SafteD
                Dim TR_SafteD_DT As DataTable = TR_SafteD_.Select_By_RowID(TR_SafteD_ID_)
                If TR_SafteD_DT.Rows.Count > 0 Then
                    ' A null header id gives -1, so the header lookup below finds no row and the
                    ' method stops with the header-missing message.
                    _TR_SafteH_ID_ = Validating.GetNumericValue(TR_SafteD_DT.Rows(0)("TR_SafteH_ID"), -1)
                Else
                    Err_.ErrDesc = "عملیات سفته دریافتی یافت نشد"
                    Exit Try
                End If

                Dim TR_SafteH As New TR_SafteH
                Dim _SafteH_DT As DataTable = TR_SafteH.Select_By_RowID(_TR_SafteH_ID_)
                If _SafteH_DT.Rows.Count > 0 Then
                    GuarantyType_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("TR_GuarantyType_ID"), -1)
                    GuarantyTypeObverse_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)
                    Serial = Validating.GetStringValue(_SafteH_DT.Rows(0)("Serial"), "")
                    Seri = Validating.GetStringValue(_SafteH_DT.Rows(0)("Seri"), "")
                    ' As in TR_SafteH_2, a null Tot becomes -1 and would be posted on both rows.
                    Tot = Validating.GetNumericValue(_SafteH_DT.Rows(0)("Tot"), -1)
                    Person_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("GN_Person_ID"), -1)
                Else
                    Err_.ErrDesc = "سفته دریافتی یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts
                Dim AC_AccountTree_GuarantyType_ID As Long
                ' The same account tree lookups as TR_SafteH_2 apply, with 8 for the guaranty type
                ' and 9 for the obverse type; -1 from either stops the method before any insert.
                AC_AccountTree_GuarantyType_ID = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, GuarantyType_ID)
                If AC_AccountTree_GuarantyType_ID = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Try
                End If
                Dim _AC_AccountTree_GuarantyTypeObverse_ID As Long
                _AC_AccountTree_GuarantyTypeObverse_ID = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, GuarantyTypeObverse_ID)
                If _AC_AccountTree_GuarantyTypeObverse_ID = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountFloat_ID As Long = -1
                Dim Person As New GN_Person
                Dim Dt As DataTable = Person.Select_By_RowID(Person_ID)
                ' If the person row is missing, the party row is written with float account -1 and
                ' no error is raised.
                If Dt.Rows.Count > 0 Then
                    AC_AccountFloat_ID = Validating.GetNumericValue(Dt.Rows(0)("AC_AccountFloat_ID"), -1)
                End If
                '*************************
                Dim AC_Fix_AutoDoc As New Enums.AC_Fix_AutoDoc
                Dim RecPayH_DocNo As Long = -1
                Dim RecPayH_Fix_SysRecPayType_ID As Integer = -1
                Dim RecPayH_Fix_SysRecPayHType_ID As Integer = -1
                Dim MasterHistoryStr As String = ""

                If TR_RecPayH_Mode = True Then
                    Dim _TR_RecPayH As New TR_RecPayH
                    Dim _TR_RecPayH_DT As DataTable = _TR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)
                    If _TR_RecPayH_DT.Rows.Count > 0 Then
                        RecPayH_DocNo = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("DocNo"), -1)
                        RecPayH_Fix_SysRecPayType_ID = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                        RecPayH_Fix_SysRecPayHType_ID = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                    End If
                    ' Only receipt/payment types 1 and 2 set a kind; any other type, or a missing
                    ' RecPayH row, leaves the enum default.
                    Select Case RecPayH_Fix_SysRecPayType_ID
                        Case 1
                            MasterHistoryStr = "رسید دریافت شماره " & RecPayH_DocNo.ToString & " "
                            AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_RecPayH_1__SafteD_1
                        Case 2
                            MasterHistoryStr = "اعلامیه پرداخت شماره " & RecPayH_DocNo.ToString & " "
                            AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_RecPayH_2__SafteD_1
                    End Select
                End If
                '*************************
                Dim AC_DocD As New AC_DocD(Transaction_, Connection_)
                Dim DocD_SortInDocH As Long = 0
                Dim DocD_Row As Integer = 0

                If TR_RecPayH_Mode = True Then

                Else
                    ' Without a receipt/payment header the kind is TR_SafteD_1__Dasti_1, which
                    ' separates these rows from the header postings of TR_SafteH_2.
                    AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_SafteD_1__Dasti_1
                End If
                Dim UnqID As String = ""
                Dim HistoryStr As String = ""

                '-----------------------------------------------
                HistoryStr = ""
                '-----------------------------------------------
                '     عودت دادن سفته دریافتی به سریال 1003
                HistoryStr = HistoryStr & "عودت دادن سفته دریافتی به سریال "
                ' The narration is built the same way as in TR_SafteH_2 but with this method's
                ' prefix, followed by serial and seri, each with a trailing space.
                HistoryStr = HistoryStr & Serial.ToString & " "
                HistoryStr = HistoryStr & Seri & " "

                Dim MasterId As Long = -1
                If TR_RecPayH_Mode = True Then
                    MasterId = TR_RecPayH_ID_
                Else
                    ' In standalone mode MasterId is the detail row, not the header, so the rows
                    ' point at this specific operation.
                    MasterId = TR_SafteD_ID_
                End If
                '-----------------------------------------------
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        '-----------------------------------------------
                        '   بهکار اشخاص
                        '-----------------------------------------------
                        UnqID = Get_UniqueIdentifier().ToString
                        ' A fresh sort position and unique identifier are taken per row, so the
                        ' two rows stay distinct within the document header.
                        DocD_SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_Row = DocD_Row + 1
                        ' The party row comes first, using the obverse-type account with the
                        ' person's float account and Tot in the first amount column.
                        If AC_DocD.Insert_(AC_DocH_ID_, _AC_AccountTree_GuarantyTypeObverse_ID, AC_AccountFloat_ID, -1, -1, Enums.GN_Fix_Systems.Treasury, Tot, 0, DocD_SortInDocH, AC_Fix_AutoDoc, MasterId, DocD_Row, HistoryStr, UnqID) = False Then Exit Try
                        '-----------------------------------------------
                        '   بستانکار اسناد انتظامی نوع تضمین
                        '-----------------------------------------------
                        UnqID = Get_UniqueIdentifier().ToString
                        DocD_SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_Row = DocD_Row + 1
                        ' The guaranty row comes second, with Tot in the second amount column, so
                        ' the two rows offset. A False result here leaves the first row written
                        ' and returns False.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_GuarantyType_ID, -1, -1, -1, Enums.GN_Fix_Systems.Treasury, 0, Tot, DocD_SortInDocH, AC_Fix_AutoDoc, MasterId, DocD_Row, HistoryStr, UnqID) = False Then Exit Try
                    ' UPDATE and any other mode write nothing and return True.
                    Case AutoDocMode.UPDATE
                    Case Else
                        Exit Select
                End Select
                Res_ = True
            Catch ex As Exception
                ' The exception's message and number are copied into Err_, and ErrRutine names
                ' this method.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_SafteD_1"
            End Try
            Return Res_
        End Function

        ''' <summary>
        ''' Posts the header of detail row TR_SafteD_ID_ like TR_SafteD_1 but with the row order and
        ''' amount columns swapped. The guaranty row comes first with Tot in the first column, and
        ''' the party row second with Tot in the second column.
        ''' </summary>
        Public Function TR_SafteD_2(ByVal TR_SafteD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            Dim Res_ As Boolean = False

            Try
                Dim Tot As Decimal = 0
                Dim GuarantyType_ID As Long = -1
                Dim GuarantyTypeObverse_ID As Long = -1
                Dim Serial As String = ""
                Dim Seri As String = ""
                Dim Person_ID As Long = -1
                Dim _TR_SafteH_ID_ As Long = -1
                Dim TR_SafteD_ As New TR_SafteD
                Dim TR_SafteD_DT As DataTable = TR_SafteD_.Select_By_RowID(TR_SafteD_ID_)
                If TR_SafteD_DT.Rows.Count > 0 Then
                    ' A null header id gives -1, and the header lookup then fails with the
                    ' header-missing message.
                    _TR_SafteH_ID_ = Validating.GetNumericValue(TR_SafteD_DT.Rows(0)("TR_SafteH_ID"), -1)
                Else
                    Err_.ErrDesc = "عملیات سفته پرداختی یافت نشد"
                    Exit Try
                End If

                Dim TR_SafteH As New TR_SafteH
                Dim _SafteH_DT As DataTable = TR_SafteH.Select_By_RowID(_TR_SafteH_ID_)
                If _SafteH_DT.Rows.Count > 0 Then
                    GuarantyType_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("TR_GuarantyType_ID"), -1)
                    GuarantyTypeObverse_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)
                    Serial = Validating.GetStringValue(_SafteH_DT.Rows(0)("Serial"), "")
                    Seri = Validating.GetStringValue(_SafteH_DT.Rows(0)("Seri"), "")
                    ' A null Tot becomes -1, and that value would be posted on both rows.
                    Tot = Validating.GetNumericValue(_SafteH_DT.Rows(0)("Tot"), -1)
                    Person_ID = Validating.GetNumericValue(_SafteH_DT.Rows(0)("GN_Person_ID"), -1)
                Else
                    Err_.ErrDesc = "سفته پرداختی یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts
                Dim AC_AccountTree_GuarantyType_ID As Long
                ' The account tree lookups are the same as in the other two methods, and -1 from
                ' either stops the method before any insert.
                AC_AccountTree_GuarantyType_ID = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, GuarantyType_ID)
                If AC_AccountTree_GuarantyType_ID = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به اسناد انتظامی نوع تضمین یافت نشد"
                    Exit Try
                End If
                Dim _AC_AccountTree_GuarantyTypeObverse_ID As Long
                _AC_AccountTree_GuarantyTypeObverse_ID = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, GuarantyTypeObverse_ID)
                If _AC_AccountTree_GuarantyTypeObverse_ID = -1 Then
                    Err_.ErrDesc = "سر فصل مربوط به طرف حساب انتظامی نوع طرف تضمین یافت نشد"
                    Exit Try
                End If

                Dim AC_AccountFloat_ID As Long = -1
                Dim Person As New GN_Person
                ' A missing person leaves the float account at -1 on the party row and raises no
                ' error.
                Dim Dt As DataTable = Person.Select_By_RowID(Person_ID)
                If Dt.Rows.Count > 0 Then
                    AC_AccountFloat_ID = Validating.GetNumericValue(Dt.Rows(0)("AC_AccountFloat_ID"), -1)
                End If
                '*************************
                Dim AC_Fix_AutoDoc As New Enums.AC_Fix_AutoDoc
                Dim RecPayH_DocNo As Long = -1
                Dim RecPayH_Fix_SysRecPayType_ID As Integer = -1
                Dim RecPayH_Fix_SysRecPayHType_ID As Integer = -1
                Dim MasterHistoryStr As String = ""

                If TR_RecPayH_Mode = True Then
                    Dim _TR_RecPayH As New TR_RecPayH
                    Dim _TR_RecPayH_DT As DataTable = _TR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)
                    If _TR_RecPayH_DT.Rows.Count > 0 Then
                        RecPayH_DocNo = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("DocNo"), -1)
                        RecPayH_Fix_SysRecPayType_ID = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                        RecPayH_Fix_SysRecPayHType_ID = Validating.GetNumericValue(_TR_RecPayH_DT.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                    End If
                    ' Receipt/payment types 1 and 2 pick the same kinds as in TR_SafteD_1; any
                    ' other type leaves the enum default.
                    Select Case RecPayH_Fix_SysRecPayType_ID
                        Case 1
                            MasterHistoryStr = "رسید دریافت شماره " & RecPayH_DocNo.ToString & " "
                            AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_RecPayH_1__SafteD_1
                        Case 2
                            MasterHistoryStr = "اعلامیه پرداخت شماره " & RecPayH_DocNo.ToString & " "
                            AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_RecPayH_2__SafteD_1
                    End Select
                End If
                '*************************
                Dim AC_DocD As New AC_DocD(Transaction_, Connection_)
                Dim DocD_SortInDocH As Long = 0
                Dim DocD_Row As Integer = 0

                If TR_RecPayH_Mode = True Then

                Else
                    ' In standalone mode the kind is TR_SafteD_2__Dasti_1, which distinguishes
                    ' these rows from TR_SafteD_1's rows for the same detail id.
                    AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_SafteD_2__Dasti_1
                End If
                Dim UnqID As String = ""
                Dim HistoryStr As String = ""

                '-----------------------------------------------
                HistoryStr = ""
                '-----------------------------------------------
                '     استرداد سفته پرداختی به سریال 1003
                HistoryStr = HistoryStr & "استرداد سفته پرداختی به سریال "
                ' The narration is this method's prefix, then serial and seri, each with a
                ' trailing space.
                HistoryStr = HistoryStr & Serial.ToString & " "
                HistoryStr = HistoryStr & Seri & " "

                Dim MasterId As Long = -1
                If TR_RecPayH_Mode = True Then
                    MasterId = TR_RecPayH_ID_
                Else
                    ' MasterId is the receipt/payment header when present, otherwise the detail
                    ' row.
                    MasterId = TR_SafteD_ID_
                End If
                '-----------------------------------------------
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        '-----------------------------------------------
                        '   بهکار اسناد انتظامی نوع تضمین
                        '-----------------------------------------------
                        UnqID = Get_UniqueIdentifier().ToString
                        ' The sort position and unique identifier are fresh for each row; DocD_Row
                        ' numbers the guaranty row 1 here.
                        DocD_SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_Row = DocD_Row + 1
                        ' The guaranty row carries Tot in the first amount column and no float
                        ' account. A False result exits before the party row is written.
                        If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_GuarantyType_ID, -1, -1, -1, Enums.GN_Fix_Systems.Treasury, Tot, 0, DocD_SortInDocH, AC_Fix_AutoDoc, MasterId, DocD_Row, HistoryStr, UnqID) = False Then Exit Try
                        '-----------------------------------------------
                        '   بستانکار اشخاص
                        '-----------------------------------------------
                        UnqID = Get_UniqueIdentifier().ToString
                        DocD_SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        DocD_Row = DocD_Row + 1
                        ' The party row uses the obverse-type account with the person's float
                        ' account and Tot in the second column, balancing the guaranty row. If it
                        ' fails, the guaranty row already written remains.
                        If AC_DocD.Insert_(AC_DocH_ID_, _AC_AccountTree_GuarantyTypeObverse_ID, AC_AccountFloat_ID, -1, -1, Enums.GN_Fix_Systems.Treasury, 0, Tot, DocD_SortInDocH, AC_Fix_AutoDoc, MasterId, DocD_Row, HistoryStr, UnqID) = False Then Exit Try
                    ' UPDATE writes nothing and falls through to the True result, as does any
                    ' other mode.
                    Case AutoDocMode.UPDATE

                    Case Else
                        Exit Select
                End Select
                Res_ = True
            Catch ex As Exception
                ' The Visual Basic error object supplies the message and number, and ErrRutine
                ' records this method.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_SafteD_2"
            End Try
            Return Res_
        End Function
#End Region


    End Class
End Namespace
