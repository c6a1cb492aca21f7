Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.General
Imports DevComponents.DotNetBar
Imports Janus.Windows.TaskDialog
Imports ERP_Common

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region "User Privillages"
    ''' <summary>
    ''' Sets the Visible state of every listed menu item from two separate tests. A GetSysCode
    ''' module flag decides whether a whole block of assignments runs at all.
    ''' Functions.IsAccessMenue, given the item's numeric code and always False as its second
    ''' argument, supplies the value. Each item is asked about on its own, so a child's result never
    ''' depends on its parent's. Every item named here must already exist on the form when this
    ''' runs, and the result reflects permissions only at the moment of the call.
    ''' </summary>
    Private Sub SetUserAccess()
        'menu operaion
        mnuBaseInfo_GN.Visible = Functions.IsAccessMenue(90, False)
        ' Code 10 is used here and again for mnuOperation_FRM and mnuReport_FRM, so that one code
        ' shows or hides all three entries together. An item that must be controlled on its own
        ' needs a code no other item uses.
        mnuBaseInfo_FRM.Visible = Functions.IsAccessMenue(10, False)
        ' Code 60 governs only this header. The two items that appear under it by name,
        ' mnuSC_FrmSelectUserInfo and mnuSC_FrmSelectRoles, are checked with 600100 and 600101
        ' further down.
        mnuBaseInfo_SC.Visible = Functions.IsAccessMenue(60, False)
        mnuBaseInfo_Setting.Visible = Functions.IsAccessMenue(80, False)
        mnuBaseInfo_HumanResource.Visible = Functions.IsAccessMenue(40, False)
        ' Codes 900 and 901 sit outside every module check, so these two entries are evaluated on
        ' every call whatever modules are present.
        mnuGN_FrmSelectPerson.Visible = Functions.IsAccessMenue(900, False)
        mnuGN_FrmSelectLockedRecords.Visible = Functions.IsAccessMenue(901, False)

        ' When GetSySCode_AC is False the whole block is skipped. Nothing here sets its items to
        ' False, so they keep whatever Visible value they had before this call. The same holds for
        ' every module block below.
        If ERP_Common.GetSysCode.GetSySCode_AC = True Then
            ' The header code 101100 is the first six digits of every item code in this block. For
            ' example, mnuAccountGroup is 101100 followed by the three-digit index 100, and the
            ' last item, mnuAC_FrmSelectAcceptDocLevel, ends in 109.
            mnuBaseInfo_Accounting.Visible = Functions.IsAccessMenue(101100, False)
            mnuAccountGroup.Visible = Functions.IsAccessMenue(101100100, False)
            mnuAccountTree.Visible = Functions.IsAccessMenue(101100101, False)
            mnuAccountTree2.Visible = Functions.IsAccessMenue(101100102, False)
            mnuExpenseCenter.Visible = Functions.IsAccessMenue(101100103, False)
            mnuExpenseCenter2.Visible = Functions.IsAccessMenue(101100104, False)
            mnuProject.Visible = Functions.IsAccessMenue(101100105, False)
            mnuProject2.Visible = Functions.IsAccessMenue(101100106, False)
            mnuAccountFloatGroup.Visible = Functions.IsAccessMenue(101100107, False)
            mnuAccountFloat.Visible = Functions.IsAccessMenue(101100108, False)
            mnuAC_FrmSelectAcceptDocLevel.Visible = Functions.IsAccessMenue(101100109, False)

        End If
        ' Treasury setup items run only when GetSySCode_TR is True. Their codes extend the
        ' header's 102100 with indexes 100 to 106.
        If ERP_Common.GetSysCode.GetSySCode_TR = True Then
            mnuBaseInfo_Treasury.Visible = Functions.IsAccessMenue(102100, False)
            mnuBankAccount.Visible = Functions.IsAccessMenue(102100100, False)
            mnuChequeBook.Visible = Functions.IsAccessMenue(102100101, False)
            mnuTR_FrmSelectCoffer.Visible = Functions.IsAccessMenue(102100102, False)
            mnuTR_FrmSelectGuarantyType.Visible = Functions.IsAccessMenue(102100103, False)
            mnuTR_FrmSelectGuarantyTypeObverse.Visible = Functions.IsAccessMenue(102100104, False)
            ' The two bank-transaction-type entries differ only by suffix and take consecutive
            ' codes 102100105 and 102100106, so each can be granted separately.
            mnuTR_FrmSelectBankTransactionType_1.Visible = Functions.IsAccessMenue(102100105, False)
            mnuTR_FrmSelectBankTransactionType_2.Visible = Functions.IsAccessMenue(102100106, False)

        End If

        ' These two user and role entries are not inside any module check, so they are evaluated
        ' on every call and depend only on their codes.
        mnuSC_FrmSelectUserInfo.Visible = Functions.IsAccessMenue(600100, False)
        mnuSC_FrmSelectRoles.Visible = Functions.IsAccessMenue(600101, False)
        ' The workflow block mixes three code forms under one flag: a two-digit header code 70, a
        ' six-digit list code 700100, and 902, which is numbered like the ungated 900 and 901 but
        ' runs only when GetSySCode_WF is True.
        If ERP_Common.GetSysCode.GetSySCode_WF = True Then
            mnuBaseInfo_WF.Visible = Functions.IsAccessMenue(70, False)
            mnuWF_FrmSelectWorkflow.Visible = Functions.IsAccessMenue(700100, False)
            mnuWF_FrmCartable.Visible = Functions.IsAccessMenue(902, False)
        End If

        ' The report entry and the CM and HO groups that follow have no module flag around them,
        ' so they are set on every call from their codes alone.
        mnuGN_Fix_Report.Visible = Functions.IsAccessMenue(800, False)
        ' The CM header uses the three-digit code 201, and its items 201100 to 201106 add three
        ' more digits. That is one level shallower than the module blocks, whose headers already
        ' have six digits, such as 202100.
        mnuBaseInfo_CM.Visible = Functions.IsAccessMenue(201, False)
        mnuCM_FrmSelectMeasureGroup.Visible = Functions.IsAccessMenue(201100, False)
        mnuCM_FrmSelectMeasureUnit.Visible = Functions.IsAccessMenue(201101, False)
        mnuCM_FrmSelectMeasureConvert.Visible = Functions.IsAccessMenue(201102, False)
        mnuCM_FrmSelectCodingSystems.Visible = Functions.IsAccessMenue(201103, False)
        mnuCM_FrmSelectGoodCategory.Visible = Functions.IsAccessMenue(201104, False)
        mnuCM_FrmGoodCategoryTree.Visible = Functions.IsAccessMenue(201105, False)
        mnuCM_FrmSelectGood.Visible = Functions.IsAccessMenue(201106, False)
        ' The HO header is code 401, and the items after it extend it as 401100 to 401104.
        mnuBaseInfo_HO.Visible = Functions.IsAccessMenue(401, False)

        mnuHO_FrmSelectOrganizationChart.Visible = Functions.IsAccessMenue(401100, False)
        mnuHO_FrmOrganizationChartTree.Visible = Functions.IsAccessMenue(401101, False)

        ' This person form variant and the category-type entry two lines down carry GN_ names but
        ' take HO codes 401102 and 401104. Other variants of the same forms get codes in the
        ' purchasing and sales blocks, so each variant is permitted separately.
        mnuGN_FrmSelectPerson_PersonType_Personal.Visible = Functions.IsAccessMenue(401102, False)
        mnuHO_FrmSelectPost.Visible = Functions.IsAccessMenue(401103, False)
        mnuGN_FrmSelectPersonCategoryType_Personal.Visible = Functions.IsAccessMenue(401104, False)

        ' Warehouse setup runs only under GetSySCode_WH. Its header 202100 prefixes item codes
        ' 202100100 to 202100102.
        If ERP_Common.GetSysCode.GetSySCode_WH = True Then
            mnuBaseInfo_WH.Visible = Functions.IsAccessMenue(202100, False)
            mnuWH_FrmSelectWarehouseType.Visible = Functions.IsAccessMenue(202100100, False)
            mnuWH_FrmSelectWarehouse.Visible = Functions.IsAccessMenue(202100101, False)
            mnuWH_FrmSelectStockClerk.Visible = Functions.IsAccessMenue(202100102, False)

        End If

        ' Purchasing setup runs only under GetSySCode_PR. All its item codes start with the
        ' header's 203100.
        If ERP_Common.GetSysCode.GetSySCode_PR = True Then
            mnuBaseInfo_PR.Visible = Functions.IsAccessMenue(203100, False)
            ' Codes here do not follow line order: this category-type entry uses 203100104 while
            ' the person entry after it uses 203100100. Because each code is bound to its item,
            ' reordering these lines changes nothing.
            mnuGN_FrmSelectPersonCategoryType_Vendor.Visible = Functions.IsAccessMenue(203100104, False)
            mnuGN_FrmSelectPerson_PersonType_Vendor.Visible = Functions.IsAccessMenue(203100100, False)
            mnuGN_FrmSelectPersonCategoryType_Supplier.Visible = Functions.IsAccessMenue(203100105, False)
            mnuGN_FrmSelectPerson_PersonType_Supplier.Visible = Functions.IsAccessMenue(203100101, False)
            mnuPR_FrmSelectInvoiceIncreaseType.Visible = Functions.IsAccessMenue(203100102, False)
            mnuPR_FrmSelectInvoiceDecreaseType.Visible = Functions.IsAccessMenue(203100103, False)
            ' The two document-pattern entries take indexes 106 and 107, after the type entries
            ' above.
            mnuPR_FrmSelectAccDocPatternType_InvoiceH.Visible = Functions.IsAccessMenue(203100106, False)
            mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH.Visible = Functions.IsAccessMenue(203100107, False)
        End If

        ' Sales setup runs only under GetSySCode_SL. Codes 204100100 to 204100109 extend the
        ' header 204100, alternating between category-type and person entries for customers and
        ' marketers.
        If ERP_Common.GetSysCode.GetSySCode_SL = True Then
            mnuBaseInfo_SL.Visible = Functions.IsAccessMenue(204100, False)
            mnuGN_FrmSelectPersonCategoryType_Customer.Visible = Functions.IsAccessMenue(204100100, False)
            mnuGN_FrmSelectPerson_PersonType_Customer.Visible = Functions.IsAccessMenue(204100101, False)
            mnuGN_FrmSelectPersonCategoryType_Marketer.Visible = Functions.IsAccessMenue(204100102, False)
            mnuGN_FrmSelectPerson_PersonType_Marketer.Visible = Functions.IsAccessMenue(204100103, False)
            mnuSL_FrmSelectSaleCenter.Visible = Functions.IsAccessMenue(204100104, False)
            mnuSL_FrmSelectDeliveryPlace.Visible = Functions.IsAccessMenue(204100105, False)
            mnuSL_FrmSelectInvoiceIncreaseType.Visible = Functions.IsAccessMenue(204100106, False)
            mnuSL_FrmSelectInvoiceDecreaseType.Visible = Functions.IsAccessMenue(204100107, False)
            mnuSL_FrmSelectAccDocPatternType_InvoiceH.Visible = Functions.IsAccessMenue(204100108, False)
            mnSL_FrmSelectAccDocPatternType_InvoiceReturnH.Visible = Functions.IsAccessMenue(204100109, False)

        End If

        If ERP_Common.GetSysCode.GetSySCode_BN = True Then

        End If

        'Operation
        mnuOperation_FRM.Visible = Functions.IsAccessMenue(10, False)
        ' Within a module, the middle three digits pick the section. For accounting, setup is
        ' 101100, operations 101101 and reports 101102; treasury follows the same scheme with
        ' 102100, 102101 and 102102.
        If ERP_Common.GetSysCode.GetSySCode_AC = True Then
            mnuOperation_AC.Visible = Functions.IsAccessMenue(101101, False)
            mnuDocH_New.Visible = Functions.IsAccessMenue(101101100, False)
            mnuDocH_Edit.Visible = Functions.IsAccessMenue(101101101, False)
            mnuAC_FrmAutoDoc.Visible = Functions.IsAccessMenue(101101102, False)

        End If

        ' Treasury operation items run only when GetSySCode_TR is True. The nine-digit codes
        ' 102101100 to 102101113 cover the entry groups, and twelve-digit codes cover the forms
        ' inside them.
        If ERP_Common.GetSysCode.GetSySCode_TR = True Then
            mnuOperation_TR.Visible = Functions.IsAccessMenue(102101, False)
            mnuChequePay.Visible = Functions.IsAccessMenue(102101100, False)
            mnuChecqueRec.Visible = Functions.IsAccessMenue(102101101, False)
            mnuSaftehPay.Visible = Functions.IsAccessMenue(102101102, False)
            mnuSaftehRec.Visible = Functions.IsAccessMenue(102101103, False)
            mnuCashPay.Visible = Functions.IsAccessMenue(102101104, False)
            mnuCashRec.Visible = Functions.IsAccessMenue(102101105, False)
            mnuBankAndCoffer.Visible = Functions.IsAccessMenue(102101106, False)
            mnuDraft.Visible = Functions.IsAccessMenue(102101107, False)
            mnuBankTransaction_2.Visible = Functions.IsAccessMenue(102101110, False)
            mnuRecPay_1.Visible = Functions.IsAccessMenue(102101111, False)
            mnuRecPay_2.Visible = Functions.IsAccessMenue(102101112, False)
            mnuBankContrast.Visible = Functions.IsAccessMenue(102101113, False)

            ' From here, codes have twelve digits. 102101100100 is above the Integer maximum of
            ' 2,147,483,647, so Visual Basic types the literal as Long, and IsAccessMenue's code
            ' parameter must hold values that size. Each code is its group's nine-digit code plus
            ' three digits: mnuChequePay's 102101100 followed by 100.
            mnuChequePayH_New.Visible = Functions.IsAccessMenue(102101100100, False)
            mnuChequePayHSelect.Visible = Functions.IsAccessMenue(102101100101, False)
            mnuTR_FrmNewChequePayD.Visible = Functions.IsAccessMenue(102101100102, False)
            mnuTR_FrmNewChequePayD_2.Visible = Functions.IsAccessMenue(102101100103, False)
            mnuTR_FrmNewChequePayD_3.Visible = Functions.IsAccessMenue(102101100104, False)
            mnuTR_FrmNewChequePayD_4.Visible = Functions.IsAccessMenue(102101100105, False)
            ' Cheque receipt forms extend mnuChecqueRec's code 102101101 with indexes 100 to 110,
            ' eleven entries in all.
            mnuTR_FrmNewChequeRecH.Visible = Functions.IsAccessMenue(102101101100, False)
            mnuTR_FrmSelectChequeRecH.Visible = Functions.IsAccessMenue(102101101101, False)
            mnuTR_FrmNewChequeRecD_1.Visible = Functions.IsAccessMenue(102101101102, False)
            mnuTR_FrmNewChequeRecD_2.Visible = Functions.IsAccessMenue(102101101103, False)
            mnuTR_FrmNewChequeRecD_3.Visible = Functions.IsAccessMenue(102101101104, False)
            mnuTR_FrmNewChequeRecD_4.Visible = Functions.IsAccessMenue(102101101105, False)
            mnuTR_FrmNewChequeRecD_5.Visible = Functions.IsAccessMenue(102101101106, False)
            mnuTR_FrmNewChequeRecD_6.Visible = Functions.IsAccessMenue(102101101107, False)
            mnuTR_FrmNewChequeRecD_7.Visible = Functions.IsAccessMenue(102101101108, False)
            mnuTR_FrmNewChequeRecD_8.Visible = Functions.IsAccessMenue(102101101109, False)
            mnuTR_FrmNewChequeRecD_9.Visible = Functions.IsAccessMenue(102101101110, False)
            ' The pay and receive forms here extend mnuSaftehPay's 102101102 and mnuSaftehRec's
            ' 102101103. The cash forms that follow extend 102101104 and 102101105.
            mnuTR_FrmNewSafteH_Pay.Visible = Functions.IsAccessMenue(102101102100, False)
            mnuTR_FrmSelectSafteH_Pay.Visible = Functions.IsAccessMenue(102101102101, False)
            mnuTR_FrmNewSafteD_1.Visible = Functions.IsAccessMenue(102101102102, False)
            mnuTR_FrmNewSafteH_Rec.Visible = Functions.IsAccessMenue(102101103100, False)
            mnuTR_FrmSelectSafteH_Rec.Visible = Functions.IsAccessMenue(102101103101, False)
            mnuTR_FrmNewSafteD_2.Visible = Functions.IsAccessMenue(102101103102, False)
            mnuTR_FrmNewCash_Pay.Visible = Functions.IsAccessMenue(102101104100, False)
            mnuTR_FrmSelectCash_Pay.Visible = Functions.IsAccessMenue(102101104101, False)
            mnuTR_FrmNewCash_Rec.Visible = Functions.IsAccessMenue(102101105100, False)
            mnuTR_FrmSelectCash_Rec.Visible = Functions.IsAccessMenue(102101105101, False)
            ' These forms extend mnuBankAndCoffer's 102101106. Indexes 100 to 103 are bank
            ' transactions, and 104 to 107 below are the coffer-to-coffer and bank-to-bank
            ' transfers.
            mnuTR_FrmNewBankTransaction_Rec.Visible = Functions.IsAccessMenue(102101106100, False)
            mnuTR_FrmSelectBankTransaction_Rec.Visible = Functions.IsAccessMenue(102101106101, False)
            mnuTR_FrmNewBankTransaction_Pay.Visible = Functions.IsAccessMenue(102101106102, False)
            mnuTR_FrmSelectBankTransaction_Pay.Visible = Functions.IsAccessMenue(102101106103, False)


            mnuTR_FrmNewCofferToCoffer.Visible = Functions.IsAccessMenue(102101106104, False)
            mnuTR_FrmSelectCofferToCoffer.Visible = Functions.IsAccessMenue(102101106105, False)
            mnuTR_FrmNewBankToBank.Visible = Functions.IsAccessMenue(102101106106, False)
            mnuTR_FrmSelectBankToBank.Visible = Functions.IsAccessMenue(102101106107, False)


            ' Draft forms extend mnuDraft's 102101107. The second bank-transaction forms after
            ' them extend mnuBankTransaction_2's 102101110.
            mnuTR_FrmNewDraft.Visible = Functions.IsAccessMenue(102101107100, False)
            mnuTR_FrmSelectDraft.Visible = Functions.IsAccessMenue(102101107101, False)
            mnuTR_FrmNewBankTransaction_2_Rec.Visible = Functions.IsAccessMenue(102101110100, False)
            mnuTR_FrmSelectBankTransaction_2_Rec.Visible = Functions.IsAccessMenue(102101110101, False)
            mnuTR_FrmNewBankTransaction_2_Pay.Visible = Functions.IsAccessMenue(102101110102, False)
            mnuTR_FrmSelectBankTransaction_2_Pay.Visible = Functions.IsAccessMenue(102101110103, False)
            ' Pay forms extend mnuRecPay_1's 102101111 and receive forms extend mnuRecPay_2's
            ' 102101112, so the code follows the parent item rather than the pay-or-receive word
            ' in the name.
            mnuTR_FrmNewRecPayH_Pay.Visible = Functions.IsAccessMenue(102101111100, False)
            mnuTR_FrmSelectRecPayH_Pay.Visible = Functions.IsAccessMenue(102101111101, False)
            mnuTR_FrmNewRecPayH_Rec.Visible = Functions.IsAccessMenue(102101112100, False)
            mnuTR_FrmSelectRecPayH_Rec.Visible = Functions.IsAccessMenue(102101112101, False)
            ' The bank bill and contrast forms extend mnuBankContrast's 102101113 with indexes 100
            ' to 103.
            mnuTR_FrmSelectBankBill.Visible = Functions.IsAccessMenue(102101113100, False)
            mnuTR_FrmSelectBankBillContrast.Visible = Functions.IsAccessMenue(102101113101, False)
            mnuTR_FrmSelectBankBillContrast_2.Visible = Functions.IsAccessMenue(102101113102, False)
            mnuTR_FrmSelectBankBillContrast_3.Visible = Functions.IsAccessMenue(102101113103, False)

        End If
        ' Warehouse operations run only under GetSySCode_WH. Codes 202101100 to 202101105 pair a
        ' new-document entry with a select entry for input, output and request documents.
        If ERP_Common.GetSysCode.GetSySCode_WH = True Then
            mnuOperation_WH.Visible = Functions.IsAccessMenue(202101, False)
            mnuWH_FrmNewInputDocH.Visible = Functions.IsAccessMenue(202101100, False)
            mnuWH_FrmSelectInputDocH.Visible = Functions.IsAccessMenue(202101101, False)
            mnuWH_FrmNewOutputDocH.Visible = Functions.IsAccessMenue(202101102, False)
            mnuWH_FrmSelectOutputDocH.Visible = Functions.IsAccessMenue(202101103, False)
            mnuWH_FrmNewRequestFromWarehouseH.Visible = Functions.IsAccessMenue(202101104, False)
            mnuWH_FrmSelectRequestFromWarehouseH.Visible = Functions.IsAccessMenue(202101105, False)
        End If
        ' Purchasing operations run only under GetSySCode_PR. Codes 203101100 to 203101112 run in
        ' document order from purchase request to invoice return, mostly as new-then-select pairs.
        If ERP_Common.GetSysCode.GetSySCode_PR = True Then
            mnuOperation_PR.Visible = Functions.IsAccessMenue(203101, False)
            mnuPR_FrmNewRequestForPurchaseH.Visible = Functions.IsAccessMenue(203101100, False)
            mnuPR_FrmSelectRequestForPurchaseH.Visible = Functions.IsAccessMenue(203101101, False)
            ' The accept entry takes its own code, 203101102, between the request and order pairs,
            ' so accepting requests is permitted separately from creating or selecting them.
            mnuPR_FrmNewRequestForPurchaseD_Accept.Visible = Functions.IsAccessMenue(203101102, False)
            mnuPR_FrmNewPurchaseOrderH.Visible = Functions.IsAccessMenue(203101103, False)
            mnuPR_FrmSelectPurchaseOrderH.Visible = Functions.IsAccessMenue(203101104, False)
            mnuPR_FrmNewBeforeInvoiceH.Visible = Functions.IsAccessMenue(203101105, False)
            mnuPR_FrmSelectBeforeInvoiceH.Visible = Functions.IsAccessMenue(203101106, False)
            mnuPR_FrmNewOrderToBuyH.Visible = Functions.IsAccessMenue(203101107, False)
            mnuPR_FrmSelectOrderToBuyH.Visible = Functions.IsAccessMenue(203101108, False)
            mnuPR_FrmNewInvoiceH.Visible = Functions.IsAccessMenue(203101109, False)
            mnuPR_FrmSelectInvoiceH.Visible = Functions.IsAccessMenue(203101110, False)
            mnuPR_FrmNewInvoiceReturnH.Visible = Functions.IsAccessMenue(203101111, False)
            mnuPR_FrmSelectInvoiceReturnH.Visible = Functions.IsAccessMenue(203101112, False)
        End If
        ' Sales operations run only under GetSySCode_SL, with new and select pairs for price
        ' lists, pre-invoices, invoices and returns coded 204101100 to 204101107.
        If ERP_Common.GetSysCode.GetSySCode_SL = True Then
            mnuOperation_SL.Visible = Functions.IsAccessMenue(204101, False)
            mnuSL_FrmNewPriceListH.Visible = Functions.IsAccessMenue(204101100, False)
            mnuSL_FrmSelectPriceListH.Visible = Functions.IsAccessMenue(204101101, False)
            mnuSL_FrmNewBeforeInvoiceH.Visible = Functions.IsAccessMenue(204101102, False)
            mnuSL_FrmSelectBeforeInvoiceH.Visible = Functions.IsAccessMenue(204101103, False)
            mnuSL_FrmNewInvoiceH.Visible = Functions.IsAccessMenue(204101104, False)
            mnuSL_FrmSelectInvoiceH.Visible = Functions.IsAccessMenue(204101105, False)
            mnuSL_FrmNewInvoiceReturnH.Visible = Functions.IsAccessMenue(204101106, False)
            mnuSL_FrmSelectInvoiceReturnH.Visible = Functions.IsAccessMenue(204101107, False)

        End If

        ' This is the third item driven by code 10, together with the setup and operation entries.
        mnuReport_FRM.Visible = Functions.IsAccessMenue(10, False)
        If ERP_Common.GetSysCode.GetSySCode_AC = True Then

            ' The accounting report header 101102 is followed by three group codes, 101102100 to
            ' 101102102. The lines after them use twelve-digit codes under those groups.
            mnuReport_AC.Visible = Functions.IsAccessMenue(101102, False)
            mnuDaftarha.Visible = Functions.IsAccessMenue(101102100, False)
            mnuTarazha.Visible = Functions.IsAccessMenue(101102101, False)
            mnuGardeshReports.Visible = Functions.IsAccessMenue(101102102, False)

            ' The single entry under mnuDaftarha takes that group's code 101102100 plus index 100.
            mnuDaftarRozname.Visible = Functions.IsAccessMenue(101102100100, False)

            ' Balance reports extend mnuTarazha's 101102101 with indexes 100 to 105, including the
            ' one above mnuTarazAccountFloat.
            mnuTarazAccountGroup.Visible = Functions.IsAccessMenue(101102101100, False)
            mnuTarazHesabha.Visible = Functions.IsAccessMenue(101102101101, False)

            mnuTarazAccountFloat.Visible = Functions.IsAccessMenue(101102101102, False)
            mnuTarazProject.Visible = Functions.IsAccessMenue(101102101103, False)
            mnuTarazExpenseCenter.Visible = Functions.IsAccessMenue(101102101104, False)
            mnuTaraz8Sotoni.Visible = Functions.IsAccessMenue(101102101105, False)

            ' Turnover reports extend mnuGardeshReports' 101102102 with indexes 100 to 111. They
            ' fall into four runs of three, each run fixing one subject (account, project, expense
            ' center, account float) and listing the other three.
            mnuGardeshProjectsForOneAccount.Visible = Functions.IsAccessMenue(101102102100, False)
            mnuGardeshExpenseCenterInOneAccount.Visible = Functions.IsAccessMenue(101102102101, False)
            mnuGardeshAccountFloatInOneAccount.Visible = Functions.IsAccessMenue(101102102102, False)

            mnuGardeshAccountsForOneProject.Visible = Functions.IsAccessMenue(101102102103, False)
            mnuGardeshExpenseCentersForOneProject.Visible = Functions.IsAccessMenue(101102102104, False)
            mnuGardeshAccountFloatsForOneProject.Visible = Functions.IsAccessMenue(101102102105, False)

            mnuGardeshAccountsForOneExpenseCenter.Visible = Functions.IsAccessMenue(101102102106, False)
            mnuGardeshProjectsForOneExpenseCenter.Visible = Functions.IsAccessMenue(101102102107, False)
            mnuGardeshAccountFloatsForOneExpenseCenter.Visible = Functions.IsAccessMenue(101102102108, False)

            ' This last run, indexes 109 to 111, fixes the account float and covers accounts,
            ' projects and expense centers.
            mnuGardeshAccountsForOneAccountFloat.Visible = Functions.IsAccessMenue(101102102109, False)
            mnuGardeshProjectsForOneAccountFloat.Visible = Functions.IsAccessMenue(101102102110, False)
            mnuGardeshExpenseCentersForOneAccountFloat.Visible = Functions.IsAccessMenue(101102102111, False)

        End If
        ' Treasury reports run only under GetSySCode_TR. The header 102102 prefixes the bank and
        ' coffer balance and person bill reports at 100 to 102.
        If ERP_Common.GetSysCode.GetSySCode_TR = True Then
            mnuReport_TR.Visible = Functions.IsAccessMenue(102102, False)
            mnuTR_FrmReportMojodiBank.Visible = Functions.IsAccessMenue(102102100, False)
            mnuTR_FrmReportMojodiCoffer.Visible = Functions.IsAccessMenue(102102101, False)
            mnuTR_FrmReportBillPerson.Visible = Functions.IsAccessMenue(102102102, False)

        End If
        ' Warehouse reports run only under GetSySCode_WH. The header is 202102, and the items
        ' 202102100 to 202102104 each report on one stock or document kind.
        If ERP_Common.GetSysCode.GetSySCode_WH = True Then
            mnuReport_WH.Visible = Functions.IsAccessMenue(202102, False)

            mnuWH_FrmReportStock.Visible = Functions.IsAccessMenue(202102100, False)
            mnuWH_FrmReportKardexKala.Visible = Functions.IsAccessMenue(202102101, False)
            mnuWH_FrmReportInputDocD.Visible = Functions.IsAccessMenue(202102102, False)
            mnuWH_FrmReportOutputDocD.Visible = Functions.IsAccessMenue(202102103, False)
            mnuWH_FrmReportRequestFromWarehouseD.Visible = Functions.IsAccessMenue(202102104, False)

        End If
        ' Purchasing reports run only under GetSySCode_PR. Codes 203102100 to 203102105 follow the
        ' same document order as the purchasing operations above.
        If ERP_Common.GetSysCode.GetSySCode_PR = True Then
            mnuReport_PR.Visible = Functions.IsAccessMenue(203102, False)
            mnuPR_FrmReportRequestForPurchaseD.Visible = Functions.IsAccessMenue(203102100, False)
            mnuPR_FrmReportPurchaseOrderD.Visible = Functions.IsAccessMenue(203102101, False)
            mnuPR_FrmReportBeforeInvoiceD.Visible = Functions.IsAccessMenue(203102102, False)
            mnuPR_FrmReportOrderToBuyD.Visible = Functions.IsAccessMenue(203102103, False)
            mnuPR_FrmReportInvoiceD.Visible = Functions.IsAccessMenue(203102104, False)
            mnuPR_FrmReportInvoiceReturnD.Visible = Functions.IsAccessMenue(203102105, False)
        End If

        ' Sales reports run only under GetSySCode_SL. They use 204102 and its items 100 to 103,
        ' the last module-guarded block, so items of sales, purchasing or any other absent module
        ' keep their prior Visible state.
        If ERP_Common.GetSysCode.GetSySCode_SL = True Then
            mnuReport_SL.Visible = Functions.IsAccessMenue(204102, False)
            mnuSL_FrmReportPriceListD.Visible = Functions.IsAccessMenue(204102100, False)
            mnuSL_FrmReportBeforeInvoiceD.Visible = Functions.IsAccessMenue(204102101, False)
            mnuSL_FrmReportInvoiceD.Visible = Functions.IsAccessMenue(204102102, False)
            mnuSL_FrmReportInvoiceReturnD.Visible = Functions.IsAccessMenue(204102103, False)

        End If

    End Sub
#End Region

End Class
