' Turns a stored purchase-return invoice or sales invoice into lines of an existing accounting
' document. Each method reads the invoice header, resolves the account-tree IDs it needs through
' AC_AccountTree_ForOtherParts and, in INSERT mode, writes one AC_DocD line for each nonzero
' total. Those totals are the counterpart person, the combined discount, each decrease row, the
' combined tax, each increase row and, when the inventory setting is 1, the item total. Every line
' goes under the header passed in as AC_DocH_ID_, which is not created here, and is written
' through an AC_DocD built on the class's Transaction_ and Connection_. Failure is signalled by a
' False result; lookups and exceptions handled here also leave a message in PublicVariables.Err_.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient

Namespace Accounting
    Partial Public Class AC_AutoDoc

        ''' <summary>
        ''' Posts the purchase-return invoice PR_InvoiceReturnH_ID_ into document header
        ''' AC_DocH_ID_. The result is True once the chosen mode has run to its end, including
        ''' UPDATE, which writes nothing. It is False on any early exit or exception. Every line
        ''' written carries AutoDocFixType and the invoice ID as its source.
        ''' </summary>
        Public Function PR_InvoiceReturnH_1(ByVal PR_InvoiceReturnH_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AC_AutoDoc.AutoDocMode) As Boolean
            ' Stays False on every Exit Function path, so a missing invoice, a missing account or
            ' an Insert_ that returns False all reach the caller as False.
            Dim res As Boolean = False
            Try
                Dim AutoDocFixType As Enums.AC_Fix_AutoDoc = Nothing
                Dim NewSortInDocH As Int64
                Dim PR_InvoiceReturnH_ID As Int64
                Dim DiscountTot, SumDiscountItemTot, TaxTot, SumTaxItemTot, SumItemTot, SumPayableTot As Decimal
                Dim GN_Person_GN_Fix_PersonType_ID_Vendor, GN_Person_ID As Int64
                Dim VendorID, Purchase_AC_AccountTree_ID, VAT_AC_AccountTree_ID, CashDiscount_AC_AccountTree_ID, CounterPart_AC_AccountTree_ID As Int64
                Dim SL_AccDocPatternType_ID As Int64
                Dim InventoryRecordSystem As Integer
                Dim _DocNo As Int64
                Dim _FDate, str_Tmp As String
                Dim AutoDocRefID As String
                Dim dt_Decrease As DataTable
                Dim dt_Increase As DataTable

                Dim RowInDocH As Integer
                Dim i As Integer

                Dim AC_AccountTree_ID_CashDiscount_Decrease As Int64
                Dim PR_InvoiceDecreaseType_ID As Int64
                Dim DecreaseTot As Decimal

                Dim AC_DocD_ As AC_DocD
                Dim AC_AccountTree_ID_CashDiscount_Increase As Int64
                Dim PR_InvoiceIncreaseType_ID As Int64
                Dim IncreaseTot As Decimal

                ' Starting values for everything read from the header; each read below passes the
                ' same -1 or 0 as its default argument.
                _DocNo = -1
                _FDate = ""

                DiscountTot = 0
                SumDiscountItemTot = 0

                TaxTot = 0
                SumTaxItemTot = 0

                SumItemTot = 0

                SumPayableTot = 0

                GN_Person_GN_Fix_PersonType_ID_Vendor = -1
                GN_Person_ID = -1
                SL_AccDocPatternType_ID = -1
                InventoryRecordSystem = -1

                Dim tmpPR_InvoiceReturnH As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
                ' Only row 0 of the result is used. An empty table means the invoice ID was not
                ' found.
                Dim dt_PR_InvoiceReturnH As DataTable = tmpPR_InvoiceReturnH.Select_By_RowID(PR_InvoiceReturnH_ID_)
                If dt_PR_InvoiceReturnH.Rows.Count > 0 Then
                    ' The document number and date serve only to build the description text that
                    ' every line carries.
                    _DocNo = CLng(Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("DocNo"), -1))
                    _FDate = Validating.GetStringValue(dt_PR_InvoiceReturnH.Rows(0)("FDate"), "")

                    'DiscountTot 			     'T'  	 	NULL
                    '  در سطر تخفیف سند جمع تخفیفهای فاکتور گذاشته می شود
                    DiscountTot = Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("DiscountTot"), 0)

                    'SumDiscountItemTot 	     'T'  	 	NULL
                    '  اقلامی که تخفیف دارند
                    SumDiscountItemTot = Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("SumDiscountItemTot"), 0)


                    'TaxTot 				     'T'  	 	NULL
                    '  در سطر مالیات سند جمع مالیات فاکتور گذاشته می شود
                    TaxTot = Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("TaxTot"), 0)

                    'SumTaxItemTot 			     'T'  	 	NULL
                    '  اقلامی که مالیات دارند
                    SumTaxItemTot = Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("SumTaxItemTot"), 0)


                    'SumItemTot 			 'T'  	 	NULL
                    '  در سطر کالا سند و خزانه و خدمات سند جمع کل اقلام منهای تخفیف اقلام گذاشته می شود 
                    SumItemTot = Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("SumItemTot"), 0)

                    'PayableTot 		     'T'  	 	NULL
                    '   در سطر اشخاص سند گذاشته می شود
                    SumPayableTot = Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("PayableTot"), 0)

                    '   در سطر اشخاص سند گذاشته می شود
                    GN_Person_GN_Fix_PersonType_ID_Vendor = CLng(Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Vendor"), -1))
                    '  در سند معین اشخاص کد معین شخص انتخاب می شود

                    SL_AccDocPatternType_ID = CLng(Validating.GetNumericValue(dt_PR_InvoiceReturnH.Rows(0)("PR_AccDocPatternType_InvoiceReturnH_ID"), -1))

                Else
                    ' Nothing has been inserted yet, so leaving here leaves the document
                    ' unchanged.
                    PublicVariables.Err_.ErrDesc = "فاکتور برگشت از خرید در پایگاه داده یافت نشد"
                    Exit Function
                End If 'If dt_PR_InvoiceReturnH.Rows.Count > 0 Then

                Dim tmpGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                ' Read once per call. Only the value 1 makes the purchase account mandatory and
                ' writes the item-total line. Value 2 and any other value write no item line.
                InventoryRecordSystem = tmpGN_AppSetting.Get_InventoryRecordSystem

                Dim tmpGN_Person_GN_Fix_PersonType As New General.GN_Person_GN_Fix_PersonType
                ' Turns the vendor's person-type link from the header into the person ID. That ID
                ' keys both the counterpart account lookup and the floating account lookup.
                GN_Person_ID = tmpGN_Person_GN_Fix_PersonType.Get_GN_Person_ID(GN_Person_GN_Fix_PersonType_ID_Vendor)

                Dim tmpAC_AccountTree_ForOtherParts As New Accounting.AC_AccountTree_ForOtherParts

                ' Purchase
                Purchase_AC_AccountTree_ID = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(17, SL_AccDocPatternType_ID)
                ' The purchase account is used only by the item-total line, so a result of -1 is
                ' an error only when InventoryRecordSystem is 1. These fixed-account lookups are
                ' keyed by the header's pattern type and all run before any insert, so a missing
                ' account stops the method before the document is touched.
                If Purchase_AC_AccountTree_ID = -1 And InventoryRecordSystem = 1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به برگشت از خرید یافت نشد"
                    Exit Function
                End If

                'VAT
                VAT_AC_AccountTree_ID = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(18, SL_AccDocPatternType_ID)
                ' The tax account is required only when TaxTot + SumTaxItemTot is positive, which
                ' is the same condition that later writes the tax line. With 0 + 0, both the check
                ' and the line are skipped.
                If VAT_AC_AccountTree_ID = -1 And TaxTot + SumTaxItemTot > 0 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به مالیات برگشت از خرید یافت نشد"
                    Exit Function
                End If

                'CashDiscount
                CashDiscount_AC_AccountTree_ID = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(19, SL_AccDocPatternType_ID)
                ' The discount check uses DiscountTot + SumDiscountItemTot, which is exactly the
                ' amount later posted on the discount line, so the account is demanded only when
                ' that line will exist.
                If CashDiscount_AC_AccountTree_ID = -1 And DiscountTot + SumDiscountItemTot > 0 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به تخفیفات برگشت از خرید یافت نشد"
                    Exit Function
                End If

                'CounterPart
                CounterPart_AC_AccountTree_ID = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_ID)
                ' Unlike the other fixed accounts, the counterpart account is always required,
                ' even when SumPayableTot is 0 and no counterpart line will be written. It is
                ' looked up by person ID, not by pattern type.
                If CounterPart_AC_AccountTree_ID = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"
                    Exit Function
                End If

                'VendorID                    
                VendorID = -1
                Dim tmpGN_Person As New General.GN_Person
                ' The vendor's floating account is passed only on the counterpart line; every
                ' other line passes -1 in that position.
                VendorID = tmpGN_Person.Get_AC_AccountFloat_ID(GN_Person_ID)

                ' One AC_DocD instance is reused for every line of the call, so all inserts go
                ' through the Transaction_ and Connection_ this class holds.
                AC_DocD_ = New AC_DocD(Transaction_, Connection_)

                NewSortInDocH = 0
                RowInDocH = 0
                AutoDocRefID = ""
                str_Tmp = ""
                ' Every line from this invoice shares one description built from the document
                ' number and date. A header that had no DocNo shows -1 in it.
                str_Tmp = str_Tmp & "فاکتور برگشت از خرید شماره " & _DocNo & " به تاریخ " & _FDate

                ' These two values go into every Insert_ call as the source type and source ID of
                ' the line.
                AutoDocFixType = Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH
                PR_InvoiceReturnH_ID = PR_InvoiceReturnH_ID_

                ' Only INSERT writes lines. UPDATE and any other mode value fall through to res =
                ' True without touching the document.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT

                        '   در سطر اشخاص سند گذاشته می شود
                        If SumPayableTot > 0 Then
                            ' Each line gets a fresh unique identifier as its AutoDocRefID, so no
                            ' two lines written by this call share one.
                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            ' The sort position is requested from AC_DocD again before every line
                            ' instead of being counted locally. RowInDocH, by contrast, is a local
                            ' counter that gives 1 to the first line this call writes.
                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' The payable total goes in the first of the two amount arguments,
                            ' together with the vendor's floating account. If Insert_ returns
                            ' False, the method leaves with False and sets no message of its own.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, CounterPart_AC_AccountTree_ID, VendorID, -1, -1, Enums.GN_Fix_Systems.PR, _
                                SumPayableTot, 0, NewSortInDocH, AutoDocFixType, PR_InvoiceReturnH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If
                        End If

                        '  در سطر تخفیف سند جمع تخفیفهای فاکتور گذاشته می شود
                        If DiscountTot + SumDiscountItemTot > 0 Then
                            ' Written only when the combined discount is positive; a negative or
                            ' zero sum writes no discount line.
                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' The header discount and the item discounts go out as one amount in
                            ' the first amount argument. For example, DiscountTot 30 and
                            ' SumDiscountItemTot 20 post 50.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, CashDiscount_AC_AccountTree_ID, -1, -1, -1, Enums.GN_Fix_Systems.PR, _
                                 DiscountTot + SumDiscountItemTot, 0, NewSortInDocH, AutoDocFixType, PR_InvoiceReturnH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If
                        End If

                        '2   	 کسورات فاکتور            'AC_AccountTree_CashDiscount_ID_Purchase_Decrease'
                        '  -	هر کدام از کسورات فاکتور یک سطر سند دارد

                        Dim tmpPR_InvoiceReturnDecrease As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnDecrease
                        ' Every decrease row of the return becomes its own line. An empty table
                        ' writes no decrease lines and raises no error.
                        dt_Decrease = tmpPR_InvoiceReturnDecrease.Select_All(PR_InvoiceReturnH_ID_, "")
                        For i = 0 To dt_Decrease.Rows.Count - 1
                            PR_InvoiceDecreaseType_ID = CLng(Validating.GetNumericValue(dt_Decrease.Rows(i)("PR_InvoiceDecreaseType_ID"), -1))
                            DecreaseTot = Validating.GetNumericValue(dt_Decrease.Rows(i)("DecreaseTot"), 0)

                            ' The account is resolved per row from its decrease type with selector
                            ' 21. A missing one exits after the counterpart and discount lines are
                            ' already in place, and this method does not remove them.
                            AC_AccountTree_ID_CashDiscount_Decrease = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(21, PR_InvoiceDecreaseType_ID)
                            If AC_AccountTree_ID_CashDiscount_Decrease = -1 Then
                                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به کسورات برگشت از خرید یافت نشد"
                                Exit Function
                            End If

                            ' Each decrease line takes its own reference, sort position and row
                            ' number, in table order.
                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' Decrease amounts go in the first amount argument, on the same side
                            ' as the payable and discount lines. A zero DecreaseTot is still
                            ' written, because no amount test is made here.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_CashDiscount_Decrease, -1, -1, -1, Enums.GN_Fix_Systems.PR, _
                                 DecreaseTot, 0, NewSortInDocH, AutoDocFixType, PR_InvoiceReturnH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If


                        Next 'For i = 0 To dt_Decrease.Rows.Count - 1
                        '3 	 مالیات فاکتور                'AC_AccountTree_VAT_ID_Purchase_Decrease'
                        '  در سطر مالیات سند جمع مالیات فاکتور گذاشته می شود
                        If TaxTot + SumTaxItemTot > 0 Then
                            ' The VAT account was already checked under the same condition, so it
                            ' is never -1 here.
                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' The tax total goes in the second amount argument, opposite the
                            ' payable line. For example, TaxTot 60 and SumTaxItemTot 30 post one
                            ' line of 90.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, VAT_AC_AccountTree_ID, -1, -1, -1, Enums.GN_Fix_Systems.PR, _
                                 0, TaxTot + SumTaxItemTot, NewSortInDocH, AutoDocFixType, PR_InvoiceReturnH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If
                        End If


                        '6 	اضافات فاکتور            'AC_AccountTree_CashDiscount_ID_Purchase_Increase'
                        '  -	هر کدام از اضافات فاکتور یک سطر سند دارد

                        Dim tmpPR_InvoiceReturnIncrease As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnIncrease
                        ' Increase rows follow the decrease pattern, one line each. They use
                        ' selector 20, and their amount goes in the second amount argument.
                        dt_Increase = tmpPR_InvoiceReturnIncrease.Select_All(PR_InvoiceReturnH_ID_, "")
                        For i = 0 To dt_Increase.Rows.Count - 1
                            PR_InvoiceIncreaseType_ID = CLng(Validating.GetNumericValue(dt_Increase.Rows(i)("PR_InvoiceIncreaseType_ID"), -1))
                            IncreaseTot = Validating.GetNumericValue(dt_Increase.Rows(i)("IncreaseTot"), 0)

                            ' A missing account for an increase type also exits midway, leaving
                            ' every line already written by this call in place.
                            AC_AccountTree_ID_CashDiscount_Increase = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(20, PR_InvoiceIncreaseType_ID)
                            If AC_AccountTree_ID_CashDiscount_Increase = -1 Then
                                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اضافات برگشت از خرید یافت نشد"
                                Exit Function
                            End If

                            ' Like the decrease loop, each increase row writes its line
                            ' unconditionally, even when IncreaseTot is zero.
                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' The increase amount sits in the second argument, the same side as
                            ' tax and items.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_CashDiscount_Increase, -1, -1, -1, Enums.GN_Fix_Systems.PR, _
                                 0, IncreaseTot, NewSortInDocH, AutoDocFixType, PR_InvoiceReturnH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If


                        Next 'For i = 0 To dt_Increase.Rows.Count - 1

                        '7 	 خرید یا موجودی کالا            'AC_AccountTree_Purchase_ID'
                        '  -	اگر در تنظیمات عمومی سیستم روشی انبارداری دائمی انتخاب شده باشد این سطر گذاشته می شود
                        If InventoryRecordSystem = 1 Then

                            ' در سطر کالا سند و خزانه و خدمات سند جمع کل اقلام منهای تخفیف اقلام گذاشته می شود 
                            If SumItemTot > 0 Then
                                ' Written last, and only when the setting is 1 and SumItemTot is
                                ' positive. With payable 1040, discounts 50, one decrease of 10,
                                ' tax 90, one increase of 15 and items 1000, the six lines get
                                ' RowInDocH 1 to 6 in that order.
                                AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                                NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                                RowInDocH = RowInDocH + 1
                                ' The item total goes in the second amount argument with no
                                ' floating account, using the purchase account checked earlier.
                                If Not AC_DocD_.Insert_(AC_DocH_ID_, Purchase_AC_AccountTree_ID, -1, -1, -1, Enums.GN_Fix_Systems.PR, _
                                    0, SumItemTot, NewSortInDocH, AutoDocFixType, PR_InvoiceReturnH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                    Exit Function
                                End If
                            End If

                        ElseIf InventoryRecordSystem = 2 Then

                        End If


                    ' The UPDATE branch has no statements, so calling with UPDATE returns True and
                    ' changes nothing.
                    Case AutoDocMode.UPDATE

                End Select 'Select Case AutoDocMode_

                ' Reached only when no Exit Function was taken.
                res = True

            Catch ex As Exception
                ' Uses the legacy Err object, which reflects the caught exception, and records
                ' this method's full name in ErrRutine. res stays False.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.PR_InvoiceReturnH_1"
                End With

            End Try
            Return res
        End Function

        ''' <summary>
        ''' Follows the same flow as PR_InvoiceReturnH_1 for a sales invoice. The header comes from
        ''' SL_InvoiceH, and the person is the customer instead of the vendor. Selectors 22, 23 and
        ''' 24 resolve the fixed accounts, 26 the decreases and 25 the increases, and every line is
        ''' tagged GN_Fix_Systems.SL. Amount positions match the purchase-return method: payable,
        ''' discount and decrease amounts in the first argument; tax, increase and item amounts in
        ''' the second.
        ''' </summary>
        Public Function SL_InvoiceH_1(ByVal SL_InvoiceH_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AC_AutoDoc.AutoDocMode) As Boolean
            ' Returned unchanged, as False, whenever the method leaves early or catches an
            ' exception.
            Dim res As Boolean = False
            Try
                Dim AutoDocFixType As Enums.AC_Fix_AutoDoc = Nothing
                Dim NewSortInDocH As Int64
                Dim SL_InvoiceH_ID As Int64
                Dim DiscountTot, SumDiscountItemTot, TaxTot, SumTaxItemTot, SumItemTot, SumPayableTot As Decimal
                Dim GN_Person_GN_Fix_PersonType_ID_Customer, GN_Person_ID As Int64
                Dim CustomerID, SL_AccountTree_ID, VAT_AC_AccountTree_ID, CashDiscount_AC_AccountTree_ID, CounterPart_AC_AccountTree_ID As Int64
                Dim SL_AccDocPatternType_ID As Int64
                Dim InventoryRecordSystem As Integer
                Dim _DocNo As Int64
                Dim _FDate, str_Tmp As String
                Dim AutoDocRefID As String
                Dim dt_Decrease As DataTable
                Dim dt_Increase As DataTable

                Dim RowInDocH As Integer
                Dim i As Integer

                Dim AC_AccountTree_ID_CashDiscount_Decrease As Int64
                Dim SL_InvoiceDecreaseType_ID As Int64
                Dim DecreaseTot As Decimal

                Dim AC_DocD_ As AC_DocD
                Dim AC_AccountTree_ID_CashDiscount_Increase As Int64
                Dim SL_InvoiceIncreaseType_ID As Int64
                Dim IncreaseTot As Decimal

                ' Same sentinels as the purchase-return method; the header reads below pass
                ' matching defaults.
                _DocNo = -1
                _FDate = ""

                DiscountTot = 0
                SumDiscountItemTot = 0

                TaxTot = 0
                SumTaxItemTot = 0

                SumItemTot = 0

                SumPayableTot = 0

                GN_Person_GN_Fix_PersonType_ID_Customer = -1
                GN_Person_ID = -1
                SL_AccDocPatternType_ID = -1
                InventoryRecordSystem = -1

                Dim tmpSL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH
                ' Only the first row is used. An empty result exits before anything is written.
                Dim dt_SL_InvoiceH As DataTable = tmpSL_InvoiceH.Select_By_RowID(SL_InvoiceH_ID_)
                If dt_SL_InvoiceH.Rows.Count > 0 Then
                    ' The number and date feed only the shared line description.
                    _DocNo = CLng(Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("DocNo"), -1))
                    _FDate = Validating.GetStringValue(dt_SL_InvoiceH.Rows(0)("FDate"), "")

                    'DiscountTot 			     'T'  	 	NULL
                    '  در سطر تخفیف سند جمع تخفیفهای فاکتور گذاشته می شود
                    DiscountTot = Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("DiscountTot"), 0)

                    'SumDiscountItemTot 	     'T'  	 	NULL
                    '  اقلامی که تخفیف دارند
                    SumDiscountItemTot = Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("SumDiscountItemTot"), 0)


                    'TaxTot 				     'T'  	 	NULL
                    '  در سطر مالیات سند جمع مالیات فاکتور گذاشته می شود
                    TaxTot = Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("TaxTot"), 0)

                    'SumTaxItemTot 			     'T'  	 	NULL
                    '  اقلامی که مالیات دارند
                    SumTaxItemTot = Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("SumTaxItemTot"), 0)


                    'SumItemTot 			 'T'  	 	NULL
                    '  در سطر کالا سند و خزانه و خدمات سند جمع کل اقلام منهای تخفیف اقلام گذاشته می شود 
                    SumItemTot = Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("SumItemTot"), 0)

                    'PayableTot 		     'T'  	 	NULL
                    '   در سطر اشخاص سند گذاشته می شود
                    SumPayableTot = Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("PayableTot"), 0)

                    '   در سطر اشخاص سند گذاشته می شود
                    GN_Person_GN_Fix_PersonType_ID_Customer = CLng(Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Customer"), -1))
                    '  در سند معین اشخاص کد معین شخص انتخاب می شود

                    SL_AccDocPatternType_ID = CLng(Validating.GetNumericValue(dt_SL_InvoiceH.Rows(0)("SL_AccDocPatternType_InvoiceH_ID"), -1))

                Else
                    ' Leaving here writes nothing, since no insert has happened yet.
                    PublicVariables.Err_.ErrDesc = "فاکتور فروش در پایگاه داده یافت نشد"
                    Exit Function
                End If 'If dt_SL_InvoiceH.Rows.Count > 0 Then

                Dim tmpGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                ' Only the value 1 makes the sales account mandatory and writes the item line. Any
                ' other value, including 2, skips it.
                InventoryRecordSystem = tmpGN_AppSetting.Get_InventoryRecordSystem

                Dim tmpGN_Person_GN_Fix_PersonType As New General.GN_Person_GN_Fix_PersonType
                ' The customer's person-type link from the header becomes the person ID used for
                ' the counterpart account and the floating account.
                GN_Person_ID = tmpGN_Person_GN_Fix_PersonType.Get_GN_Person_ID(GN_Person_GN_Fix_PersonType_ID_Customer)

                Dim tmpAC_AccountTree_ForOtherParts As New Accounting.AC_AccountTree_ForOtherParts

                ' SL
                SL_AccountTree_ID = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(22, SL_AccDocPatternType_ID)
                ' All fixed-account checks here run before any insert. Only the lookups inside the
                ' decrease and increase loops can fail after lines have been written.
                If SL_AccountTree_ID = -1 And InventoryRecordSystem = 1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به فروش یافت نشد"
                    Exit Function
                End If

                'VAT
                VAT_AC_AccountTree_ID = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(23, SL_AccDocPatternType_ID)
                ' Tied to the same TaxTot + SumTaxItemTot > 0 condition that writes the tax line.
                If VAT_AC_AccountTree_ID = -1 And TaxTot + SumTaxItemTot > 0 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به مالیات فروش یافت نشد"
                    Exit Function
                End If

                'CashDiscount
                CashDiscount_AC_AccountTree_ID = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(24, SL_AccDocPatternType_ID)
                ' Tied to the same combined discount that the discount line posts.
                If CashDiscount_AC_AccountTree_ID = -1 And DiscountTot + SumDiscountItemTot > 0 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به تخفیفات فروش یافت نشد"
                    Exit Function
                End If

                'CounterPart
                CounterPart_AC_AccountTree_ID = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_ID)
                ' Always required, even with a zero payable total. It uses selector 3 with the
                ' person ID, as for vendors.
                If CounterPart_AC_AccountTree_ID = -1 Then
                    PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"
                    Exit Function
                End If

                'CustomerID                    
                CustomerID = -1
                Dim tmpGN_Person As New General.GN_Person
                ' The customer's floating account is attached only to the counterpart line.
                CustomerID = tmpGN_Person.Get_AC_AccountFloat_ID(GN_Person_ID)

                ' One shared instance writes every line through the class's Transaction_ and
                ' Connection_.
                AC_DocD_ = New AC_DocD(Transaction_, Connection_)

                NewSortInDocH = 0
                RowInDocH = 0
                AutoDocRefID = ""
                str_Tmp = ""
                ' Every line of this invoice carries this one description.
                str_Tmp = str_Tmp & "فاکتور فروش شماره " & _DocNo & " به تاریخ " & _FDate

                AutoDocFixType = Enums.AC_Fix_AutoDoc.SL_InvoiceH
                ' Together with AutoDocFixType, this becomes the source ID stored on every line.
                SL_InvoiceH_ID = SL_InvoiceH_ID_

                ' Only INSERT writes lines; UPDATE and any other mode return True untouched.
                Select Case AutoDocMode_
                    Case AutoDocMode.INSERT

                        '   در سطر اشخاص سند گذاشته می شود
                        If SumPayableTot > 0 Then
                            ' Each line gets a new unique AutoDocRefID of its own.
                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            ' The sort position is fetched per line; RowInDocH counts from 1
                            ' locally.
                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' The payable total goes in the first amount argument with the
                            ' customer's floating account. An Insert_ that returns False ends the
                            ' call with False.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, CounterPart_AC_AccountTree_ID, CustomerID, -1, -1, Enums.GN_Fix_Systems.SL, _
                                 SumPayableTot, 0, NewSortInDocH, AutoDocFixType, SL_InvoiceH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If
                        End If

                        '  در سطر تخفیف سند جمع تخفیفهای فاکتور گذاشته می شود
                        If DiscountTot + SumDiscountItemTot > 0 Then
                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' The combined discount is posted as one amount, for example 30 + 20 =
                            ' 50, in the first amount argument.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, CashDiscount_AC_AccountTree_ID, -1, -1, -1, Enums.GN_Fix_Systems.SL, _
                                 DiscountTot + SumDiscountItemTot, 0, NewSortInDocH, AutoDocFixType, SL_InvoiceH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If
                        End If

                        '2   	 کسورات فاکتور            'AC_AccountTree_CashDiscount_ID_SL_Decrease'
                        '  -	هر کدام از کسورات فاکتور یک سطر سند دارد

                        Dim tmpSL_InvoiceDecrease As New ERP_DatabaseLayer.Sale.SL_InvoiceDecrease
                        ' One line per decrease row; an empty table writes none.
                        dt_Decrease = tmpSL_InvoiceDecrease.Select_All(SL_InvoiceH_ID_, "")
                        For i = 0 To dt_Decrease.Rows.Count - 1
                            SL_InvoiceDecreaseType_ID = CLng(Validating.GetNumericValue(dt_Decrease.Rows(i)("SL_InvoiceDecreaseType_ID"), -1))
                            DecreaseTot = Validating.GetNumericValue(dt_Decrease.Rows(i)("DecreaseTot"), 0)

                            ' The account is resolved per decrease type with selector 26. A
                            ' failure here leaves the lines already written in place.
                            AC_AccountTree_ID_CashDiscount_Decrease = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(26, SL_InvoiceDecreaseType_ID)
                            If AC_AccountTree_ID_CashDiscount_Decrease = -1 Then
                                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به کسورات فروش یافت نشد"
                                Exit Function
                            End If

                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' Decrease amounts share the first amount argument with payable and
                            ' discount, and zero amounts are not filtered out.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_CashDiscount_Decrease, -1, -1, -1, Enums.GN_Fix_Systems.SL, _
                                 DecreaseTot, 0, NewSortInDocH, AutoDocFixType, SL_InvoiceH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If


                        Next 'For i = 0 To dt_Decrease.Rows.Count - 1
                        '3 	 مالیات فاکتور                'AC_AccountTree_VAT_ID_SL_Decrease'
                        '  در سطر مالیات سند جمع مالیات فاکتور گذاشته می شود
                        If TaxTot + SumTaxItemTot > 0 Then
                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' Tax goes in the second amount argument as one line of TaxTot +
                            ' SumTaxItemTot.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, VAT_AC_AccountTree_ID, -1, -1, -1, Enums.GN_Fix_Systems.SL, _
                                 0, TaxTot + SumTaxItemTot, NewSortInDocH, AutoDocFixType, SL_InvoiceH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If
                        End If


                        '6 	اضافات فاکتور            'AC_AccountTree_CashDiscount_ID_SL_Increase'
                        '  -	هر کدام از اضافات فاکتور یک سطر سند دارد

                        Dim tmpSL_InvoiceIncrease As New ERP_DatabaseLayer.Sale.SL_InvoiceIncrease
                        ' One line per increase row, in table order.
                        dt_Increase = tmpSL_InvoiceIncrease.Select_All(SL_InvoiceH_ID_, "")
                        For i = 0 To dt_Increase.Rows.Count - 1
                            SL_InvoiceIncreaseType_ID = CLng(Validating.GetNumericValue(dt_Increase.Rows(i)("SL_InvoiceIncreaseType_ID"), -1))
                            IncreaseTot = Validating.GetNumericValue(dt_Increase.Rows(i)("IncreaseTot"), 0)

                            ' The account is resolved per increase type with selector 25; a
                            ' failure exits midway like the decrease loop.
                            AC_AccountTree_ID_CashDiscount_Increase = tmpAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(25, SL_InvoiceIncreaseType_ID)
                            If AC_AccountTree_ID_CashDiscount_Increase = -1 Then
                                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اضافات فروش یافت نشد"
                                Exit Function
                            End If

                            AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                            NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                            RowInDocH = RowInDocH + 1
                            ' Increase amounts go in the second amount argument, and zero amounts
                            ' are still written.
                            If Not AC_DocD_.Insert_(AC_DocH_ID_, AC_AccountTree_ID_CashDiscount_Increase, -1, -1, -1, Enums.GN_Fix_Systems.SL, _
                                 0, IncreaseTot, NewSortInDocH, AutoDocFixType, SL_InvoiceH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                Exit Function
                            End If


                        Next 'For i = 0 To dt_Increase.Rows.Count - 1

                        '7 	 فروش یا موجودی کالا            'AC_AccountTree_SL_ID'
                        '  -	اگر در تنظیمات عمومی سیستم روشی انبارداری دائمی انتخاب شده باشد این سطر گذاشته می شود
                        If InventoryRecordSystem = 1 Then

                            ' در سطر کالا سند و خزانه و خدمات سند جمع کل اقلام منهای تخفیف اقلام گذاشته می شود 
                            If SumItemTot > 0 Then
                                ' The item line is the last one written, so its RowInDocH is one
                                ' more than the number of lines before it.
                                AutoDocRefID = General.Functions.Get_UniqueIdentifier.ToString

                                NewSortInDocH = AC_DocD_.Get_New_SortInDocH(AC_DocH_ID_)
                                RowInDocH = RowInDocH + 1
                                ' Posted only under setting 1 with a positive SumItemTot, in the
                                ' second amount argument.
                                If Not AC_DocD_.Insert_(AC_DocH_ID_, SL_AccountTree_ID, -1, -1, -1, Enums.GN_Fix_Systems.SL, _
                                    0, SumItemTot, NewSortInDocH, AutoDocFixType, SL_InvoiceH_ID, RowInDocH, str_Tmp, AutoDocRefID) Then
                                    Exit Function
                                End If
                            End If

                        ElseIf InventoryRecordSystem = 2 Then

                        End If


                    ' No statements, so UPDATE returns True with no changes.
                    Case AutoDocMode.UPDATE

                End Select 'Select Case AutoDocMode_

                ' Reached only after the selected mode ran without an early exit.
                res = True

            Catch ex As Exception
                ' Records the caught error through the legacy Err object under this method's name,
                ' leaving res False.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.SL_InvoiceH_1"
                End With

            End Try
            ' True only when the whole mode branch completed.
            Return res
        End Function

    End Class 'Partial Public Class AC_AutoDoc
End Namespace
