' Writes two-row accounting entries for received cheques into an existing document header, one
' method per cheque event: give-back (TR_ChequeRecD_5), return from a bank account
' (TR_ChequeRecD_6) and collection into a bank account (TR_ChequeRecD_7). Each method reads the
' cheque detail row and then its header row, and resolves account-tree IDs through
' AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID. It builds a description from the cheque's
' serial and bank fields, and in INSERT mode writes two AC_DocD rows that carry the same amount in
' opposite amount positions. The reader objects are built without arguments, while the AC_DocD
' writer gets Me.Transaction_ and Me.Connection_. Any failure returns False, with a message in
' PublicVariables.Err_.
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary

Namespace Accounting
    Partial Public Class AC_AutoDoc

#Region " TR_ChequeRecD "

        ''' <summary>
        ''' استرداد چک دریافتی به صورت سند تراز، تنخواه از نوع چک
        ''' </summary>
        Public Function TR_ChequeRecD_5(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, _
        ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            ' Result_ becomes True only on the success paths, so every GoTo L2 and the Catch block
            ' return False.
            Dim Result_ As Boolean = False
            Try
                'â static					 	
                Dim Tot_ As Decimal = 0
                ' -1 means "not found" for the IDs here and is also the default given to
                ' GetNumericValue, so a null column yields -1 instead of raising an error.
                Dim GN_Person_ID_ As Long = -1
                Dim TR_Coffer_ID_ As Long = -1
                Dim BankName_ As String = ""
                Dim ShobeName_ As String = ""
                Dim BankAccountNo_ As String = ""
                Dim Serial_ As String = ""
                Dim TR_ChequeRecH_ID_ As Long = -1

                '--------------------------------------------------------------------------------------------------------------------
                '«ÿ·«⁄«   Ê“Ì⁄« 
                Dim TR_ChequeRecD_ = New Treasury.TR_ChequeRecD
                ' The cheque detail row supplies the header ID and, in this method, the person ID;
                ' if the row is missing, the method stops before any document row is written.
                Dim TR_ChequeRecD_DT As DataTable = TR_ChequeRecD_.Select_By_RowID(TR_ChequeRecD_ID_)
                If TR_ChequeRecD_DT.Rows.Count > 0 Then
                    ' Only the first returned row is read, and CLng narrows the numeric value to
                    ' Long.
                    TR_ChequeRecH_ID_ = CLng(GetNumericValue(TR_ChequeRecD_DT.Rows(0)("TR_ChequeRecH_ID"), -1))
                    GN_Person_ID_ = CLng(GetNumericValue(TR_ChequeRecD_DT.Rows(0)("GN_Person_ID"), -1))
                Else
                    ' Only ErrDesc is set on these early exits; ErrNumber and ErrRutine are filled
                    ' only in the Catch block.
                    PublicVariables.Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    GoTo L2
                End If

                Dim TR_ChequeRecH_ = New Treasury.TR_ChequeRecH
                ' The header supplies the coffer, the amount and the text fields used in the
                ' description.
                Dim TR_ChequeRecH_DT As DataTable = TR_ChequeRecH_.Select_By_RowID(TR_ChequeRecH_ID_)
                If TR_ChequeRecH_DT.Rows.Count > 0 Then
                    TR_Coffer_ID_ = CLng(GetNumericValue(TR_ChequeRecH_DT.Rows(0)("TR_Coffer_ID"), -1))
                    ' A null Tot becomes -1 through the default, and that value is written into
                    ' both rows below.
                    Tot_ = GetNumericValue(TR_ChequeRecH_DT.Rows(0)("Tot"), -1)
                    BankName_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("BankName"), "")
                    ShobeName_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("ShobeName"), "")
                    BankAccountNo_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("BankAccountNo"), "")
                    Serial_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("Serial"), "")
                Else
                    PublicVariables.Err_.ErrDesc = "چک دریافتی یافت نشد"
                    GoTo L2
                End If

                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AC_Fix_Account_ForOtherParts_ = New AC_AccountTree_ForOtherParts
                ' The coffer's account is looked up with kind 6 and the coffer ID; a result of -1
                ' means no mapping, and the method stops before writing anything.
                Dim AC_AccountTree_ID_Coffer_ As Long = AC_Fix_Account_ForOtherParts_.Get_AC_AccountTree_ID(6, TR_Coffer_ID_)
                If AC_AccountTree_ID_Coffer_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    GoTo L2
                End If

                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AC_AccountTree_ID_GN_Person As Long = AC_Fix_Account_ForOtherParts_.Get_AC_AccountTree_ID(4, GN_Person_ID_)
                ' The person's account uses kind 4 with the person ID taken from the detail row;
                ' without it, neither row is written.
                If AC_AccountTree_ID_GN_Person = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    GoTo L2
                End If
                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AC_AccountFloat_ID_GN_Person As Long = -1
                Dim GN_Person_ = New GN_Person
                ' The floating-account ID is optional: if the person row is missing or the column
                ' is null, -1 is passed to Insert_ and no error is raised.
                Dim GN_Person_DT As DataTable = GN_Person_.Select_By_RowID(GN_Person_ID_)
                If GN_Person_DT.Rows.Count > 0 Then
                    AC_AccountFloat_ID_GN_Person = CLng(GetNumericValue(GN_Person_DT.Rows(0)("AC_AccountFloat_ID"), -1))
                End If
                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AutoDocCode_ As Enums.AC_Fix_AutoDoc = 0 '  Ê·Ìœ ﬂœ ”‰œ Ê«—œ‘œÂ
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++		  
                Dim TR_RecPayH_DocNo_ As Long = -1
                ' These stay -1 when the TR_RecPayH row is missing, and then the Select Case below
                ' matches nothing.
                Dim TR_Fix_RecPayType_ID_ As Integer = -1
                Dim TR_Fix_RecPayHType_ID_ As Integer = -1
                Dim RecPayH_DocDesc_ As String = ""
                ' In receipt/payment mode, the auto-doc code comes from the TR_RecPayH row's
                ' TR_Fix_RecPayType_ID instead of being fixed.
                If TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ = New Treasury.TR_RecPayH
                    Dim TR_ChequRecPayHeader_DT As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
                    If TR_ChequRecPayHeader_DT.Rows.Count > 0 Then
                        TR_RecPayH_DocNo_ = CLng(GetNumericValue(TR_ChequRecPayHeader_DT.Rows(0)("DocNo"), -1))
                        TR_Fix_RecPayType_ID_ = CInt(GetNumericValue(TR_ChequRecPayHeader_DT.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                        TR_Fix_RecPayHType_ID_ = CInt(GetNumericValue(TR_ChequRecPayHeader_DT.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                    End If
                    ' Only types 1 and 2 are handled; a type of 3, or -1 from a missing row,
                    ' leaves AutoDocCode_ at its initial 0 for both rows.
                    Select Case TR_Fix_RecPayType_ID_

                        Case 1
                            RecPayH_DocDesc_ = "رسید دریافت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            AutoDocCode_ = Enums.AC_Fix_AutoDoc.Rec_F

                        Case 2
                            RecPayH_DocDesc_ = "اعلامیه پرداخت شماره " & TR_RecPayH_DocNo_.ToString & " "
                            AutoDocCode_ = Enums.AC_Fix_AutoDoc.Pay_F

                    End Select
                End If
                ' Unlike the reader objects above, this writer is given the instance's transaction
                ' and connection, so both inserts run on them.
                Dim _AC_DocD = New AC_DocD(Me.Transaction_, Me.Connection_)
                Dim Sort_ As Long = 0
                ' RowLevel_ counts the rows written by this call: 1 for the first insert and 2 for
                ' the second.
                Dim RowLevel_ As Integer = 0
                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++		  
                ' Ê—Êœ „Ì ÊAC_DocD  WithDoc = False
                If TR_RecPayH_Mode Then
                Else
                    ' Ê·Ìœ ﬂœ ”‰œ Ê«—œ‘œÂ
                    AutoDocCode_ = Enums.AC_Fix_AutoDoc.ChRec_A
                End If

                ' With serial "12", bank "B", branch "S" and account "99", Desc_ ends in "12 B S
                ' 99 " with a trailing space; empty fields leave doubled spaces.
                Dim RowID_ As String = ""
                Dim Desc_ As String = ""
                Desc_ &= "استرداد چک "
                Desc_ &= "شماره " & Serial_.ToString & " "
                Desc_ &= BankName_ & " "
                Desc_ &= ShobeName_ & " "
                Desc_ &= BankAccountNo_ & " "
                Dim Temp_ID As Long = -1
                ' Temp_ID is the reference stored on both rows: the TR_RecPayH ID in
                ' receipt/payment mode, and otherwise the cheque detail ID.
                If TR_RecPayH_Mode Then
                    Temp_ID = TR_RecPayH_ID_
                Else
                    Temp_ID = TR_ChequeRecD_ID_
                End If


                ' Only INSERT writes rows; UPDATE and every other mode return True without
                ' touching the document.
                Select Case AutoDocMode_

                    Case AutoDocMode.INSERT
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        ' Ê«—œ ﬂ—œ‰ ”ÿ—Â »œÂﬂ«— ‰Þœ Ê ”ÿ— »” «‰ﬂ«—
                        ' Ê'Ì—' œ— »œÂﬂ«— ﬁ—«— „Ìœ Â œ‰Ì„
                        RowID_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        ' The sort position is requested from AC_DocD before each insert rather
                        ' than being incremented locally.
                        Sort_ = _AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowLevel_ += 1
                        ' First row: the coffer account, with no floating account and Tot_ in the
                        ' first amount position. If this insert fails, control jumps to L2 and the
                        ' second row is never attempted.
                        If _AC_DocD.Insert_(AC_DocH_ID_, _
                               AC_AccountTree_ID_Coffer_, -1, -1, -1, _
                                        ERP_Common.Enums.GN_Fix_Systems.TR_SYS, Tot_, 0, Sort_, _
                                            AutoDocCode_, Temp_ID, RowLevel_ _
                                                , Desc_, RowID_) = False Then GoTo L2

                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        ' Ê«—œ ﬂ—œ‰ ”ÿ—Â »œÂﬂ«— ‰Þœ Ê ”ÿ— »” «‰ﬂ«—
                        ' Ê'Ì—' œ— »œÂﬂ«— ﬁ—«— „Ìœ Â œ‰Ì„
                        RowID_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        Sort_ = _AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowLevel_ += 1
                        ' Second row: the person's account and floating account, with Tot_ in the
                        ' second position, so Tot_ 500 gives rows 500/0 and 0/500. If this insert
                        ' fails, the first row is not removed here.
                        If _AC_DocD.Insert_(AC_DocH_ID_, _
                               AC_AccountTree_ID_GN_Person, AC_AccountFloat_ID_GN_Person, -1, -1, _
                                            ERP_Common.Enums.GN_Fix_Systems.TR_SYS, 0, Tot_, Sort_, _
                                        AutoDocCode_, Temp_ID, RowLevel_ _
                                        , Desc_, RowID_) Then
                            Result_ = True
                        Else
                            GoTo L2
                        End If


                    ' UPDATE reports success but changes no rows; existing rows for this cheque
                    ' are left as they are.
                    Case AutoDocMode.UPDATE
                        Result_ = True

                    Case Else
                        Result_ = True
                End Select
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                ' ﬁ—«— ‰⁄Ì œ«—œ ‰Þœ
            Catch ex As Exception
                ' The VB Err object holds the caught exception's description and number; ErrRutine
                ' names this method so the caller can tell where the failure happened.
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_5"
            End Try
' L2 follows End Try, so it is the common exit for the error jumps, the Catch block and normal
' completion.
L2:
            Return Result_
        End Function

        ''' <summary>
        ''' œ— Ã—Ì«‰ ÊÂ—Ê·
        ''' </summary>
        Public Function TR_ChequeRecD_6(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode) As Boolean
            ' Same layout as TR_ChequeRecD_5, with no receipt/payment mode, so the reference on
            ' both rows is always the cheque detail ID.
            Dim Result_ As Boolean = False
            Try
                'â static					 	
                Dim Tot_ As Decimal = 0
                Dim GN_Person_ID_ As Long = -1
                Dim TR_BankAccount_ID_ As Long = -1
                Dim BankName_ As String = ""
                Dim ShobeName_ As String = ""
                Dim BankAccountNo_ As String = ""
                Dim Serial_ As String = ""
                Dim TR_ChequeRecH_ID_ As Long = -1

                '--------------------------------------------------------------------------------------------------------------------
                '«ÿ·«⁄«   Ê“Ì⁄« 
                Dim TR_ChequeRecD_ = New Treasury.TR_ChequeRecD
                ' Here the detail row supplies the bank account ID, while the person ID comes from
                ' the header row below, the reverse of TR_ChequeRecD_5.
                Dim TR_ChequeRecD_DT As DataTable = TR_ChequeRecD_.Select_By_RowID(TR_ChequeRecD_ID_)
                If TR_ChequeRecD_DT.Rows.Count > 0 Then
                    TR_ChequeRecH_ID_ = CLng(GetNumericValue(TR_ChequeRecD_DT.Rows(0)("TR_ChequeRecH_ID"), -1))
                    TR_BankAccount_ID_ = CLng(GetNumericValue(TR_ChequeRecD_DT.Rows(0)("TR_BankAccount_ID"), -1))
                Else
                    PublicVariables.Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    GoTo L1
                End If

                Dim TR_ChequeRecH_ = New Treasury.TR_ChequeRecH
                Dim TR_ChequeRecH_DT As DataTable = TR_ChequeRecH_.Select_By_RowID(TR_ChequeRecH_ID_)
                If TR_ChequeRecH_DT.Rows.Count > 0 Then
                    ' GN_Person_ID_ stays -1 if the column is null, and then the kind-4 lookup
                    ' below runs with -1.
                    GN_Person_ID_ = CLng(GetNumericValue(TR_ChequeRecH_DT.Rows(0)("GN_Person_ID"), -1))
                    ' A null Tot becomes -1 through the default and goes into both rows.
                    Tot_ = GetNumericValue(TR_ChequeRecH_DT.Rows(0)("Tot"), -1)
                    BankName_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("BankName"), "")
                    ShobeName_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("ShobeName"), "")
                    BankAccountNo_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("BankAccountNo"), "")
                    Serial_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("Serial"), "")
                Else
                    PublicVariables.Err_.ErrDesc = "چک دریافتی یافت نشد"
                    GoTo L1
                End If

                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AC_Fix_Account_ForOtherParts_ = New AC_AccountTree_ForOtherParts
                ' The bank account's account is looked up with kind 7 and the bank account ID from
                ' the detail row; -1 stops the method.
                Dim AC_AccountTree_ID_BankAccount_ As Long = AC_Fix_Account_ForOtherParts_.Get_AC_AccountTree_ID(7, TR_BankAccount_ID_)
                If AC_AccountTree_ID_BankAccount_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی در جریان وصول حساب بانکی یافت نشد"
                    GoTo L1
                End If

                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AC_AccountTree_ID_GN_Person As Long = AC_Fix_Account_ForOtherParts_.Get_AC_AccountTree_ID(4, GN_Person_ID_)
                ' The person's account uses kind 4, as in TR_ChequeRecD_5; without a mapping, no
                ' rows are written.
                If AC_AccountTree_ID_GN_Person = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    GoTo L1
                End If
                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AC_AccountFloat_ID_GN_Person As Long = -1
                Dim GN_Person_ = New GN_Person
                Dim GN_Person_DT As DataTable = GN_Person_.Select_By_RowID(GN_Person_ID_)
                ' The floating account stays -1 when the person row is missing, and the insert
                ' still proceeds.
                If GN_Person_DT.Rows.Count > 0 Then
                    AC_AccountFloat_ID_GN_Person = CLng(GetNumericValue(GN_Person_DT.Rows(0)("AC_AccountFloat_ID"), -1))
                End If
                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim _AC_DocD = New AC_DocD(Me.Transaction_, Me.Connection_)
                Dim Sort_ As Long = 0
                Dim RowLevel_ As Integer = 0
                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++		  
                ' Ê—Êœ „Ì ÊAC_DocD  WithDoc = False
                Dim AutoDocCode_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.ChRec_F


                Dim RowID_ As String = ""
                Dim Desc_ As String = ""
                ' Same description layout as the other methods; only the leading phrase differs.
                Desc_ &= "برگشت در حساب بانکی چک "
                Desc_ &= "شماره " & Serial_.ToString & " "
                Desc_ &= BankName_ & " "
                Desc_ &= ShobeName_ & " "
                Desc_ &= BankAccountNo_ & " "
                ' Only INSERT writes rows; UPDATE and other modes return True with no change.
                Select Case AutoDocMode_

                    Case AutoDocMode.INSERT
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        ' Ê«—œ ﬂ—œ‰ ”ÿ—Â »œÂﬂ«— ‰Þœ Ê ”ÿ— »” «‰ﬂ«—
                        ' Ê'Ì—' œ— »œÂﬂ«— ﬁ—«— „Ìœ Â œ‰Ì„
                        RowID_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        ' The sort position is fetched again before each insert.
                        Sort_ = _AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowLevel_ += 1
                        ' First row: the person's account and floating account, with Tot_ in the
                        ' first amount position, which is opposite to the person row in
                        ' TR_ChequeRecD_5. A failure jumps to L1 before the second row.
                        If _AC_DocD.Insert_(AC_DocH_ID_, _
                               AC_AccountTree_ID_GN_Person, AC_AccountFloat_ID_GN_Person, -1, -1, _
                                            ERP_Common.Enums.GN_Fix_Systems.TR_SYS, Tot_, 0, Sort_, _
                                            AutoDocCode_, TR_ChequeRecD_ID_, RowLevel_ _
                                        , Desc_, RowID_) = False Then GoTo L1

                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        ' Ê«—œ ﬂ—œ‰ ”ÿ—Â »œÂﬂ«— ‰Þœ Ê ”ÿ— »” «‰ﬂ«—
                        ' Ê'Ì—' œ— »œÂﬂ«— ﬁ—«— „Ìœ Â œ‰Ì„
                        RowID_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        Sort_ = _AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowLevel_ += 1
                        ' Second row: the kind-7 bank account with Tot_ in the second position, so
                        ' Tot_ 200 gives person 200/0 and bank account 0/200.
                        If _AC_DocD.Insert_(AC_DocH_ID_, _
                               AC_AccountTree_ID_BankAccount_, -1, -1, -1, _
                                        ERP_Common.Enums.GN_Fix_Systems.TR_SYS, 0, Tot_, Sort_, _
                                            AutoDocCode_, TR_ChequeRecD_ID_, RowLevel_ _
                                            , Desc_, RowID_) Then
                            Result_ = True
                        Else
                            GoTo L1
                        End If


                    ' UPDATE reports success without changing rows.
                    Case AutoDocMode.UPDATE
                        Result_ = True

                    Case Else
                        Result_ = True
                End Select
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                ' ﬁ—«— ‰⁄Ì œ«—œ ‰Þœ
            Catch ex As Exception
                ' The message, number and method name are recorded; Result_ stays False.
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_6"
            End Try
' L1 follows End Try and is reached both after the Catch block and by the GoTo jumps, with Result_
' still False in those cases.
L1:
            Return Result_
        End Function

        ''' <summary>
        ''' ’«Ê—Ì Ê—«⁄ çﬂ  œ— Õ”«» »«‰ﬂÌ
        ''' </summary>
        Public Function TR_ChequeRecD_7(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode) As Boolean
            Dim Result_ As Boolean = False
            Try
                'â static					 	
                Dim Tot_ As Decimal = 0
                ' The bank account ID is the only key used for both accounts in this method; no
                ' person is involved.
                Dim TR_BankAccount_ID_ As Long = -1
                Dim BankName_ As String = ""
                Dim ShobeName_ As String = ""
                Dim BankAccountNo_ As String = ""
                Dim Serial_ As String = ""
                Dim TR_ChequeRecH_ID_ As Long = -1

                '--------------------------------------------------------------------------------------------------------------------
                '«ÿ·«⁄«   Ê“Ì⁄« 
                Dim TR_ChequeRecD_ = New Treasury.TR_ChequeRecD
                Dim TR_ChequeRecD_DT As DataTable = TR_ChequeRecD_.Select_By_RowID(TR_ChequeRecD_ID_)
                If TR_ChequeRecD_DT.Rows.Count > 0 Then
                    TR_ChequeRecH_ID_ = CLng(GetNumericValue(TR_ChequeRecD_DT.Rows(0)("TR_ChequeRecH_ID"), -1))
                    ' A null TR_BankAccount_ID gives -1, and both lookups below then run with -1.
                    TR_BankAccount_ID_ = CLng(GetNumericValue(TR_ChequeRecD_DT.Rows(0)("TR_BankAccount_ID"), -1))
                Else
                    PublicVariables.Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    GoTo L1
                End If

                Dim TR_ChequeRecH_ = New Treasury.TR_ChequeRecH
                Dim TR_ChequeRecH_DT As DataTable = TR_ChequeRecH_.Select_By_RowID(TR_ChequeRecH_ID_)
                If TR_ChequeRecH_DT.Rows.Count > 0 Then
                    ' The header is read only for the amount and the description fields here.
                    Tot_ = GetNumericValue(TR_ChequeRecH_DT.Rows(0)("Tot"), -1)
                    BankName_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("BankName"), "")
                    ShobeName_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("ShobeName"), "")
                    BankAccountNo_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("BankAccountNo"), "")
                    Serial_ = GetStringValue(TR_ChequeRecH_DT.Rows(0)("Serial"), "")
                Else
                    PublicVariables.Err_.ErrDesc = "چک دریافتی یافت نشد"
                    GoTo L1
                End If

                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AC_Fix_Account_ForOtherParts_ = New AC_AccountTree_ForOtherParts
                ' The first account is looked up with kind 7 and the bank account ID; -1 stops the
                ' method.
                Dim AC_AccountTree_ID_BankAccount_ As Long = AC_Fix_Account_ForOtherParts_.Get_AC_AccountTree_ID(7, TR_BankAccount_ID_)
                If AC_AccountTree_ID_BankAccount_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی در جریان وصول حساب بانکی یافت نشد"
                    GoTo L1
                End If
                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim AC_AccountTree_ID_BankAccount_Cash_ As Long = AC_Fix_Account_ForOtherParts_.Get_AC_AccountTree_ID(1, TR_BankAccount_ID_)
                ' The second account uses kind 1 with the same bank account ID; both mappings must
                ' exist before any row is written.
                If AC_AccountTree_ID_BankAccount_Cash_ = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                    GoTo L1
                End If
                '---------------------------------------------------------------------------------------------------------------------
                ' Ê«›“ ﬂ‰ ´ﬂœ«— ⁄Ì‰ ﬂ‰
                Dim _AC_DocD = New AC_DocD(Me.Transaction_, Me.Connection_)
                Dim Sort_ As Long = 0
                Dim RowLevel_ As Integer = 0
                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++		  
                ' Ê—Êœ „Ì ÊAC_DocD  WithDoc = False
                Dim AutoDocCode_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.ChRec_W

                Dim RowID_ As String = ""
                Dim Desc_ As String = ""
                ' Same description layout as the other methods, behind its own leading phrase.
                Desc_ &= "وصول در حساب بانکی چک "
                Desc_ &= "شماره " & Serial_.ToString & " "
                Desc_ &= BankName_ & " "
                Desc_ &= ShobeName_ & " "
                Desc_ &= BankAccountNo_ & " "

                ' Only INSERT writes rows; UPDATE and other modes return True with no change.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        ' Ê«—œ ﬂ—œ‰ ”ÿ—Â »œÂﬂ«— ‰Þœ Ê ”ÿ— »” «‰ﬂ«—
                        ' Ê'Ì—' œ— »œÂﬂ«— ﬁ—«— „Ìœ Â œ‰Ì„
                        RowID_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        ' The sort position is fetched again before each insert.
                        Sort_ = _AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowLevel_ += 1
                        ' First row: the kind-1 account with Tot_ in the first amount position; a
                        ' failure jumps to L1 and the second row is skipped.
                        If _AC_DocD.Insert_(AC_DocH_ID_, _
                               AC_AccountTree_ID_BankAccount_Cash_, -1, -1, -1, _
                                            ERP_Common.Enums.GN_Fix_Systems.TR_SYS, Tot_, 0, Sort_, _
                                            AutoDocCode_, TR_ChequeRecD_ID_, RowLevel_ _
                                            , Desc_, RowID_) = False Then GoTo L1

                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        ' Ê«—œ ﬂ—œ‰ ”ÿ—Â »œÂﬂ«— ‰Þœ Ê ”ÿ— »” «‰ﬂ«—
                        ' Ê'Ì—' œ— »œÂﬂ«— ﬁ—«— „Ìœ Â œ‰Ì„
                        RowID_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        Sort_ = _AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowLevel_ += 1
                        ' Second row: the kind-7 account with Tot_ in the second position, so Tot_
                        ' 1000 gives 1000/0 on the kind-1 account and 0/1000 on the kind-7
                        ' account.
                        If _AC_DocD.Insert_(AC_DocH_ID_, _
                               AC_AccountTree_ID_BankAccount_, -1, -1, -1, _
                                        ERP_Common.Enums.GN_Fix_Systems.TR_SYS, 0, Tot_, Sort_, _
                                            AutoDocCode_, TR_ChequeRecD_ID_, RowLevel_ _
                                            , Desc_, RowID_) = False Then GoTo L1

                        ' Result_ is set only after both inserts succeed; either failed insert has
                        ' already jumped past this line.
                        Result_ = True

                    Case AutoDocMode.UPDATE
                        Result_ = True

                    Case Else
                        Result_ = True
                End Select
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                ' ﬁ—«— ‰⁄Ì œ«—œ ‰Þœ
            Catch ex As Exception
                ' The Catch records the message, number and this method's name, and returns False.
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_7"
            End Try
' L1 is the exit shared by the early-error jumps and the Catch path; on success, Result_ is
' already True when control reaches it.
L1:
            Return Result_
        End Function

#End Region


    End Class
End Namespace
