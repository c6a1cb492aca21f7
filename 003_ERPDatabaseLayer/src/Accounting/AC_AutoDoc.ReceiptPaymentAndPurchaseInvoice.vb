' Builds accounting-document articles from two kinds of source records: a grouped treasury
' receipt/payment header and a purchase invoice. TR_RecPayH_1 sends each detail item of the header
' to its matching per-item routine in AC_AutoDoc, then reads the resulting articles back grouped
' by account and reinserts one article per group into the target document. PR_InvoiceH_1 reads the
' invoice totals and resolves the accounts it needs before writing anything. In INSERT mode it
' then posts debit articles for purchases, tax and increases, and credit articles for discounts,
' decreases and the vendor. Both methods return False on failure and report errors through the
' class's shared Err_ object.
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.Purchase

Namespace Accounting
Partial Public Class AC_AutoDoc

    ''' <summary>
    ''' این روال برای تولید سند حسابداری مربوط به یک سند گروهی رسید و پرداخت استفاده می شود
    ''' </summary>
    Public Function TR_RecPayH_1(ByVal TR_RecPayH_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AutoDocMode) As Boolean

        ' Auto-doc kind for this header. It is used three times: to read the grouped articles, to
        ' call Delete_3, and to tag the reinserted articles, so all three must see the same value.
        Dim AECL_ As ERP_Common.Enums.AC_Fix_AutoDoc = Nothing

        '----------------------------------------------------------------

        TR_RecPayH_1 = False

        Try
            ' These -1 and empty defaults remain if the header row is not found.
            Dim DocNo As Int64 = -1
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim DocDesc As String = ""

            Dim RecPayHObj As New TR_RecPayH(Transaction_, Connection_)
            ' Only the first row is read. Select_By_RowID is called with a single row id.
            Dim RecPayHDt = RecPayHObj.Select_By_RowID(TR_RecPayH_ID_)
            If RecPayHDt.Rows.Count > 0 Then
                DocNo = GetNumericValue(RecPayHDt.Rows(0)("DocNo"), -1)
                TR_Fix_RecPayType_ID = GetNumericValue(RecPayHDt.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                TR_Fix_RecPayHType_ID = GetNumericValue(RecPayHDt.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
            End If

            ' The receive/payment type sets both the description prefix and AECL_. For example,
            ' Receive with DocNo 57 gives the receive prefix, then 57, then a trailing space.
            Select Case TR_Fix_RecPayType_ID
                Case GN_Fix_RecPayType.Receive
                    DocDesc = "رسید دریافت شماره " & DocNo.ToString & " "
                    AECL_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_Rec
                Case GN_Fix_RecPayType.Payment
                    DocDesc = "اعلامیه پرداخت شماره " & DocNo.ToString & " "
                    AECL_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_Pay
            End Select


            '------------------از اینجا شروع می کنیم در جدول گردش  'اقلام سندهای مالی' استفاده شده در سند گروهی رسید و پرداخت را بخوانیم

            Dim RecPayDObj As New TR_RecPayD
            ' Loads every detail item of the header. Each item's RecordRowID points into a
            ' different treasury table, depending on its detail type.
            Dim RecPayDDt = RecPayDObj.Select_All(TR_RecPayH_ID_, "")
            ' Each routine below writes its own articles into AC_DocH_ID_. They run one at a time,
            ' and the first failure stops the loop.
            For R As Integer = 0 To RecPayDDt.Rows.Count - 1
                Dim TR_Fix_RecPayDType_ID As Integer = GetNumericValue(RecPayDDt.Rows(R)("TR_Fix_RecPayDType_ID"), -1)
                Dim RecordRowID As Int64 = GetNumericValue(RecPayDDt.Rows(R)("RecordRowID"), -1)
                ' Every routine receives True here, plus TR_RecPayH_ID_ as an extra reference id.
                Const HaveRecPay As Boolean = True
                Select Case TR_Fix_RecPayDType_ID
                    Case GN_Fix_RecPayDType.ChequeRec


                        'ChequeRecD_5
                        If Not Me.TR_ChequeRecD_5(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            ' Returns False, because the result was set to False before the Try,
                            ' and skips the grouping step. Err_ is not written here, so it holds
                            ' whatever the called routine left in it.
                            Exit Function
                        End If



                    ' Bank-to-bank and coffer-to-coffer items pass the detail row id directly to
                    ' their routines.
                    Case GN_Fix_RecPayDType.BankToBank


                        'BankToBank_1
                        If Not Me.TR_BankToBank_1(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                    Case GN_Fix_RecPayDType.CofferToCoffer


                        'CofferToCoffer_1
                        If Not Me.TR_CofferToCoffer_1(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                    ' BankTransaction goes to TR_BankTransaction_2, while BankTransfer further
                    ' down goes to TR_BankTransaction_1.
                    Case GN_Fix_RecPayDType.BankTransaction


                        'BankTransaction_2
                        If Not Me.TR_BankTransaction_2(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                    ' Cheque discount and cheque defrayment items both use cheque-receipt detail
                    ' routines, but with different suffixes (4 and 3).
                    Case GN_Fix_RecPayDType.ChequeRecDiscount


                        'ChequeRecD_4
                        If Not Me.TR_ChequeRecD_4(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If


                    ' Paid-cheque submit and return go to the cheque-pay detail routines 0 and 2.
                    Case GN_Fix_RecPayDType.ChequePaySubmit


                        'ChequePayD_0
                        If Not Me.TR_ChequePayD_0(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If


                    Case GN_Fix_RecPayDType.ChequePayReturn


                        'ChequePayD_2
                        If Not Me.TR_ChequePayD_2(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If


                    ' For CashRec, RecordRowID is a cheque-receipt detail row, but TR_ChequeRecH_1
                    ' works on the header. The header id is therefore looked up first. If the
                    ' detail row is missing, -1 is passed on.
                    Case GN_Fix_RecPayDType.CashRec

                        Dim ChequeRecH_ID As Int64 = -1

                        Dim ChequeRecDObj As New TR_ChequeRecD
                        Dim ChequeRecDDt = ChequeRecDObj.Select_By_RowID(RecordRowID)
                        If ChequeRecDDt.Rows.Count > 0 Then
                            ChequeRecH_ID = GetNumericValue(ChequeRecDDt.Rows(0)("TR_ChequeRecH_ID"), -1)
                        End If


                        'ChequeRecH_1
                        If Not Me.TR_ChequeRecH_1(ChequeRecH_ID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If


                    ' CashRecReturn maps the cash detail row to its TR_SafteH_ID and calls the
                    ' header-level TR_SafteH_2. If no row is found, -1 is passed.
                    Case GN_Fix_RecPayDType.CashRecReturn

                        Dim CashH_ID As Int64 = -1

                        Dim CashDObj As New TR_SafteD
                        Dim CashDDt = CashDObj.Select_By_RowID(RecordRowID)
                        If CashDDt.Rows.Count > 0 Then
                            CashH_ID = GetNumericValue(CashDDt.Rows(0)("TR_SafteH_ID"), -1)
                        End If


                        'SafteH_2
                        If Not Me.TR_SafteH_2(CashH_ID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                    ' Unlike CashRecReturn, CashPayReturn passes the detail row id straight to the
                    ' detail-level TR_SafteD_2.
                    Case GN_Fix_RecPayDType.CashPayReturn


                        'SafteD_2
                        If Not Me.TR_SafteD_2(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                    ' Same header lookup as CashRecReturn, but the result goes to TR_SafteH_1.
                    Case GN_Fix_RecPayDType.CashPay

                        Dim CashH_ID As Int64 = -1

                        Dim CashDObj As New TR_SafteD
                        Dim CashDDt = CashDObj.Select_By_RowID(RecordRowID)
                        If CashDDt.Rows.Count > 0 Then
                            CashH_ID = GetNumericValue(CashDDt.Rows(0)("TR_SafteH_ID"), -1)
                        End If


                        'SafteH_1
                        If Not Me.TR_SafteH_1(CashH_ID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If


                    ' Cheque receipt returns go to cheque-receipt detail routine 8.
                    Case GN_Fix_RecPayDType.ChequeRecReturn


                        'ChequeRecD_8
                        If Not Me.TR_ChequeRecD_8(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                    ' Cash pay increases use the detail-level TR_SafteD_1 with the detail row id.
                    Case GN_Fix_RecPayDType.CashPayIncrease


                        'SafteD_1
                        If Not Me.TR_SafteD_1(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                    ' BankTransfer is routed to TR_BankTransaction_1.
                    Case GN_Fix_RecPayDType.BankTransfer

                        'BankTransaction_1
                        If Not Me.TR_BankTransaction_1(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                    ' Paid-cheque defrayment goes to cheque-pay detail routine 3.
                    Case GN_Fix_RecPayDType.ChequePayDefrayment


                        'ChequePayD_3
                        If Not Me.TR_ChequePayD_3(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If


                    ' Received-cheque defrayment goes to cheque-receipt detail routine 3.
                    Case GN_Fix_RecPayDType.ChequeRecDefrayment


                        'ChequeRecD_3
                        If Not Me.TR_ChequeRecD_3(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If


                    ' Cash endorsement items are split by direction: pay goes to TR_Cash_2 and rec
                    ' goes to TR_Cash_1. Any detail type not listed in this Select Case writes
                    ' nothing and does not fail.
                    Case GN_Fix_RecPayDType.CashPayEndorsement


                        'Cash_2
                        If Not Me.TR_Cash_2(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If


                    Case GN_Fix_RecPayDType.CashRecEndorsement


                        'Cash_1
                        If Not Me.TR_Cash_1(RecordRowID, AC_DocH_ID_, AutoDocMode_, HaveRecPay, TR_RecPayH_ID_) Then
                            Exit Function
                        End If

                End Select
            Next

            '----------------------------------------------------------------تا اینجا همه اقلامی که در سندهمگام وجود داشته را معادل با یک سند حسابداری کرده بودیم و بر اساس تنها با توجه به فلگ - در مقابل نوع سند در پایگاه داده -سند حسابداری تولید شده است
            Dim objDM As New AC_DocD(Transaction_, Connection_)

            ' The grouped totals must be read before Delete_3 runs. Each row holds one
            ' account/float/expense-center/project combination with its summed debit (Sum_BedTot)
            ' and credit (Sum_BesTot), all held in AutoDocDt.
            Dim AutoDocDt = objDM.Select_AutoDoc_Articles_Grouped(AECL_, TR_RecPayH_ID_, "")
            ' A failed delete jumps to ExitFunction and returns False. Err_ is not filled here.
            If Not objDM.Delete_3(AECL_, TR_RecPayH_ID_) Then GoTo ExitFunction


            '------------------اینجا آخرین سند حسابداری مورد نظر را درج می کنیم 
            Dim ArticleUniqueId = ""
            ' SortInDocH and RowNo are shared across all reinserted articles. RowNo counts only
            ' the articles this loop inserts.
            Dim SortInDocH As Int64 = 0
            Dim RowNo As Integer = 0
            ' One article is inserted per grouped row. If AutoDocDt is empty, nothing is inserted
            ' and the method still returns True.
            For R As Integer = 0 To AutoDocDt.Rows.Count - 1

                ' A missing dimension column falls back to -1, the same "none" value that
                ' PR_InvoiceH_1 passes explicitly for unused dimensions.
                Dim AC_AccountTree_ID As Int64 = GetNumericValue(AutoDocDt.Rows(R)("AC_AccountTree_ID"), -1)
                Dim AC_AccountFloat_ID As Int64 = GetNumericValue(AutoDocDt.Rows(R)("AC_AccountFloat_ID"), -1)
                Dim AC_ExpenseCenter_ID As Int64 = GetNumericValue(AutoDocDt.Rows(R)("AC_ExpenseCenter_ID"), -1)
                Dim AC_Project_ID As Int64 = GetNumericValue(AutoDocDt.Rows(R)("AC_Project_ID"), -1)
                ' Debit and credit sums also fall back to -1 when the column is null.
                Dim BedTot = GetNumericValue(AutoDocDt.Rows(R)("Sum_BedTot"), -1)
                Dim BesTot = GetNumericValue(AutoDocDt.Rows(R)("Sum_BesTot"), -1)

                ' Every reinserted article gets a fresh identifier.
                ArticleUniqueId = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()

                ' A new sort position is fetched before each insert, so each article is placed
                ' after the ones already in AC_DocH_ID_.
                SortInDocH = objDM.Get_New_SortInDocH(AC_DocH_ID_)

                ' RowNo runs 1, 2, 3 and so on, following AutoDocDt's row order.
                RowNo += 1

                ' Tagged with the TreasuryAndNotes system and the same AECL_/TR_RecPayH_ID_ pair
                ' used for the grouped select and Delete_3. All articles share the header's
                ' DocDesc.
                If Not objDM.Insert_(AC_DocH_ID_, AC_AccountTree_ID, _
                                      AC_AccountFloat_ID, AC_ExpenseCenter_ID, AC_Project_ID, Enums.GN_Fix_Systems.TreasuryAndNotes, _
                                      BedTot, BesTot, _
                                      SortInDocH, AECL_, TR_RecPayH_ID_, RowNo, DocDesc, ArticleUniqueId) Then GoTo ExitFunction

            Next
            ' Reached only when every detail routine, the delete and every insert succeeded.
            TR_RecPayH_1 = True
        Catch ex As Exception
            ' Unexpected exceptions are recorded in Err_ with this routine's full name. The
            ' function then returns False.
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.TR_RecPayH_1"
        End Try
' Common exit target for GoTo. The return value is whatever was last assigned, which is False on
' every path that jumps here.
ExitFunction:
    End Function

    ''' <summary>
    ''' Posts the purchase-invoice articles into AC_DocH_ID_. All account ids are resolved and
    ''' checked before the first insert, so a missing account fails the call before any article is
    ''' written.
    ''' </summary>
    Public Function PR_InvoiceH_1(ByVal PR_InvoiceH_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AutoDocMode) As Boolean

        Dim AECL_ As ERP_Common.Enums.AC_Fix_AutoDoc = Nothing
        ' Each account below is resolved by Get_AC_AccountTree_ID, and -1 means "not found".
        Dim AC_AccountTree_Purchase As Int64
        Dim AC_AccountTree_PurchaseTax As Int64
        Dim AC_AccountTree_PurchaseDiscount As Int64
        Dim AC_AccountTree_Vendor As Int64
        Dim AC_AccountFloat_Vendor As Int64
        Dim SortInDocH As Int64 = 0
        Dim PayableTot As Decimal = 0
        ' The invoice stores a person/person-type link id. It is converted to the real person id
        ' further down.
        Dim GN_Person_GN_Fix_PersonType_ID_Vendor As Int64 = -1
        Dim GN_Person_ID_Vendor As Int64 = -1
        Dim PR_AccDocPatternType_InvoiceH_ID As Int64 = -1
        ' Read from app settings. Only the value 1 writes the purchase debit article.
        Dim InventoryRecordSystem As Int32 = -1
        '----------------------------------------------------------------

        PR_InvoiceH_1 = False

        Try
            Dim DocNo As Int64 = -1
            Dim FDate As String = ""
            Dim DiscountTot As Decimal = 0
            Dim SumDiscountItemTot As Decimal = 0
            Dim TaxTot As Decimal = 0
            Dim SumTaxItemTot As Decimal = 0
            Dim SumItemTot As Decimal = 0
            Dim objDMH As New PR_InvoiceH
            Dim DMHdt = objDMH.Select_By_RowID(PR_InvoiceH_ID_)
            ' Amount fields fall back to 0 and id fields to -1 when the column is null.
            If DMHdt.Rows.Count > 0 Then
                DocNo = GetNumericValue(DMHdt.Rows(0)("DocNo"), -1)
                FDate = GetStringValue(DMHdt.Rows(0)("FDate"), "")
                DiscountTot = GetNumericValue(DMHdt.Rows(0)("DiscountTot"), 0)
                SumDiscountItemTot = GetNumericValue(DMHdt.Rows(0)("SumDiscountItemTot"), 0)
                TaxTot = GetNumericValue(DMHdt.Rows(0)("TaxTot"), 0)
                SumTaxItemTot = GetNumericValue(DMHdt.Rows(0)("SumTaxItemTot"), 0)
                SumItemTot = GetNumericValue(DMHdt.Rows(0)("SumItemTot"), 0)
                PayableTot = GetNumericValue(DMHdt.Rows(0)("PayableTot"), 0)
                GN_Person_GN_Fix_PersonType_ID_Vendor = GetNumericValue(DMHdt.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Vendor"), -1)
                PR_AccDocPatternType_InvoiceH_ID = GetNumericValue(DMHdt.Rows(0)("PR_AccDocPatternType_InvoiceH_ID"), -1)
            Else
                ' The message is set without an error number, and the method returns False.
                Err_.ErrDesc = "فاکتور خرید در پایگاه داده یافت نشد"
                GoTo ExitFunction
            End If
            '-----------------
            Dim objDM As New GN_AppSetting
            InventoryRecordSystem = objDM.Get_InventoryRecordSystem
            '-----------------
            Dim objDMPT As New GN_Person_GN_Fix_PersonType
            ' The person id keys both the vendor account lookup and the vendor float lookup.
            GN_Person_ID_Vendor = objDMPT.Get_GN_Person_ID(GN_Person_GN_Fix_PersonType_ID_Vendor)
            '-----------------
            Dim objAC As New AC_AccountTree_ForOtherParts
            ' Purchase, tax and discount accounts are keyed by the invoice's accounting-pattern
            ' type. The vendor account is keyed by the person id.
            AC_AccountTree_Purchase = objAC.Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree.Purchase, PR_AccDocPatternType_InvoiceH_ID)
            ' A missing purchase account is fatal only when InventoryRecordSystem is 1, because
            ' only that mode posts to it.
            If AC_AccountTree_Purchase = -1 And InventoryRecordSystem = 1 Then
                Err_.ErrDesc = "سر فصل مربوط به خرید یافت نشد"
                GoTo ExitFunction
            End If
            '-----------------
            AC_AccountTree_PurchaseTax = objAC.Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree.PurchaseTax, PR_AccDocPatternType_InvoiceH_ID)
            ' A missing tax account is fatal only when there is tax to post. For example, TaxTot 0
            ' plus SumTaxItemTot 0 lets -1 pass.
            If AC_AccountTree_PurchaseTax = -1 And TaxTot + SumTaxItemTot > 0 Then
                Err_.ErrDesc = "سر فصل مربوط به مالیات خرید یافت نشد"
                GoTo ExitFunction
            End If
            '-----------------
            AC_AccountTree_PurchaseDiscount = objAC.Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree.PurchaseDiscount, PR_AccDocPatternType_InvoiceH_ID)
            ' Same rule for discounts: invoice-level plus item-level discount must be above zero
            ' for a missing account to matter.
            If AC_AccountTree_PurchaseDiscount = -1 And DiscountTot + SumDiscountItemTot > 0 Then
                Err_.ErrDesc = "سر فصل مربوط به تخفیفات خرید یافت نشد"
                GoTo ExitFunction
            End If
            '-----------------
            AC_AccountTree_Vendor = objAC.Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree.Vendor, GN_Person_ID_Vendor)
            ' The vendor account is always required, even when PayableTot is 0.
            If AC_AccountTree_Vendor = -1 Then
                Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                GoTo ExitFunction
            End If
            '=============================================================================================
            AC_AccountFloat_Vendor = -1
            Dim objPerson As New GN_Person
            ' The float result is not checked, so -1 can reach the vendor insert.
            AC_AccountFloat_Vendor = objPerson.Get_AC_AccountFloat_ID(GN_Person_ID_Vendor)
            '-----------------------------------------------------------------------------------------------
            Dim objDMD As New AC_DocD(Transaction_, Connection_)
            Dim RowNo As Integer = 0
            Dim ArticleUniqueId = ""
            Dim DocDesc As String = ""
            ' Every article of this invoice carries the invoice id as its reference, together with
            ' PR_InvoiceH_Buy.
            Dim AC_DocRefId As Int64 = PR_InvoiceH_ID_
            DocDesc &= "فاکتور خرید شماره " & DocNo & " به تاریخ " & FDate


            AECL_ = ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceH_Buy

            ' Only INSERT posts articles. For example, SumItemTot 1000, tax 40+50, one increase
            ' 10, discount 20+10, one decrease 5 and PayableTot 1065 give a total debit of 1100
            ' and a total credit of 30+5+1065 = 1100.
            Select Case AutoDocMode_
                Case AutoDocMode.INSERT


                    'سهم حسابهای خرید از بدهکار
                    If InventoryRecordSystem = 1 Then
                        ' The purchase debit equals the item total before tax and discounts, and
                        ' is skipped when the total is zero or negative.
                        If 0 < SumItemTot Then
                            ArticleUniqueId = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
                            SortInDocH = objDMD.Get_New_SortInDocH(AC_DocH_ID_)
                            RowNo += 1
                            If Not objDMD.Insert_(AC_DocH_ID_, AC_AccountTree_Purchase, -1, -1, -1, Enums.GN_Fix_Systems.Purchase, _
                                             SumItemTot, 0, SortInDocH, AECL_, AC_DocRefId, RowNo, DocDesc, ArticleUniqueId) Then GoTo ExitFunction
                        End If
                    ElseIf InventoryRecordSystem = 2 Then

                    End If

                    ' Invoice-level and item-level tax are posted as one combined debit article.
                    If 0 < TaxTot + SumTaxItemTot Then
                        ArticleUniqueId = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
                        SortInDocH = objDMD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowNo += 1
                        If Not objDMD.Insert_(AC_DocH_ID_, AC_AccountTree_PurchaseTax, -1, -1, -1, Enums.GN_Fix_Systems.Purchase, _
                                         TaxTot + SumTaxItemTot, 0, SortInDocH, AECL_, AC_DocRefId, RowNo, DocDesc, ArticleUniqueId) Then GoTo ExitFunction
                    End If

                    '------------------------------------افزایش ها

                    Dim objIncrease As New PR_InvoiceIncrease
                    ' Each increase row becomes its own debit article. There is no positive-amount
                    ' check, so a zero increase still creates an article.
                    Dim dt = objIncrease.Select_All(PR_InvoiceH_ID_, "")
                    For i As Integer = 0 To dt.Rows.Count - 1
                        Dim PR_InvoiceIncreaseType_ID As Int64 = GetNumericValue(dt.Rows(i)("PR_InvoiceIncreaseType_ID"), -1)
                        Dim IncreaseTot As Decimal = GetNumericValue(dt.Rows(i)("IncreaseTot"), 0)

                        ' Each increase type needs its own mapped account. A missing one stops the
                        ' loop, but articles inserted earlier in this call remain.
                        Dim AC_AccountTree_ID As Int64 = objAC.Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree.Increases, PR_InvoiceIncreaseType_ID)
                        If AC_AccountTree_ID = -1 Then
                            Err_.ErrDesc = "سر فصل مربوط به اضافات خرید یافت نشد"
                            GoTo ExitFunction
                        End If

                        ArticleUniqueId = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
                        SortInDocH = objDMD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowNo += 1
                        If Not objDMD.Insert_(AC_DocH_ID_, AC_AccountTree_ID, -1, -1, -1, Enums.GN_Fix_Systems.Purchase, _
                                         IncreaseTot, 0, SortInDocH, AECL_, AC_DocRefId, RowNo, DocDesc, ArticleUniqueId) Then GoTo ExitFunction
                    Next

                    '------------------------------------کاهشها

                    If 0 < DiscountTot + SumDiscountItemTot Then

                        ' Invoice-level and item-level discounts are posted as one combined credit
                        ' article.
                        ArticleUniqueId = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
                        SortInDocH = objDMD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowNo += 1
                        If Not objDMD.Insert_(AC_DocH_ID_, AC_AccountTree_PurchaseDiscount, -1, -1, -1, Enums.GN_Fix_Systems.Purchase, _
                                         0, DiscountTot + SumDiscountItemTot, SortInDocH, AECL_, AC_DocRefId, RowNo, DocDesc, ArticleUniqueId) Then GoTo ExitFunction
                    End If


                    Dim objDecrease As New PR_InvoiceDecrease
                    ' Each decrease row becomes a credit article on the account mapped to its
                    ' decrease type.
                    Dim Decreasedt = objDecrease.Select_All(PR_InvoiceH_ID_, "")
                    For i As Integer = 0 To Decreasedt.Rows.Count - 1
                        Dim PR_InvoiceDecreaseType_ID As Int64 = GetNumericValue(Decreasedt.Rows(i)("PR_InvoiceDecreaseType_ID"), -1)
                        Dim DecreaseTot As Decimal = GetNumericValue(Decreasedt.Rows(i)("DecreaseTot"), 0)

                        ' A missing decrease-type account stops processing in the same way as the
                        ' increase check.
                        Dim AC_AccountTree_ID As Int64 = objAC.Get_AC_AccountTree_ID(Enums.AC_Fix_AccountTree.Decreases, PR_InvoiceDecreaseType_ID)
                        If AC_AccountTree_ID = -1 Then
                            Err_.ErrDesc = "سر فصل مربوط به کسورات خرید یافت نشد"
                            GoTo ExitFunction
                        End If

                        ArticleUniqueId = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
                        SortInDocH = objDMD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowNo += 1
                        If Not objDMD.Insert_(AC_DocH_ID_, AC_AccountTree_ID, -1, -1, -1, Enums.GN_Fix_Systems.Purchase, _
                                         0, DecreaseTot, SortInDocH, AECL_, AC_DocRefId, RowNo, DocDesc, ArticleUniqueId) Then GoTo ExitFunction
                    Next

                    '------------------------------------

                    If PayableTot > 0 Then
                        ' The vendor credit is the only article carrying a float, and it is
                        ' written only when PayableTot is positive.
                        ArticleUniqueId = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
                        SortInDocH = objDMD.Get_New_SortInDocH(AC_DocH_ID_)
                        RowNo += 1
                        If Not objDMD.Insert_(AC_DocH_ID_, AC_AccountTree_Vendor, AC_AccountFloat_Vendor, -1, -1, Enums.GN_Fix_Systems.Purchase, _
                                             0, PayableTot, SortInDocH, AECL_, AC_DocRefId, RowNo, DocDesc, ArticleUniqueId) Then GoTo ExitFunction
                    End If

                Case AutoDocMode.UPDATE


            End Select
            ' Set only after the whole Select completes without jumping to ExitFunction.
            PR_InvoiceH_1 = True
        Catch ex As Exception
            ' Unexpected exceptions are recorded in Err_ with this routine's name. The function
            ' then returns False.
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.PR_InvoiceH_1"
        End Try
' Target of every GoTo ExitFunction. The result stays False on those paths.
ExitFunction:
    End Function

End Class
End Namespace
