Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlParameter
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.WelmeviaMLM
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.AppConfigs
Imports ERP_Common.ErrorReporting
Imports ERP_Common.Enums

Imports ERP_DatabaseLayer.General.Auto
Namespace Accounting
    Partial Public Class AC_AutoDoc

        ''' <summary>
        ''' Transaction shared with every AC_DocD these methods create, so the rows they write are
        ''' built with it; nothing in these methods opens, commits or rolls it back.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        ''' <summary>
        ''' Connection handed to each AC_DocD alongside Transaction_, so the row inserts go through
        ''' the same connection the caller prepared.
        ''' </summary>
        Private Connection_ As SqlConnection


#Region "Auto Docs"

#Region "Tr_ChequeRecD"

        ''' <summary>
        ''' Posts the two-row entry for a received cheque handed back to its payer: debit the
        ''' cheque-receivable heading of the coffer that holds the cheque, credit the payer's
        ''' payable heading, both for the cheque total. When TR_RecPayH_Mode is True, the rows take
        ''' their kind and source from the receive/pay header TR_RecPayH_ID_. Otherwise they take
        ''' them from the cheque operation row itself. Returns True only after both rows are
        ''' inserted; any lookup or insert failure leaves False.
        ''' </summary>
        Public Function TR_ChequeRecD_5(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode, ByVal TR_RecPayH_Mode As Boolean, ByVal TR_RecPayH_ID_ As Long) As Boolean
            ' Start pessimistic: every early Exit Function and the Catch block return False unless
            ' the final assignment is reached.
            TR_ChequeRecD_5 = False
            Try

                Dim AC_AccountTree_ID_Recievable As Long
                Dim AC_AccountTree_ID_Payable As Long
                Dim AC_AccountFloat_ID_ As Long

                Dim DocAutoExt_Mode As ERP_Common.Enums.AC_Fix_AutoDoc
                Dim ChequeRecD_DocRowNumber As Integer
                Dim ChequeRecD_DocRowID As Long
                ' -1 marks "not found" for every id in this method, matching the default passed to
                ' GetNumericValue below.
                Dim GN_Person_ID As Long = -1
                Dim Tr_ChequeRecH_ID As Long = -1
                Dim Coffer_ID As Long = -1
                Dim BankName, ShobeName, BankAccount, ChequeSerial As String
                BankName = "" : ShobeName = "" : BankAccount = "" : ChequeSerial = ""
                Dim Amount As Decimal = 0

                Tr_ChequeRecH_ID = -1
                Dim Tr_ChequeRec As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                ' The cheque operation (detail) row gives the header id and, here, the payer; the
                ' amount and cheque text come from the header afterwards, so this lookup must
                ' succeed first.
                Dim Tr_ChequeRec_Table As DataTable = Tr_ChequeRec.Select_By_RowID(TR_ChequeRecD_ID_)
                If Tr_ChequeRec_Table.Rows.Count > 0 Then
                    Tr_ChequeRecH_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRec_Table.Rows(0)("TR_ChequeRecH_ID"), -1))
                    ' The payer comes from the operation row in this method, while TR_ChequeRecD_6
                    ' reads it from the header row.
                    GN_Person_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRec_Table.Rows(0)("GN_Person_ID"), -1))
                Else
                    ' Lookup failures only set ErrDesc on the shared Err_ object; ErrNumber and
                    ' ErrRutine are left as they were, and the function returns False.
                    PublicVariables.Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Function
                End If

                Dim Tr_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                Dim Tr_ChequeRecH_Table As DataTable = Tr_ChequeRecH.Select_By_RowID(Tr_ChequeRecH_ID)
                If Tr_ChequeRecH_Table.Rows.Count > 0 Then
                    ' Coffer, total and the bank, branch, account and serial text are all taken
                    ' from the header, so every cheque event posts the full cheque total.
                    Coffer_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRecH_Table.Rows(0)("TR_Coffer_ID"), -1))
                    Amount = Validating.GetNumericValue(Tr_ChequeRecH_Table.Rows(0)("Tot"), -1)
                    BankName = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("BankName"), "")
                    ShobeName = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("ShobeName"), "")
                    BankAccount = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("BankAccountNo"), "")
                    ChequeSerial = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("Serial"), "")
                Else
                    PublicVariables.Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Function
                End If


                'پیدا کردن سرفصل اسناد دریافتنی نزد صندوق
                Dim AC_AccountTree_Funcs As New AC_AccountTree_ForOtherParts
                ' Get_AC_AccountTree_ID maps a kind code plus an owner id (here the coffer) to an
                ' account heading and returns -1 when no mapping exists; a -1 owner id from a
                ' missing column flows straight into this lookup.
                AC_AccountTree_ID_Recievable = AC_AccountTree_Funcs.Get_AC_AccountTree_ID(6, Coffer_ID)
                If AC_AccountTree_ID_Recievable = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی تزد صندوق یافت نشد"
                    Exit Function
                End If
                'پیدا کردن سرفصل حسابهای پرداختنی
                AC_AccountTree_ID_Payable = AC_AccountTree_Funcs.Get_AC_AccountTree_ID(4, GN_Person_ID)
                ' Both headings are checked before anything is written, so a missing mapping never
                ' leaves a half-posted entry.
                If AC_AccountTree_ID_Payable = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    Exit Function
                End If

                ' The payer's floating account is optional: a missing person row or a null column
                ' leaves -1, which is passed to the credit row as "no float".
                AC_AccountFloat_ID_ = -1
                Dim GN_Person As New ERP_DatabaseLayer.General.GN_Person
                Dim GN_Person_Table As DataTable = GN_Person.Select_By_RowID(GN_Person_ID)
                If GN_Person_Table.Rows.Count > 0 Then
                    AC_AccountFloat_ID_ = Convert.ToInt64(Validating.GetNumericValue(GN_Person_Table.Rows(0)("AC_AccountFloat_ID"), -1))
                End If

                DocAutoExt_Mode = Nothing
                Dim DocNo As Long = -1
                Dim TR_Fix_RecPayType_ID As Integer = -1
                Dim TR_Fix_RecPayHType_ID As Integer = -1
                Dim GN_DocTypeTitle_ As String = ""
                ' Only in RecPayH mode is the receive/pay header read; if its row is missing,
                ' DocNo and the type stay -1, no Case matches and DocAutoExt_Mode keeps its
                ' default enum value.
                If TR_RecPayH_Mode = True Then
                    Dim TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim TR_RecPayH_Table As DataTable = TR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)
                    If TR_RecPayH_Table.Rows.Count > 0 Then
                        DocNo = Convert.ToInt64(Validating.GetNumericValue(TR_RecPayH_Table.Rows(0)("DocNo"), -1))
                        TR_Fix_RecPayType_ID = Convert.ToInt32(Validating.GetNumericValue(TR_RecPayH_Table.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                        TR_Fix_RecPayHType_ID = Convert.ToInt32(Validating.GetNumericValue(TR_RecPayH_Table.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                    End If
                    ' Type 1 posts the rows as part of a receipt and type 2 as part of a payment
                    ' notice; the row kind stored on each line follows this choice.
                    Select Case TR_Fix_RecPayType_ID
                        Case 1
                            GN_DocTypeTitle_ = "رسید دریافت شماره " & DocNo.ToString & " "
                            DocAutoExt_Mode = ERP_Common.Enums.AC_Fix_AutoDoc.RecPay_Recive
                        Case 2
                            GN_DocTypeTitle_ = "اعلامیه پرداخت شماره " & DocNo.ToString & " "
                            DocAutoExt_Mode = ERP_Common.Enums.AC_Fix_AutoDoc.RecPay_Payment
                    End Select
                End If

                ' One AC_DocD instance writes both rows, and the counters below are reset so row
                ' numbering restarts at 1 for this event.
                Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
                ChequeRecD_DocRowID = 0 : ChequeRecD_DocRowNumber = 0
                If TR_RecPayH_Mode = True Then

                Else
                    'دستی
                    DocAutoExt_Mode = ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecive_Back
                End If

                '                     بدهکار              بستانکار
                'چک دریافتی نزد صندوق     
                'اشخاص                      
                '----------------------------------------------------
                Dim UniqueIdentifier_ As String = ""
                ' The row text is built as a fixed event word, then the number label with the
                ' serial, then bank, branch and account, each followed by a space. With serial
                ' 123456 and an empty branch, the result is the word, the label, "123456 ", the
                ' bank name, then two spaces, the account and a trailing space.
                Dim DocRowDesc As String = ""
                DocRowDesc = DocRowDesc & "استرداد چک "
                DocRowDesc = DocRowDesc & "شماره " & ChequeSerial.ToString & " "
                DocRowDesc = DocRowDesc & BankName & " "
                DocRowDesc = DocRowDesc & ShobeName & " "
                DocRowDesc = DocRowDesc & BankAccount & " "

                Dim DocRow_SourceID As Long = -1

                ' The source id stored on each row points back to whatever produced it: the
                ' receive/pay header when called in that mode, otherwise the cheque operation row.
                If TR_RecPayH_Mode = True Then
                    DocRow_SourceID = TR_RecPayH_ID_
                Else
                    DocRow_SourceID = TR_ChequeRecD_ID_
                End If

                ' Only the INSERT branch writes rows.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        '1 --------------------------------------------- بدهکار
                        'چک دریافتی نزد صندوق
                        UniqueIdentifier_ = Functions.Get_UniqueIdentifier.ToString

                        ' Get_New_SortInDocH is asked again before each insert, so the debit and
                        ' the credit each get the next sort position in the document header rather
                        ' than sharing one.
                        ChequeRecD_DocRowID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        ' ChequeRecD_DocRowNumber counts rows within this call only: 1 for the
                        ' debit, 2 for the credit.
                        ChequeRecD_DocRowNumber += 1
                        ' Debit row: Amount in the debit column and 0 in the credit column. For a
                        ' total of 250000 the debit is 250000, and the credit row below mirrors
                        ' it, so the entry balances. UniqueIdentifier_ is a fresh unique identifier per row.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Recievable, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, Amount, 0, ChequeRecD_DocRowID, DocAutoExt_Mode, DocRow_SourceID, ChequeRecD_DocRowNumber, DocRowDesc, UniqueIdentifier_) Then
                            Exit Function
                        End If
                        '----------------------------------------------------++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        UniqueIdentifier_ = Functions.Get_UniqueIdentifier.ToString
                        '2 --------------------------------------------- بستانکار
                        'حسابها پرداختنی به شخص
                        ChequeRecD_DocRowID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        ChequeRecD_DocRowNumber += 1
                        ' Credit row on the payer's payable heading, carrying the payer's float
                        ' id. If this insert fails, the debit row already written is not removed
                        ' here; the method just returns False.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Payable, AC_AccountFloat_ID_, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, 0, Amount, ChequeRecD_DocRowID, DocAutoExt_Mode, DocRow_SourceID, ChequeRecD_DocRowNumber, DocRowDesc, UniqueIdentifier_) Then
                            Exit Function
                        End If
                        '----------------------------------------------------
                        '----------------------------------------------------
                    Case AutoDocMode.DELETE

                    Case AutoDocMode.UPDATE

                End Select
                ' Reached only when no Exit Function fired, so True means both the lookups and the
                ' inserts in the chosen mode completed.
                TR_ChequeRecD_5 = True

            Catch ex As Exception
                ' Any exception is turned into a False return, with the VB Err object's
                ' description and number copied onto Err_ and the routine name recorded, so
                ' callers must check the result rather than catch.
                Err_.ErrDesc = Err.Description : Err_.ErrNumber = Err.Number : Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_5"
            End Try
        End Function

        ''' <summary>
        ''' Posts the entry for a cheque that comes back from the bank account it was sent to for
        ''' collection: debit the coffer's cheque-receivable heading, credit that bank account's
        ''' cheques-in-collection heading, for the cheque total. This reverses the collection
        ''' hand-off and returns the cheque to the coffer. The source id on both rows is always the
        ''' cheque operation row.
        ''' </summary>
        Public Function TR_ChequeRecD_6(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode) As Boolean
            TR_ChequeRecD_6 = False
            Try

                Dim AC_AccountTree_ID_RecievableInCallectionInBank, AC_AccountTree_ID_Recievable As Long
                Dim DocAutoExt_Mode As ERP_Common.Enums.AC_Fix_AutoDoc
                Dim ChequeRecD_DocRowNumber As Integer
                Dim ChequeRecD_DocRowID As Long
                Dim GN_Person_ID As Long = -1
                Dim Tr_ChequeRecH_ID As Long = -1
                Dim BankName, ShobeName, BankAccount, ChequeSerial As String
                BankName = "" : ShobeName = "" : BankAccount = "" : ChequeSerial = ""
                Dim Amount As Decimal = 0
                Dim TR_BankAccount_ID As Long = -1
                Dim TR_Coffer_ID As Long = -1

                Tr_ChequeRecH_ID = -1
                Dim Tr_ChequeRec As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                Dim Tr_ChequeRec_Table As DataTable = Tr_ChequeRec.Select_By_RowID(TR_ChequeRecD_ID_)
                If Tr_ChequeRec_Table.Rows.Count > 0 Then
                    Tr_ChequeRecH_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRec_Table.Rows(0)("TR_ChequeRecH_ID"), -1))
                    ' Here the operation row supplies the bank account the cheque was in, which
                    ' selects the in-collection heading below.
                    TR_BankAccount_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRec_Table.Rows(0)("TR_BankAccount_ID"), -1))
                Else
                    PublicVariables.Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Function
                End If

                Dim Tr_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                Dim Tr_ChequeRecH_Table As DataTable = Tr_ChequeRecH.Select_By_RowID(Tr_ChequeRecH_ID)
                If Tr_ChequeRecH_Table.Rows.Count > 0 Then
                    GN_Person_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRecH_Table.Rows(0)("GN_Person_ID"), -1))
                    Amount = Validating.GetNumericValue(Tr_ChequeRecH_Table.Rows(0)("Tot"), -1)
                    BankName = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("BankName"), "")
                    ShobeName = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("ShobeName"), "")
                    BankAccount = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("BankAccountNo"), "")
                    ChequeSerial = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("Serial"), "")
                    ' The coffer comes from the header, so the cheque returns to the coffer
                    ' recorded on the header.
                    TR_Coffer_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRecH_Table.Rows(0)("TR_Coffer_ID"), -1))
                Else
                    PublicVariables.Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Function
                End If


                'پیدا کردن سرفصل اسناد دریافتنی در جریان وصول 
                Dim AC_AccountTree_Funcs As New AC_AccountTree_ForOtherParts
                ' Kind code 7 is looked up against the bank account, while kind 6 below is looked
                ' up against the coffer, so each side needs its own owner id to have been read.
                AC_AccountTree_ID_RecievableInCallectionInBank = AC_AccountTree_Funcs.Get_AC_AccountTree_ID(7, TR_BankAccount_ID)
                If AC_AccountTree_ID_RecievableInCallectionInBank = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی در جریان وصول حساب بانکی یافت نشد"
                    Exit Function
                End If
                'پیدا کردن سرفصل اسناد دریافتنی نزد صندوق
                AC_AccountTree_ID_Recievable = AC_AccountTree_Funcs.Get_AC_AccountTree_ID(6, TR_Coffer_ID)
                ' Both headings must resolve before any row is written; a -1 on either stops the
                ' method with False and nothing inserted.
                If AC_AccountTree_ID_Recievable = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای اسناد دریافتنی نزد صندوق یافت نشد"
                    Exit Function
                End If

                ' Rows are written through the shared transaction and connection, and numbering
                ' restarts at 1 for this event.
                Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
                ChequeRecD_DocRowID = 0 : ChequeRecD_DocRowNumber = 0
                ' The row kind is fixed in this method, with no header-dependent choice as in
                ' TR_ChequeRecD_5.
                DocAutoExt_Mode = ERP_Common.Enums.AC_Fix_AutoDoc.BankRecive_CHK_Edit

                '                     بدهکار              بستانکار
                ' چک دریافتی در جریان   
                ' چک دریافتی نزد صندوق    
                '-----------------------------------------------------------
                Dim UniqueIdentifier_ As String = ""
                Dim DocRowDesc As String = ""
                ' Same description layout as the other events, with only the leading event word
                ' changed.
                DocRowDesc = DocRowDesc & "برگشت در حساب بانکی چک "
                DocRowDesc = DocRowDesc & "شماره " & ChequeSerial.ToString & " "
                DocRowDesc = DocRowDesc & BankName & " "
                DocRowDesc = DocRowDesc & ShobeName & " "
                DocRowDesc = DocRowDesc & BankAccount & " "

                ' Only INSERT writes rows.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        '1 --------------------------------------------- بدهکار
                        'چک دریافتی نزد صندوق
                        UniqueIdentifier_ = Functions.Get_UniqueIdentifier.ToString
                        ' Each row asks for its own next sort position in the header before being
                        ' inserted.
                        ChequeRecD_DocRowID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        ChequeRecD_DocRowNumber += 1
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_Recievable, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, Amount, 0, ChequeRecD_DocRowID, DocAutoExt_Mode, TR_ChequeRecD_ID_, ChequeRecD_DocRowNumber, DocRowDesc, UniqueIdentifier_) Then
                            Exit Function
                        End If
                        '----------------------------------------------------
                        UniqueIdentifier_ = Functions.Get_UniqueIdentifier.ToString
                        '1 --------------------------------------------- بستانکار
                        'چک دریافتی در جریان
                        ChequeRecD_DocRowID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        ChequeRecD_DocRowNumber += 1
                        ' Credit row: 0 debit and Amount credit on the in-collection heading, with
                        ' no float id, so the debit and credit totals are equal.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_RecievableInCallectionInBank, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, 0, Amount, ChequeRecD_DocRowID, DocAutoExt_Mode, TR_ChequeRecD_ID_, ChequeRecD_DocRowNumber, DocRowDesc, UniqueIdentifier_) Then
                            Exit Function
                        End If
                        '----------------------------------------------------
                    Case AutoDocMode.DELETE

                    Case AutoDocMode.UPDATE

                End Select
                ' True only when both lookups succeeded and, for INSERT, both rows were inserted.
                TR_ChequeRecD_6 = True

            Catch ex As Exception
                ' Exceptions are reported through Err_ with this routine's name, and the function
                ' keeps its False value.
                Err_.ErrDesc = Err.Description : Err_.ErrNumber = Err.Number : Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_6"
            End Try
        End Function

        ''' <summary>
        ''' Posts the entry for a cheque collected into a bank account: debit that account's balance
        ''' heading, credit its cheques-in-collection heading, for the cheque total. Both headings
        ''' are keyed by the same bank account id read from the cheque operation row. So the amount
        ''' moves out of "in collection" and into the balance, the same heading TR_ChequeRecD_6
        ''' credits when the cheque comes back instead.
        ''' </summary>
        Public Function TR_ChequeRecD_7(ByVal TR_ChequeRecD_ID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal AutoDocMode_ As AutoDocMode) As Boolean
            TR_ChequeRecD_7 = False
            Try

                Dim AC_AccountTree_ID_RecievableInCallectionInBank, AC_AccountTree_ID_BankAccount As Long
                Dim DocAutoExt_Mode As ERP_Common.Enums.AC_Fix_AutoDoc
                Dim ChequeRecD_DocRowNumber As Integer
                Dim ChequeRecD_DocRowID As Long
                Dim Tr_ChequeRecH_ID As Long = -1
                Dim BankName, ShobeName, BankAccount, ChequeSerial As String
                BankName = "" : ShobeName = "" : BankAccount = "" : ChequeSerial = ""
                Dim Amount As Decimal = 0
                Dim TR_BankAccount_ID As Long = -1

                Tr_ChequeRecH_ID = -1
                Dim Tr_ChequeRec As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                Dim Tr_ChequeRec_Table As DataTable = Tr_ChequeRec.Select_By_RowID(TR_ChequeRecD_ID_)
                If Tr_ChequeRec_Table.Rows.Count > 0 Then
                    Tr_ChequeRecH_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRec_Table.Rows(0)("TR_ChequeRecH_ID"), -1))
                    ' The bank account id drives both heading lookups, so if it is missing (-1)
                    ' both lookups receive -1 as the owner.
                    TR_BankAccount_ID = Convert.ToInt64(Validating.GetNumericValue(Tr_ChequeRec_Table.Rows(0)("TR_BankAccount_ID"), -1))
                Else
                    PublicVariables.Err_.ErrDesc = "عملیات چک دریافتی یافت نشد"
                    Exit Function
                End If

                Dim Tr_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                Dim Tr_ChequeRecH_Table As DataTable = Tr_ChequeRecH.Select_By_RowID(Tr_ChequeRecH_ID)
                If Tr_ChequeRecH_Table.Rows.Count > 0 Then
                    ' Only the total and the descriptive text are needed from the header for this
                    ' event; coffer and payer are not read.
                    Amount = Validating.GetNumericValue(Tr_ChequeRecH_Table.Rows(0)("Tot"), -1)
                    BankName = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("BankName"), "")
                    ShobeName = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("ShobeName"), "")
                    BankAccount = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("BankAccountNo"), "")
                    ChequeSerial = Validating.GetStringValue(Tr_ChequeRecH_Table.Rows(0)("Serial"), "")
                Else
                    PublicVariables.Err_.ErrDesc = "چک دریافتی یافت نشد"
                    Exit Function
                End If


                'پیدا کردن سرفصل اسناد دریافتنی در جریان وصول 
                Dim AC_AccountTree_Funcs As New AC_AccountTree_ForOtherParts
                ' The in-collection heading is resolved first and the balance heading (kind 1)
                ' second; either one missing stops the method before any row is written.
                AC_AccountTree_ID_RecievableInCallectionInBank = AC_AccountTree_Funcs.Get_AC_AccountTree_ID(7, TR_BankAccount_ID)
                If AC_AccountTree_ID_RecievableInCallectionInBank = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اسناد دریافتنی در جریان وصول حساب بانکی یافت نشد"
                    Exit Function
                End If
                'پیدا کردن سرفصل موجودی حساب بانکی
                AC_AccountTree_ID_BankAccount = AC_AccountTree_Funcs.Get_AC_AccountTree_ID(1, TR_BankAccount_ID)
                If AC_AccountTree_ID_BankAccount = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                    Exit Function
                End If

                Dim AC_DocD_ As New AC_DocD(Transaction_, Connection_)
                ChequeRecD_DocRowID = 0 : ChequeRecD_DocRowNumber = 0
                ' Row kind for a collected cheque, fixed for both rows of this entry.
                DocAutoExt_Mode = ERP_Common.Enums.AC_Fix_AutoDoc.BankRecive_CHK

                '                     بدهکار              بستانکار
                '   حسابهای بانکی
                ' چک دریافتی در جریان 
                '-----------------------------------------------------------
                Dim UniqueIdentifier_ As String = ""
                Dim DocRowDesc As String = ""
                ' Same layout as the other descriptions: event word, number label and serial,
                ' bank, branch and account, each followed by a space.
                DocRowDesc = DocRowDesc & "وصول در حساب بانکی چک "
                DocRowDesc = DocRowDesc & "شماره " & ChequeSerial.ToString & " "
                DocRowDesc = DocRowDesc & BankName & " "
                DocRowDesc = DocRowDesc & ShobeName & " "
                DocRowDesc = DocRowDesc & BankAccount & " "

                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT
                        '1 --------------------------------------------- بدهکار
                        'حسابهای بانکی 
                        UniqueIdentifier_ = Functions.Get_UniqueIdentifier.ToString

                        ChequeRecD_DocRowID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        ChequeRecD_DocRowNumber += 1
                        ' Debit row on the bank balance heading for the full Amount, with no float
                        ' id, tagged with the cheque operation row as its source.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_BankAccount, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, Amount, 0, ChequeRecD_DocRowID, DocAutoExt_Mode, TR_ChequeRecD_ID_, ChequeRecD_DocRowNumber, DocRowDesc, UniqueIdentifier_) Then
                            Exit Function
                        End If
                        '----------------------------------------------------
                        UniqueIdentifier_ = Functions.Get_UniqueIdentifier.ToString

                        '1 --------------------------------------------- بستانکار
                        'چک دریافتی در جریان
                        ChequeRecD_DocRowID = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                        ChequeRecD_DocRowNumber += 1
                        ' Credit row that balances the debit above. A failure here returns False
                        ' with the debit row already inserted.
                        If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_RecievableInCallectionInBank, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, 0, Amount, ChequeRecD_DocRowID, DocAutoExt_Mode, TR_ChequeRecD_ID_, ChequeRecD_DocRowNumber, DocRowDesc, UniqueIdentifier_) Then
                            Exit Function
                        End If
                        '----------------------------------------------------
                    Case AutoDocMode.DELETE

                    Case AutoDocMode.UPDATE

                End Select
                ' Success is reported only after every step above completed without an early exit.
                TR_ChequeRecD_7 = True

            Catch ex As Exception
                ' Errors are reported through Err_ under this routine's name, and the method
                ' returns False.
                Err_.ErrDesc = Err.Description : Err_.ErrNumber = Err.Number : Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_ChequeRecD_7"
            End Try
        End Function

#End Region


#End Region

    End Class
End Namespace
