' Routes a numeric menu function ID to the GN_FormManager method that opens the matching screen.
' Do_Functions keeps no state and calls at most one Show method per call. A new menu entry
' therefore needs both a Case here and a method on GN_FormManager. An ID with no Case does nothing
' and raises no error.
Namespace General
''' <summary>
''' The class holds only a Shared method, so callers use GN_MenuClickEvent.Do_Functions directly
''' without creating an instance.
''' </summary>
Public Class GN_MenuClickEvent

#Region "Methods"

    ''' <summary>
    ''' The parameter is Long because many IDs have twelve digits: 101102100100 is far above
    ''' Integer's maximum of 2,147,483,647, so an Integer parameter could not carry them. Nothing is
    ''' returned, so a caller cannot tell whether its ID matched a Case.
    ''' </summary>
    Public Shared Sub Do_Functions(ByVal Function_RowID_ As Long)

        ' Most module IDs read as groups of three digits: the first group picks the module and the
        ' second the kind of screen. For example, 101102101105 splits into 101, 102, 101, 105. In
        ' the cases shown, a second group of 102 always reaches a Report form. Every Case is a
        ' distinct constant, so the order of the Cases does not change which one runs. There is no
        ' Case Else.
        Select Case Function_RowID_

            ' IDs shorter than nine digits (800 to 902, 600100, 600101 and 700100) are not laid
            ' out in module triples; they open GN_, SC_ and WF_ screens.
            Case 800
                ' Select Fix Report
                GN_FormManager.GN_FrmSelectFix_Report_Show()


            ' 900 opens the general person list. The later IDs 203100100, 203100101, 204100101,
            ' 204100103 and 401102 reach separate GN_FrmSelectPerson_PersonType_ methods instead.
            Case 900
                ' Select Person
                GN_FormManager.GN_FrmSelectPerson_Show()


            Case 901
                ' SelectLockedRecords
                GN_FormManager.GN_FrmSelectLockedRecords_Show()


            ' Although 902 is numbered among the general IDs, it opens a WF_ form, so an ID's
            ' leading digits alone do not tell which class prefix its method has.
            Case 902
                GN_FormManager.WF_FrmCartable_Show()

            ' The SC_ pair uses a last group that counts up from 100, as the other groups do.
            Case 600100
                ' Select User Info
                GN_FormManager.SC_FrmSelectUserInfo_Show()

            Case 600101
                ' Select Roles
                GN_FormManager.SC_FrmSelectRoles_Show()


            ' This is the only WF_ entry in the six-digit range; the other WF_ form is reached
            ' through 902.
            Case 700100
                ' Select Workflow
                GN_FormManager.WF_FrmSelectWorkflow_Show()



            ' The accounting setup block runs from 101100100 to 101100109, one AC_ screen per ID.
            ' The next free value after this block is 101100110.
            Case 101100100
                ' Select Account Group
                GN_FormManager.AC_FrmSelectAccountGroup_Show()

            Case 101100101
                ' Select Account Tree kol
                GN_FormManager.AC_FrmSelectAccountTreeKol_Show()

            Case 101100102
                ' Account Tree
                GN_FormManager.AC_FrmAccountTree_Show()

            Case 101100103
                ' Select ExpenseCenter
                GN_FormManager.AC_FrmSelectExpenseCenter_Show()

            Case 101100104
                ' ExpenseCenter
                GN_FormManager.AC_FrmExpenseCenter_Show()

            Case 101100105
                ' Select Project
                GN_FormManager.AC_FrmSelectProject_Show()

            Case 101100106
                ' Project
                GN_FormManager.AC_FrmProject_Show()

            Case 101100107
                ' Select AccountFloat  Group
                GN_FormManager.AC_FrmSelectAccountFloatGroup_Show()

            Case 101100108
                ' Select AccountFloat
                GN_FormManager.AC_FrmSelectAccountFloat_Show()

            Case 101100109
                ' Select AccDocLevel_Accept
                GN_FormManager.AC_FrmSelectAcceptDocLevel_Show()

            ' A middle group of 101 collects the DocH screens. This separates them from the 100
            ' setup block above and the 102 report block below.
            Case 101101100
                ' New DocH
                GN_FormManager.AC_FrmNewDocH_Show()

            Case 101101101
                ' Select DocH
                GN_FormManager.AC_FrmSelectDocH_Show()

            Case 101101102
                ' Automatic DocH
                GN_FormManager.AC_FrmAutoDoc_Show()

            ' Report IDs gain a fourth group: 101102100100 is module 101, reports 102, subgroup
            ' 100, item 100. Subgroup 100 holds only this one report.
            Case 101102100100
                ' Report DaftareRozname
                GN_FormManager.AC_FrmReportDaftarRozname_Show()

            ' Subgroup 101 holds six Taraz reports, from 101102101100 to 101102101105, each on its
            ' own item number.
            Case 101102101100
                ' Report Taraz Account Group
                GN_FormManager.AC_FrmReportTarazAccountGroup_Show()

            Case 101102101101
                ' Report Taraz Hesabha
                GN_FormManager.AC_FrmReportTarazHesabha_Show()

            Case 101102101102
                ' Report Taraz Shenavar 
                GN_FormManager.AC_FrmReportTarazShenavar_Show()

            Case 101102101103
                ' Report Taraz Project
                GN_FormManager.AC_FrmReportTarazProject_Show()

            Case 101102101104
                ' Report Taraz ExpenseCenter
                GN_FormManager.AC_FrmReportTarazExpenseCenter_Show()

            Case 101102101105
                ' Report Taraz Hesabha 8 Sotoni
                GN_FormManager.AC_FrmReportTarazHesabha8Sotoni_Show()

            ' Subgroup 102 holds twelve Gardesh reports, from item 100 to item 111. The pattern is
            ' four kinds of fixed item (Account, Project, ExpenseCenter, AccountFloat) times the
            ' three other kinds listed inside each. After item 109 the count goes on to 110 and
            ' 111, so the last group is a plain counter.
            Case 101102102100
                ' Report Gardesh Project In One Account
                GN_FormManager.AC_FrmReportGardeshProjectInOneAccount_Show()

            Case 101102102101
                ' Report Gardesh ExpenseCenter In One Account
                GN_FormManager.AC_FrmReportGardeshExpenseCenterInOneAccount_Show()

            Case 101102102102
                ' Report Gardesh AccountFloat In One Account
                GN_FormManager.AC_FrmReportGardeshAccountFloatInOneAccount_Show()

            Case 101102102103
                ' Report Gardesh Accounts In One Project
                GN_FormManager.AC_FrmReportGardeshAccountsInOneProject_Show()

            Case 101102102104
                ' Report Gardesh ExpenseCenters In One Project
                GN_FormManager.AC_FrmReportGardeshExpenseCentersInOneProject_Show()

            Case 101102102105
                ' Report Gardesh AccountFloats In One Project
                GN_FormManager.AC_FrmReportGardeshAccountFloatsInOneProject_Show()

            ' Items 106 to 108 fix an ExpenseCenter and items 109 to 111 fix an AccountFloat,
            ' which completes the four-by-three grid of Gardesh reports.
            Case 101102102106
                GN_FormManager.AC_FrmReportGardeshAccountsInOneExpenseCenter_Show()

            Case 101102102107
                GN_FormManager.AC_FrmReportGardeshProjectsInOneExpenseCenter_Show()

            Case 101102102108
                GN_FormManager.AC_FrmReportGardeshAccountFloatsInOneExpenseCenter_Show()

            Case 101102102109
                GN_FormManager.AC_FrmReportGardeshAccountsInOneAccountFloat_Show()

            Case 101102102110
                GN_FormManager.AC_FrmReportGardeshProjectsInOneAccountFloat_Show()

            Case 101102102111
                GN_FormManager.AC_FrmReportGardeshExpenseCentersInOneAccountFloat_Show()




            ' The TR_ module uses prefix 102. Its setup block, 102100100 to 102100107, opens
            ' select forms; BankTransactionType's _1 and _2 variants sit on adjacent IDs.
            Case 102100100
                GN_FormManager.TR_FrmSelectBankAccount_Show()

            Case 102100101
                GN_FormManager.TR_FrmSelectChequeBook_Show()

            Case 102100102
                GN_FormManager.TR_FrmSelectCoffer_Show()

            Case 102100103
                GN_FormManager.TR_FrmSelectGuarantyType_Show()

            Case 102100104
                GN_FormManager.TR_FrmSelectGuarantyTypeObverse_Show()

            Case 102100105
                GN_FormManager.TR_FrmSelectBankTransactionType_1_Show()

            Case 102100106
                GN_FormManager.TR_FrmSelectBankTransactionType_2_Show()

            Case 102100107
                GN_FormManager.TR_FrmSelectChequePrintPattern_Show()


            ' Operations under 102101 use four groups. The third group names the document family
            ' and the fourth counts its screens. In most families, 100 opens a New form and 101
            ' opens the matching Select form. Here items 102 to 105 open the ChequePayD _1 to _4
            ' variants in suffix order.
            Case 102101100100
                GN_FormManager.TR_FrmNewChequePayH_Show()

            Case 102101100101
                GN_FormManager.TR_FrmSelectChequePayH_Show()

            Case 102101100102
                GN_FormManager.TR_FrmNewChequePayD_1_Show()

            Case 102101100103
                GN_FormManager.TR_FrmNewChequePayD_2_Show()

            Case 102101100104
                GN_FormManager.TR_FrmNewChequePayD_3_Show()

            Case 102101100105
                GN_FormManager.TR_FrmNewChequePayD_4_Show()


            ' The ChequeRec family follows the same layout but has nine detail variants, on items
            ' 102 to 110, so its last ID reaches 110 for ChequeRecD_9.
            Case 102101101100
                GN_FormManager.TR_FrmNewChequeRecH_Show()

            Case 102101101101
                GN_FormManager.TR_FrmSelectChequeRecH_Show()

            Case 102101101102
                GN_FormManager.TR_FrmNewChequeRecD_1_Show()

            Case 102101101103
                GN_FormManager.TR_FrmNewChequeRecD_2_Show()

            Case 102101101104
                GN_FormManager.TR_FrmNewChequeRecD_3_Show()

            Case 102101101105
                GN_FormManager.TR_FrmNewChequeRecD_4_Show()

            Case 102101101106
                GN_FormManager.TR_FrmNewChequeRecD_5_Show()

            Case 102101101107
                GN_FormManager.TR_FrmNewChequeRecD_6_Show()

            Case 102101101108
                GN_FormManager.TR_FrmNewChequeRecD_7_Show()

            Case 102101101109
                GN_FormManager.TR_FrmNewChequeRecD_8_Show()

            Case 102101101110
                GN_FormManager.TR_FrmNewChequeRecD_9_Show()


            ' The SafteD suffix is numbered across families rather than per family: SafteD_1 sits
            ' under family 102 and SafteD_2 under family 103.
            Case 102101102100
                GN_FormManager.TR_FrmNewSafteH_Pay_Show()

            Case 102101102101
                GN_FormManager.TR_FrmSelectSafteH_Pay_Show()

            Case 102101102102
                GN_FormManager.TR_FrmNewSafteD_1_Show()


            Case 102101103100
                GN_FormManager.TR_FrmNewSafteH_Rec_Show()

            Case 102101103101
                GN_FormManager.TR_FrmSelectSafteH_Rec_Show()

            Case 102101103102
                GN_FormManager.TR_FrmNewSafteD_2_Show()


            ' Families 104 and 105 have only a New and a Select screen, so each stops at item 101.
            Case 102101104100
                GN_FormManager.TR_FrmNewCash_Pay_Show()

            Case 102101104101
                GN_FormManager.TR_FrmSelectCash_Pay_Show()


            Case 102101105100
                GN_FormManager.TR_FrmNewCash_Rec_Show()

            Case 102101105101
                GN_FormManager.TR_FrmSelectCash_Rec_Show()


            ' Family 106 holds four New/Select pairs. An even item opens a New form and the next
            ' odd item opens its Select form; for example, 102101106104 and 102101106105 both
            ' serve CofferToCoffer.
            Case 102101106100
                GN_FormManager.TR_FrmNewBankTransaction_Rec_Show()

            Case 102101106101
                GN_FormManager.TR_FrmSelectBankTransaction_Rec_Show()

            Case 102101106102
                GN_FormManager.TR_FrmNewBankTransaction_Pay_Show()

            Case 102101106103
                GN_FormManager.TR_FrmSelectBankTransaction_Pay_Show()

            Case 102101106104
                GN_FormManager.TR_FrmNewCofferToCoffer_Show()

            Case 102101106105
                GN_FormManager.TR_FrmSelectCofferToCoffer_Show()

            Case 102101106106
                GN_FormManager.TR_FrmNewBankToBank_Show()

            Case 102101106107
                GN_FormManager.TR_FrmSelectBankToBank_Show()


            Case 102101107100
                GN_FormManager.TR_FrmNewDraft_Show()

            Case 102101107101
                GN_FormManager.TR_FrmSelectDraft_Show()


            Case 102101108100

            Case 102101108101


            Case 102101109100

            Case 102101109101


            ' Family 110 repeats the pairing of family 106 for the BankTransaction_2 forms: Rec on
            ' items 100 and 101, Pay on items 102 and 103.
            Case 102101110100
                GN_FormManager.TR_FrmNewBankTransaction_2_Rec_Show()

            Case 102101110101
                GN_FormManager.TR_FrmSelectBankTransaction_2_Rec_Show()

            Case 102101110102
                GN_FormManager.TR_FrmNewBankTransaction_2_Pay_Show()

            Case 102101110103
                GN_FormManager.TR_FrmSelectBankTransaction_2_Pay_Show()


            ' RecPayH is split across two families, 111 for Pay and 112 for Rec, each with one New
            ' and one Select item.
            Case 102101111100
                GN_FormManager.TR_FrmNewRecPayH_Pay_Show()

            Case 102101111101
                GN_FormManager.TR_FrmSelectRecPayH_Pay_Show()

            Case 102101112100
                GN_FormManager.TR_FrmNewRecPayH_Rec_Show()

            Case 102101112101
                GN_FormManager.TR_FrmSelectRecPayH_Rec_Show()


            ' Family 113 has no New item; all four of its IDs open Select forms for BankBill and
            ' its Contrast variants.
            Case 102101113100
                GN_FormManager.TR_FrmSelectBankBill_Show()

            Case 102101113101
                GN_FormManager.TR_FrmSelectBankBillContrast_Show()

            Case 102101113102
                GN_FormManager.TR_FrmSelectBankBillContrast_2_Show()

            Case 102101113103
                GN_FormManager.TR_FrmSelectBankBillContrast_3_Show()


            ' Treasury reports go back to nine digits, from 102102100 to 102102102, without the
            ' subgroup group that the twelve-digit AC_ reports use.
            Case 102102100
                GN_FormManager.TR_FrmReportMojodiBank_Show()

            Case 102102101
                GN_FormManager.TR_FrmReportMojodiCoffer_Show()

            Case 102102102
                GN_FormManager.TR_FrmReportBillPerson_Show()



            ' The CM_ block uses six-digit IDs, from 201100 to 201106, one group shorter than the
            ' nine-digit setup blocks of the other modules.
            Case 201100
                ' Select MeasureGroup
                GN_FormManager.CM_FrmSelectMeasureGroup_Show()

            Case 201101
                ' Select MeasureUnit
                GN_FormManager.CM_FrmSelectMeasureUnit_Show()

            Case 201102
                ' Select MeasureConvert
                GN_FormManager.CM_FrmSelectMeasureConvert_Show()

            Case 201103
                ' Select CodingSystems
                GN_FormManager.CM_FrmSelectCodingSystems_Show()

            Case 201104
                ' Select GoodCategory
                GN_FormManager.CM_FrmSelectGoodCategory_Show()

            Case 201105
                ' GoodCategory Tree
                GN_FormManager.CM_FrmGoodCategoryTree_Show()

            Case 201106
                ' Select Good
                GN_FormManager.CM_FrmSelectGood_Show()





            ' WH_ IDs follow the module, kind, item layout with prefix 202: 202100 for setup
            ' selects, 202101 for documents and 202102 for reports.
            Case 202100100
                ' Select WarehouseTypr
                GN_FormManager.WH_FrmSelectWarehouseType_Show()

            Case 202100101
                ' Select Warehouse
                GN_FormManager.WH_FrmSelectWarehouse_Show()

            Case 202100102
                ' Select StockClerk
                GN_FormManager.WH_FrmSelectStockClerk_Show()


            ' Document items alternate New and Select: 202101100 and 202101101 serve InputDocH,
            ' and 202101102 and 202101103 serve OutputDocH.
            Case 202101100
                ' Input DocH
                GN_FormManager.WH_FrmNewInputDocH_Show()

            Case 202101101
                ' Select InputDocH
                GN_FormManager.WH_FrmSelectInputDocH_Show()

            Case 202101102
                ' Output DocH
                GN_FormManager.WH_FrmNewOutputDocH_Show()

            Case 202101103
                ' Select OutputDocH
                GN_FormManager.WH_FrmSelectOutputDocH_Show()

            Case 202101104
                ' New RequestFromWarehouseH
                GN_FormManager.WH_FrmNewRequestFromWarehouseH_Show()

            Case 202101105
                GN_FormManager.WH_FrmSelectRequestFromWarehouseH_Show()





            ' Apart from Stock and Kardex Kala, each report here opens the D form of one document
            ' kind from the 202101 block.
            Case 202102100
                ' Report Stock
                GN_FormManager.WH_FrmReportStock_Show()

            Case 202102101
                ' Report Kardex Kala
                GN_FormManager.WH_FrmReportKardexKala_Show()

            Case 202102102
                ' Report InputDocD
                GN_FormManager.WH_FrmReportInputDocD_Show()

            Case 202102103
                ' Report OutputDocD
                GN_FormManager.WH_FrmReportOutputDocD_Show()

            Case 202102104
                ' Report RequestFromWarehouseD
                GN_FormManager.WH_FrmReportRequestFromWarehouseD_Show()




            ' Purchasing uses prefix 203, but its setup block opens both GN_ person forms and PR_
            ' forms, so the module prefix and the method's class prefix do not always match.
            Case 203100100
                ' Select Person_PersonType_Vendor
                GN_FormManager.GN_FrmSelectPerson_PersonType_Vendor_Show()

            Case 203100101
                ' Select Person_PersonType_Supplier
                GN_FormManager.GN_FrmSelectPerson_PersonType_Supplier_Show()


            ' Items 100 to 112 of 203101 run as New/Select pairs. The one extra item is 203101102,
            ' an Accept form for RequestForPurchaseD.
            Case 203101100
                ' New Request For Purchase
                GN_FormManager.PR_FrmNewRequestForPurchaseH_Show()

            Case 203101101
                ' Select  Request For Purchase
                GN_FormManager.PR_FrmSelectRequestForPurchaseH_Show()

            Case 203101102
                GN_FormManager.PR_FrmNewRequestForPurchaseD_Accept_Show()

            Case 203101103
                ' New PurchaseOrderH
                GN_FormManager.PR_FrmNewPurchaseOrderH_Show()

            Case 203101104
                ' Select PurchaseOrderH
                GN_FormManager.PR_FrmSelectPurchaseOrderH_Show()

            ' This case and 203100103 to 203100107 sit after the 203101 cases. Because every Case
            ' constant is distinct, their place in the block has no effect on dispatch.
            Case 203100102
                ' Select InvoiceIncreaseType
                GN_FormManager.PR_FrmSelectInvoiceIncreaseType_Show()

            Case 203100103
                ' Select InvoiceDecreaseType
                GN_FormManager.PR_FrmSelectInvoiceDecreaseType_Show()

            Case 203101105
                ' New BeforeInvoiceH Buy
                GN_FormManager.PR_FrmNewBeforeInvoiceH_Show()

            Case 203101106
                ' Select BeforeInvoiceH Buy
                GN_FormManager.PR_FrmSelectBeforeInvoiceH_Show()

            Case 203101107
                ' New OrderToBuyH
                GN_FormManager.PR_FrmNewOrderToBuyH_Show()

            Case 203101108
                ' Select OrderToBuyH
                GN_FormManager.PR_FrmSelectOrderToBuyH_Show()

            Case 203101109
                ' New InvoiceH
                GN_FormManager.PR_FrmNewInvoiceH_Show()

            Case 203101110
                ' Select InvoiceH
                GN_FormManager.PR_FrmSelectInvoiceH_Show()

            Case 203101111
                ' New InvoiceReturnH
                GN_FormManager.PR_FrmNewInvoiceReturnH_Show()

            Case 203101112
                ' Select InvoiceReturnH
                GN_FormManager.PR_FrmSelectInvoiceReturnH_Show()

            Case 203100104
                ' Select PersonCategoryType_Vendor
                GN_FormManager.GN_FrmSelectPersonCategoryType_Vendor_Show()

            Case 203100105
                ' Select PersonCategoryType_Supplier
                GN_FormManager.GN_FrmSelectPersonCategoryType_Supplier_Show()

            ' This case and the next share the same existing comment but reach different methods:
            ' one for InvoiceH and one for InvoiceReturnH.
            Case 203100106
                ' Select AccDocPatternType
                GN_FormManager.PR_FrmSelectAccDocPatternType_InvoiceH_Show()

            Case 203100107
                ' Select AccDocPatternType
                GN_FormManager.PR_FrmSelectAccDocPatternType_InvoiceReturnH_Show()


            '' Report Purchase
            Case 203102100
                ' Purchase reports 203102100 to 203102105 open one D report per document kind.
                ' They follow the same order as the New items in 203101: 100, 103, 105, 107, 109
                ' and 111.
                GN_FormManager.PR_FrmReportRequestForPurchaseD_Show()

            Case 203102101
                GN_FormManager.PR_FrmReportPurchaseOrderD_Show()

            Case 203102102
                GN_FormManager.PR_FrmReportBeforeInvoiceD_Show()

            Case 203102103
                GN_FormManager.PR_FrmReportOrderToBuyD_Show()

            Case 203102104
                GN_FormManager.PR_FrmReportInvoiceD_Show()

            Case 203102105
                GN_FormManager.PR_FrmReportInvoiceReturnD_Show()


            ' Sales setup, from 204100100 to 204100109, mixes GN_ forms with SL_ forms. Each
            ' Customer and Marketer pair puts the category type one item before the person list.
            Case 204100100
                ' Select PersonCategoryType_Customer
                GN_FormManager.GN_FrmSelectPersonCategoryType_Customer_Show()

            Case 204100101
                ' Select Person Customer
                GN_FormManager.GN_FrmSelectPerson_PersonType_Customer_Show()

            Case 204100102
                ' Select PersonCategoryType_Marketer
                GN_FormManager.GN_FrmSelectPersonCategoryType_Marketer_Show()

            Case 204100103
                ' Select Person Marketer
                GN_FormManager.GN_FrmSelectPerson_PersonType_Marketer_Show()

            Case 204100104
                ' Select Sale Center
                GN_FormManager.SL_FrmSelectSaleCenter_Show()

            Case 204100105
                ' Select Delivery Place
                GN_FormManager.SL_FrmSelectDeliveryPlace_Show()

            Case 204100106
                ' Select InvoiceIncreaseType
                GN_FormManager.SL_FrmSelectInvoiceIncreaseType_Show()

            Case 204100107
                ' Select InvoiceDecreaseType
                GN_FormManager.SL_FrmSelectInvoiceDecreaseType_Show()

            Case 204100108
                ' Select AccDocPatternType
                GN_FormManager.SL_FrmSelectAccDocPatternType_InvoiceH_Show()

            Case 204100109
                ' Select AccDocPatternType
                GN_FormManager.SL_FrmSelectAccDocPatternType_InvoiceReturnH_Show()


            ' Sales documents under 204101 are strict New/Select pairs, from PriceListH on items
            ' 100 and 101 to InvoiceReturnH on items 106 and 107.
            Case 204101100
                ' New PriceListH
                GN_FormManager.SL_FrmNewPriceListH_Show()

            Case 204101101
                ' Select PriceListH
                GN_FormManager.SL_FrmSelectPriceListH_Show()

            Case 204101102
                ' New BeforeInvoiceH 
                GN_FormManager.SL_FrmNewBeforeInvoiceH_Show()

            Case 204101103
                ' Select BeforeInvoiceH 
                GN_FormManager.SL_FrmSelectBeforeInvoiceH_Show()

            Case 204101104
                ' New InvoiceH
                GN_FormManager.SL_FrmNewInvoiceH_Show()

            Case 204101105
                ' Select InvoiceH
                GN_FormManager.SL_FrmSelectInvoiceH_Show()

            Case 204101106
                ' New InvoiceReturnH
                GN_FormManager.SL_FrmNewInvoiceReturnH_Show()

            Case 204101107
                ' Select InvoiceReturnH
                GN_FormManager.SL_FrmSelectInvoiceReturnH_Show()


            ' Sales reports 204102100 to 204102103 open the D report for each 204101 document
            ' kind, in the order of those pairs.
            Case 204102100
                ' Report  PriceList
                GN_FormManager.SL_FrmReportPriceListD_Show()


            Case 204102101
                ' Report  BeforeInvoice
                GN_FormManager.SL_FrmReportBeforeInvoiceD_Show()

            Case 204102102
                ' Report  Invoice
                GN_FormManager.SL_FrmReportInvoiceD_Show()


            Case 204102103
                ' Report  InvoiceReturn
                GN_FormManager.SL_FrmReportInvoiceReturnD_Show()


            ' Prefix 401 uses six-digit IDs, like the CM_ block, and mixes HO_ forms with GN_
            ' forms for the Personal type.
            Case 401100
                GN_FormManager.HO_FrmSelectOrganizationChart_Show()

            Case 401101
                GN_FormManager.HO_FrmOrganizationChartTree_Show()

            Case 401102
                GN_FormManager.GN_FrmSelectPerson_PersonType_Personal_Show()

            Case 401103

                GN_FormManager.HO_FrmSelectPost_Show()

            Case 401104
                GN_FormManager.GN_FrmSelectPersonCategoryType_Personal_Show()

        End Select

    End Sub

#End Region

End Class
End Namespace
