' Hides or shows the main form's menu items according to the current user's access rights.
' SetUserAccess walks the menu in three passes (base information, operations and reports) and sets
' each item's Visible from Functions.IsAccessMenue, called with a numeric access code and False.
' The accounting, treasury, workflow, warehouse, purchase and sales blocks run only when the
' matching GetSySCode flag is True. When a flag is False, the items in that block are not assigned
' at all, so they keep whatever visibility they already had. Every assignment stands alone, so the
' order of the lines does not change the result; only the code paired with each item matters.
Imports ERP_Common
Imports ERP_DatabaseLayer.General

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region "SetUserAccess"
	''' <summary>
	''' Calls IsAccessMenue once for each item it reaches, so calling it again re-applies every
	''' check that runs. Nested codes follow a prefix pattern: an item's code is usually its group's
	''' code followed by three more digits, for example group 101100 and its items 101100100 to
	''' 101100109. In WinForms, an item inside a hidden menu can't be opened through that menu,
	''' whatever its own Visible value is. For an item to be usable, both its own code and its
	''' containing menu's code have to allow access.
	''' </summary>
	Private Sub SetUserAccess()

#Region "Menu GN"
		' These base-information groups use short codes (90, 10, 60, 80, 40). No module flag
		' guards them, so access alone decides their visibility.
		mnuBaseInfo_GN.Visible = Functions.IsAccessMenue(90L, False)
		mnuBaseInfo_FRM.Visible = Functions.IsAccessMenue(10L, False)
		mnuBaseInfo_SC.Visible = Functions.IsAccessMenue(60L, False)
		mnuBaseInfo_Setting.Visible = Functions.IsAccessMenue(80L, False)
		mnuBaseInfo_HumanResource.Visible = Functions.IsAccessMenue(40L, False)

		' Codes 900 and 901 are checked on every call. The related code 902 is checked further
		' down, inside the workflow block, only when the WF flag is set.
		mnuGN_FrmSelectPerson.Visible = Functions.IsAccessMenue(900L, False)
		mnuGN_FrmSelectLockedRecords.Visible = Functions.IsAccessMenue(901L, False)

#End Region

#Region "Menu Accounting"
		' When the AC flag is False, none of the accounting items below is assigned. They are not
		' set to hidden; they simply keep their previous Visible value.
		If GetSySCode.GetSySCode_AC = True Then
			mnuBaseInfo_Accounting.Visible = Functions.IsAccessMenue(101100L, False)

			' Each item code in this block is the group code 101100 followed by a three-digit
			' suffix. The suffixes run from 100 (mnuAccountGroup) to 109
			' (mnuAC_FrmSelectAcceptDocLevel).
			mnuAccountGroup.Visible = Functions.IsAccessMenue(101100100L, False)
			mnuAccountTree.Visible = Functions.IsAccessMenue(101100101L, False)
			mnuAccountTree2.Visible = Functions.IsAccessMenue(101100102L, False)
			mnuExpenseCenter.Visible = Functions.IsAccessMenue(101100103L, False)
			mnuExpenseCenter2.Visible = Functions.IsAccessMenue(101100104L, False)
			mnuProject.Visible = Functions.IsAccessMenue(101100105L, False)
			mnuProject2.Visible = Functions.IsAccessMenue(101100106L, False)

			mnuAccountFloatGroup.Visible = Functions.IsAccessMenue(101100107L, False)
			mnuAccountFloat.Visible = Functions.IsAccessMenue(101100108L, False)
			mnuAC_FrmSelectAcceptDocLevel.Visible = Functions.IsAccessMenue(101100109L, False)
		End If
#End Region

#Region "Menu Treasury"
		' Treasury base information uses group code 102100, and its items use 102100100 to
		' 102100106. All of them are skipped when the TR flag is False.
		If GetSySCode.GetSySCode_TR = True Then
			mnuBaseInfo_Treasury.Visible = Functions.IsAccessMenue(102100L, False)

			mnuBankAccount.Visible = Functions.IsAccessMenue(102100100L, False)
			mnuChequeBook.Visible = Functions.IsAccessMenue(102100101L, False)

			mnuTR_FrmSelectCoffer.Visible = Functions.IsAccessMenue(102100102L, False)
			mnuTR_FrmSelectGuarantyType.Visible = Functions.IsAccessMenue(102100103L, False)
			mnuTR_FrmSelectGuarantyTypeObverse.Visible = Functions.IsAccessMenue(102100104L, False)

			mnuTR_FrmSelectBankTransactionType_1.Visible = Functions.IsAccessMenue(102100105L, False)
			mnuTR_FrmSelectBankTransactionType_2.Visible = Functions.IsAccessMenue(102100106L, False)
		End If
#End Region


		' These two items sit outside every module check, so they are evaluated on each call, with
		' codes 600100 and 600101.
		mnuSC_FrmSelectUserInfo.Visible = Functions.IsAccessMenue(600100L, False)
		mnuSC_FrmSelectRoles.Visible = Functions.IsAccessMenue(600101L, False)


		' The workflow group, the workflow list and the item with code 902 all depend on the WF
		' flag. When the flag is False, 902 is never checked, even though 900 and 901 in the
		' general group always are.
		If GetSySCode.GetSySCode_WF = True Then
			mnuBaseInfo_WF.Visible = Functions.IsAccessMenue(70L, False)

			mnuWF_FrmSelectWorkflow.Visible = Functions.IsAccessMenue(700100L, False)

			mnuWF_FrmCartable.Visible = Functions.IsAccessMenue(902L, False)
		End If

		' Code 800 is checked unconditionally, whatever the module flags are.
		mnuGN_Fix_Report.Visible = Functions.IsAccessMenue(800L, False)

#Region "Menu Common"
		' The common and human-resource blocks have no module flag. The common group is 201, and
		' its items extend 201 with 100 to 106 rather than with the three-digit pattern used for
		' the module groups.
		mnuBaseInfo_CM.Visible = Functions.IsAccessMenue(201L, False)

		mnuCM_FrmSelectMeasureGroup.Visible = Functions.IsAccessMenue(201100L, False)
		mnuCM_FrmSelectMeasureUnit.Visible = Functions.IsAccessMenue(201101L, False)
		mnuCM_FrmSelectMeasureConvert.Visible = Functions.IsAccessMenue(201102L, False)
		mnuCM_FrmSelectCodingSystems.Visible = Functions.IsAccessMenue(201103L, False)
		mnuCM_FrmSelectGoodCategory.Visible = Functions.IsAccessMenue(201104L, False)
		mnuCM_FrmGoodCategoryTree.Visible = Functions.IsAccessMenue(201105L, False)
		mnuCM_FrmSelectGood.Visible = Functions.IsAccessMenue(201106L, False)

#End Region
#Region "Menu Human Resource"
		' This group uses code 401, which differs from the 40 checked for
		' mnuBaseInfo_HumanResource near the top. The two items can therefore end up with
		' different visibility for the same user.
		mnuBaseInfo_HO.Visible = Functions.IsAccessMenue(401L, False)
		mnuHO_FrmSelectOrganizationChart.Visible = Functions.IsAccessMenue(401100L, False)
		mnuHO_FrmOrganizationChartTree.Visible = Functions.IsAccessMenue(401101L, False)
		mnuGN_FrmSelectPerson_PersonType_Personal.Visible = Functions.IsAccessMenue(401102L, False)
		mnuHO_FrmSelectPost.Visible = Functions.IsAccessMenue(401103L, False)
		mnuGN_FrmSelectPersonCategoryType_Personal.Visible = Functions.IsAccessMenue(401104L, False)
#End Region

#Region "Menu Warehouse"
		' Warehouse base information uses group 202100 with items 202100100 to 202100102, and it
		' runs only under the WH flag.
		If GetSySCode.GetSySCode_WH = True Then
			mnuBaseInfo_WH.Visible = Functions.IsAccessMenue(202100L, False)

			mnuWH_FrmSelectWarehouseType.Visible = Functions.IsAccessMenue(202100100L, False)
			mnuWH_FrmSelectWarehouse.Visible = Functions.IsAccessMenue(202100101L, False)
			mnuWH_FrmSelectStockClerk.Visible = Functions.IsAccessMenue(202100102L, False)
		End If
#End Region
#Region "Menu Purchase"
		If GetSySCode.GetSySCode_PR = True Then
			mnuBaseInfo_PR.Visible = Functions.IsAccessMenue(203100L, False)

			' The codes here are not in ascending order: suffix 104 comes before 100, and 105
			' before 101. Because each line stands alone, reordering them has no effect. Pairing a
			' menu item with the wrong code, however, would show or hide the wrong entry.
			mnuGN_FrmSelectPersonCategoryType_Vendor.Visible = Functions.IsAccessMenue(203100104L, False)
			mnuGN_FrmSelectPerson_PersonType_Vendor.Visible = Functions.IsAccessMenue(203100100L, False)
			mnuGN_FrmSelectPersonCategoryType_Supplier.Visible = Functions.IsAccessMenue(203100105L, False)
			mnuGN_FrmSelectPerson_PersonType_Supplier.Visible = Functions.IsAccessMenue(203100101L, False)
			mnuPR_FrmSelectInvoiceIncreaseType.Visible = Functions.IsAccessMenue(203100102L, False)
			mnuPR_FrmSelectInvoiceDecreaseType.Visible = Functions.IsAccessMenue(203100103L, False)
			mnuPR_FrmSelectAccDocPatternType_InvoiceH.Visible = Functions.IsAccessMenue(203100106L, False)
			mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH.Visible = Functions.IsAccessMenue(203100107L, False)
		End If

#End Region

#Region "Menu Saling"
		' Sales base information uses group 204100 with items 204100100 to 204100109, and it runs
		' only under the SL flag.
		If GetSySCode.GetSySCode_SL = True Then
			mnuBaseInfo_SL.Visible = Functions.IsAccessMenue(204100L, False)

			mnuGN_FrmSelectPersonCategoryType_Customer.Visible = Functions.IsAccessMenue(204100100L, False)
			mnuGN_FrmSelectPerson_PersonType_Customer.Visible = Functions.IsAccessMenue(204100101L, False)
			mnuGN_FrmSelectPersonCategoryType_Marketer.Visible = Functions.IsAccessMenue(204100102L, False)
			mnuGN_FrmSelectPerson_PersonType_Marketer.Visible = Functions.IsAccessMenue(204100103L, False)
			mnuSL_FrmSelectSaleCenter.Visible = Functions.IsAccessMenue(204100104L, False)
			mnuSL_FrmSelectDeliveryPlace.Visible = Functions.IsAccessMenue(204100105L, False)
			mnuSL_FrmSelectInvoiceIncreaseType.Visible = Functions.IsAccessMenue(204100106L, False)
			mnuSL_FrmSelectInvoiceDecreaseType.Visible = Functions.IsAccessMenue(204100107L, False)
			mnuSL_FrmSelectAccDocPatternType_InvoiceH.Visible = Functions.IsAccessMenue(204100108L, False)
			mnSL_FrmSelectAccDocPatternType_InvoiceReturnH.Visible = Functions.IsAccessMenue(204100109L, False)
		End If
#End Region

#Region "Menu Operation"
		' mnuOperation_FRM uses code 10, the same code as mnuBaseInfo_FRM above and mnuReport_FRM
		' below. All three therefore follow the same access check.
		mnuOperation_FRM.Visible = Functions.IsAccessMenue(10L, False)

#Region "Menu Accounting"
		' Operation groups take the module prefix followed by 101, where the base-information
		' groups use 100. For accounting, that gives 101101 here against 101100 above. The AC flag
		' is tested again for each pass rather than once for the whole method.
		If GetSySCode.GetSySCode_AC = True Then
			mnuOperation_AC.Visible = Functions.IsAccessMenue(101101L, False)

			mnuDocH_New.Visible = Functions.IsAccessMenue(101101100L, False)
			mnuDocH_Edit.Visible = Functions.IsAccessMenue(101101101L, False)
			mnuAC_FrmAutoDoc.Visible = Functions.IsAccessMenue(101101102L, False)
		End If
#End Region

#Region "Menu Treasury"
		If GetSySCode.GetSySCode_TR = True Then
			mnuOperation_TR.Visible = Functions.IsAccessMenue(102101L, False)

			' Each treasury operation group gets its own nine-digit code, from 102101100 up to
			' 102101113. Those codes become the prefixes of the detailed items listed after them.
			mnuChequePay.Visible = Functions.IsAccessMenue(102101100L, False)

			mnuChecqueRec.Visible = Functions.IsAccessMenue(102101101L, False)

			mnuSaftehPay.Visible = Functions.IsAccessMenue(102101102L, False)

			mnuSaftehRec.Visible = Functions.IsAccessMenue(102101103L, False)

			mnuCashPay.Visible = Functions.IsAccessMenue(102101104L, False)

			mnuCashRec.Visible = Functions.IsAccessMenue(102101105L, False)

			mnuBankAndCoffer.Visible = Functions.IsAccessMenue(102101106L, False)

			mnuDraft.Visible = Functions.IsAccessMenue(102101107L, False)

			mnuBankTransaction_2.Visible = Functions.IsAccessMenue(102101110L, False)

			mnuRecPay_1.Visible = Functions.IsAccessMenue(102101111L, False)

			mnuRecPay_2.Visible = Functions.IsAccessMenue(102101112L, False)

			mnuBankContrast.Visible = Functions.IsAccessMenue(102101113L, False)

			' From here the codes grow to twelve digits. For example, 102101100100 is
			' mnuChequePay's 102101100 plus the suffix 100. These values exceed the Int32 maximum
			' of 2,147,483,647, so they can only be held as Long, the type the L suffix gives
			' every literal in this method.
			mnuChequePayH_New.Visible = Functions.IsAccessMenue(102101100100L, False)
			mnuChequePayHSelect.Visible = Functions.IsAccessMenue(102101100101L, False)
			mnuTR_FrmNewChequePayD.Visible = Functions.IsAccessMenue(102101100102L, False)
			mnuTR_FrmNewChequePayD_2.Visible = Functions.IsAccessMenue(102101100103L, False)
			mnuTR_FrmNewChequePayD_3.Visible = Functions.IsAccessMenue(102101100104L, False)
			mnuTR_FrmNewChequePayD_4.Visible = Functions.IsAccessMenue(102101100105L, False)

			' Received-cheque items follow the same scheme under mnuChecqueRec's code 102101101,
			' with suffixes 100 to 110. That gives eleven items in consecutive order.
			mnuTR_FrmNewChequeRecH.Visible = Functions.IsAccessMenue(102101101100L, False)
			mnuTR_FrmSelectChequeRecH.Visible = Functions.IsAccessMenue(102101101101L, False)
			mnuTR_FrmNewChequeRecD_1.Visible = Functions.IsAccessMenue(102101101102L, False)
			mnuTR_FrmNewChequeRecD_2.Visible = Functions.IsAccessMenue(102101101103L, False)
			mnuTR_FrmNewChequeRecD_3.Visible = Functions.IsAccessMenue(102101101104L, False)
			mnuTR_FrmNewChequeRecD_4.Visible = Functions.IsAccessMenue(102101101105L, False)
			mnuTR_FrmNewChequeRecD_5.Visible = Functions.IsAccessMenue(102101101106L, False)
			mnuTR_FrmNewChequeRecD_6.Visible = Functions.IsAccessMenue(102101101107L, False)
			mnuTR_FrmNewChequeRecD_7.Visible = Functions.IsAccessMenue(102101101108L, False)
			mnuTR_FrmNewChequeRecD_8.Visible = Functions.IsAccessMenue(102101101109L, False)
			mnuTR_FrmNewChequeRecD_9.Visible = Functions.IsAccessMenue(102101101110L, False)

			' Payment and receipt items use neighbouring prefixes: 102101102 for pay and 102101103
			' for receipt. These match mnuSaftehPay and mnuSaftehRec above, each followed by the
			' suffixes 100 to 102.
			mnuTR_FrmNewSafteH_Pay.Visible = Functions.IsAccessMenue(102101102100L, False)
			mnuTR_FrmSelectSafteH_Pay.Visible = Functions.IsAccessMenue(102101102101L, False)
			mnuTR_FrmNewSafteD_1.Visible = Functions.IsAccessMenue(102101102102L, False)
			mnuTR_FrmNewSafteH_Rec.Visible = Functions.IsAccessMenue(102101103100L, False)
			mnuTR_FrmSelectSafteH_Rec.Visible = Functions.IsAccessMenue(102101103101L, False)
			mnuTR_FrmNewSafteD_2.Visible = Functions.IsAccessMenue(102101103102L, False)

			' The cash pay and receive items extend mnuCashPay's 102101104 and mnuCashRec's
			' 102101105 with suffixes 100 and 101.
			mnuTR_FrmNewCash_Pay.Visible = Functions.IsAccessMenue(102101104100L, False)
			mnuTR_FrmSelectCash_Pay.Visible = Functions.IsAccessMenue(102101104101L, False)

			mnuTR_FrmNewCash_Rec.Visible = Functions.IsAccessMenue(102101105100L, False)
			mnuTR_FrmSelectCash_Rec.Visible = Functions.IsAccessMenue(102101105101L, False)

			' The items under mnuBankAndCoffer's code 102101106 cover bank transactions and
			' transfers with suffixes 100 to 107. The draft items that follow switch to mnuDraft's
			' prefix 102101107.
			mnuTR_FrmNewBankTransaction_Rec.Visible = Functions.IsAccessMenue(102101106100L, False)
			mnuTR_FrmSelectBankTransaction_Rec.Visible = Functions.IsAccessMenue(102101106101L, False)
			mnuTR_FrmNewBankTransaction_Pay.Visible = Functions.IsAccessMenue(102101106102L, False)
			mnuTR_FrmSelectBankTransaction_Pay.Visible = Functions.IsAccessMenue(102101106103L, False)
			mnuTR_FrmNewCofferToCoffer.Visible = Functions.IsAccessMenue(102101106104L, False)
			mnuTR_FrmSelectCofferToCoffer.Visible = Functions.IsAccessMenue(102101106105L, False)
			mnuTR_FrmNewBankToBank.Visible = Functions.IsAccessMenue(102101106106L, False)
			mnuTR_FrmSelectBankToBank.Visible = Functions.IsAccessMenue(102101106107L, False)
			mnuTR_FrmNewDraft.Visible = Functions.IsAccessMenue(102101107100L, False)
			mnuTR_FrmSelectDraft.Visible = Functions.IsAccessMenue(102101107101L, False)

			' The second bank-transaction items use the prefix 102101110, which is the code
			' checked for mnuBankTransaction_2.
			mnuTR_FrmNewBankTransaction_2_Rec.Visible = Functions.IsAccessMenue(102101110100L, False)
			mnuTR_FrmSelectBankTransaction_2_Rec.Visible = Functions.IsAccessMenue(102101110101L, False)
			mnuTR_FrmNewBankTransaction_2_Pay.Visible = Functions.IsAccessMenue(102101110102L, False)
			mnuTR_FrmSelectBankTransaction_2_Pay.Visible = Functions.IsAccessMenue(102101110103L, False)

			' mnuRecPay_1 (102101111) and mnuRecPay_2 (102101112) each prefix a new/select pair
			' with suffixes 100 and 101.
			mnuTR_FrmNewRecPayH_Pay.Visible = Functions.IsAccessMenue(102101111100L, False)
			mnuTR_FrmSelectRecPayH_Pay.Visible = Functions.IsAccessMenue(102101111101L, False)

			mnuTR_FrmNewRecPayH_Rec.Visible = Functions.IsAccessMenue(102101112100L, False)
			mnuTR_FrmSelectRecPayH_Rec.Visible = Functions.IsAccessMenue(102101112101L, False)

			' The bank bill items all extend 102101113, the code of mnuBankContrast, with suffixes
			' 100 to 103.
			mnuTR_FrmSelectBankBill.Visible = Functions.IsAccessMenue(102101113100L, False)

			mnuTR_FrmSelectBankBillContrast.Visible = Functions.IsAccessMenue(102101113101L, False)
			mnuTR_FrmSelectBankBillContrast_2.Visible = Functions.IsAccessMenue(102101113102L, False)
			mnuTR_FrmSelectBankBillContrast_3.Visible = Functions.IsAccessMenue(102101113103L, False)
		End If
#End Region

#Region "Menu Warehouse"
		' Warehouse operations use group 202101, with items 202101100 to 202101105 in new/select
		' pairs. They run only under the WH flag.
		If GetSySCode.GetSySCode_WH = True Then
			mnuOperation_WH.Visible = Functions.IsAccessMenue(202101L, False)

			mnuWH_FrmNewInputDocH.Visible = Functions.IsAccessMenue(202101100L, False)
			mnuWH_FrmSelectInputDocH.Visible = Functions.IsAccessMenue(202101101L, False)
			mnuWH_FrmNewOutputDocH.Visible = Functions.IsAccessMenue(202101102L, False)
			mnuWH_FrmSelectOutputDocH.Visible = Functions.IsAccessMenue(202101103L, False)
			mnuWH_FrmNewRequestFromWarehouseH.Visible = Functions.IsAccessMenue(202101104L, False)
			mnuWH_FrmSelectRequestFromWarehouseH.Visible = Functions.IsAccessMenue(202101105L, False)
		End If
#End Region

#Region "Menu Order Of Purchase"
		' Purchase operations use group 203101, with items 203101100 to 203101112 in ascending
		' order. They run only under the PR flag.
		If GetSySCode.GetSySCode_PR = True Then
			mnuOperation_PR.Visible = Functions.IsAccessMenue(203101L, False)

			mnuPR_FrmNewRequestForPurchaseH.Visible = Functions.IsAccessMenue(203101100L, False)
			mnuPR_FrmSelectRequestForPurchaseH.Visible = Functions.IsAccessMenue(203101101L, False)
			mnuPR_FrmNewRequestForPurchaseD_Accept.Visible = Functions.IsAccessMenue(203101102L, False)
			mnuPR_FrmNewPurchaseOrderH.Visible = Functions.IsAccessMenue(203101103L, False)
			mnuPR_FrmSelectPurchaseOrderH.Visible = Functions.IsAccessMenue(203101104L, False)
			mnuPR_FrmNewBeforeInvoiceH.Visible = Functions.IsAccessMenue(203101105L, False)
			mnuPR_FrmSelectBeforeInvoiceH.Visible = Functions.IsAccessMenue(203101106L, False)
			mnuPR_FrmNewOrderToBuyH.Visible = Functions.IsAccessMenue(203101107L, False)
			mnuPR_FrmSelectOrderToBuyH.Visible = Functions.IsAccessMenue(203101108L, False)
			mnuPR_FrmNewInvoiceH.Visible = Functions.IsAccessMenue(203101109L, False)
			mnuPR_FrmSelectInvoiceH.Visible = Functions.IsAccessMenue(203101110L, False)
			mnuPR_FrmNewInvoiceReturnH.Visible = Functions.IsAccessMenue(203101111L, False)
			mnuPR_FrmSelectInvoiceReturnH.Visible = Functions.IsAccessMenue(203101112L, False)
		End If
#End Region
#Region "Menu Sales"
		' Sales operations use group 204101, with items 204101100 to 204101107. They are skipped
		' entirely when the SL flag is False.
		If GetSySCode.GetSySCode_SL = True Then
			mnuOperation_SL.Visible = Functions.IsAccessMenue(204101L, False)

			mnuSL_FrmNewPriceListH.Visible = Functions.IsAccessMenue(204101100L, False)
			mnuSL_FrmSelectPriceListH.Visible = Functions.IsAccessMenue(204101101L, False)
			mnuSL_FrmNewBeforeInvoiceH.Visible = Functions.IsAccessMenue(204101102L, False)
			mnuSL_FrmSelectBeforeInvoiceH.Visible = Functions.IsAccessMenue(204101103L, False)
			mnuSL_FrmNewInvoiceH.Visible = Functions.IsAccessMenue(204101104L, False)
			mnuSL_FrmSelectInvoiceH.Visible = Functions.IsAccessMenue(204101105L, False)
			mnuSL_FrmNewInvoiceReturnH.Visible = Functions.IsAccessMenue(204101106L, False)
			mnuSL_FrmSelectInvoiceReturnH.Visible = Functions.IsAccessMenue(204101107L, False)
		End If
#End Region
#End Region

#Region "Menu Report"
		' The report root shares code 10 with the other two root items. Report groups take the
		' module prefix followed by 102, for example 101102 for accounting.
		mnuReport_FRM.Visible = Functions.IsAccessMenue(10L, False)

#Region "Menu Accounting"
		If GetSySCode.GetSySCode_AC = True Then
			mnuReport_AC.Visible = Functions.IsAccessMenue(101102L, False)

			' The first three items (101102100 to 101102102) are also prefixes for the
			' twelve-digit codes that follow. For instance, mnuTarazHesabha's 101102101101 is
			' mnuTarazha's 101102101 plus the suffix 101.
			mnuDaftarha.Visible = Functions.IsAccessMenue(101102100L, False)
			mnuTarazha.Visible = Functions.IsAccessMenue(101102101L, False)
			mnuGardeshReports.Visible = Functions.IsAccessMenue(101102102L, False)
			mnuDaftarRozname.Visible = Functions.IsAccessMenue(101102100100L, False)
			mnuTarazAccountGroup.Visible = Functions.IsAccessMenue(101102101100L, False)
			mnuTarazHesabha.Visible = Functions.IsAccessMenue(101102101101L, False)
			mnuTarazAccountFloat.Visible = Functions.IsAccessMenue(101102101102L, False)
			mnuTarazProject.Visible = Functions.IsAccessMenue(101102101103L, False)
			mnuTarazExpenseCenter.Visible = Functions.IsAccessMenue(101102101104L, False)
			mnuTaraz8Sotoni.Visible = Functions.IsAccessMenue(101102101105L, False)
			' The movement reports extend mnuGardeshReports' 101102102 with suffixes 100 to 111.
			' That gives twelve items, each checked separately.
			mnuGardeshProjectsForOneAccount.Visible = Functions.IsAccessMenue(101102102100L, False)
			mnuGardeshExpenseCenterInOneAccount.Visible = Functions.IsAccessMenue(101102102101L, False)
			mnuGardeshAccountFloatInOneAccount.Visible = Functions.IsAccessMenue(101102102102L, False)
			mnuGardeshAccountsForOneProject.Visible = Functions.IsAccessMenue(101102102103L, False)
			mnuGardeshExpenseCentersForOneProject.Visible = Functions.IsAccessMenue(101102102104L, False)
			mnuGardeshAccountFloatsForOneProject.Visible = Functions.IsAccessMenue(101102102105L, False)
			mnuGardeshAccountsForOneExpenseCenter.Visible = Functions.IsAccessMenue(101102102106L, False)
			mnuGardeshProjectsForOneExpenseCenter.Visible = Functions.IsAccessMenue(101102102107L, False)
			mnuGardeshAccountFloatsForOneExpenseCenter.Visible = Functions.IsAccessMenue(101102102108L, False)
			mnuGardeshAccountsForOneAccountFloat.Visible = Functions.IsAccessMenue(101102102109L, False)
			mnuGardeshProjectsForOneAccountFloat.Visible = Functions.IsAccessMenue(101102102110L, False)
			mnuGardeshExpenseCentersForOneAccountFloat.Visible = Functions.IsAccessMenue(101102102111L, False)
		End If
#End Region

#Region "Menu Treasury"
		' Treasury reports use group 102102, with items 102102100 to 102102102. They run only
		' under the TR flag.
		If GetSySCode.GetSySCode_TR = True Then
			mnuReport_TR.Visible = Functions.IsAccessMenue(102102L, False)

			mnuTR_FrmReportMojodiBank.Visible = Functions.IsAccessMenue(102102100L, False)
			mnuTR_FrmReportMojodiCoffer.Visible = Functions.IsAccessMenue(102102101L, False)
			mnuTR_FrmReportBillPerson.Visible = Functions.IsAccessMenue(102102102L, False)
		End If
#End Region

#Region "Menu Warehouse"
		' Warehouse reports use group 202102, with items 202102100 to 202102104. They run only
		' under the WH flag.
		If GetSySCode.GetSySCode_WH = True Then
			mnuReport_WH.Visible = Functions.IsAccessMenue(202102L, False)

			mnuWH_FrmReportStock.Visible = Functions.IsAccessMenue(202102100L, False)
			mnuWH_FrmReportKardexKala.Visible = Functions.IsAccessMenue(202102101L, False)
			mnuWH_FrmReportInputDocD.Visible = Functions.IsAccessMenue(202102102L, False)
			mnuWH_FrmReportOutputDocD.Visible = Functions.IsAccessMenue(202102103L, False)
			mnuWH_FrmReportRequestFromWarehouseD.Visible = Functions.IsAccessMenue(202102104L, False)
		End If
#End Region

#Region "Menu Purchase"
		' Purchase reports use group 203102, with items 203102100 to 203102105, gated by the PR
		' flag.
		If GetSySCode.GetSySCode_PR = True Then
			mnuReport_PR.Visible = Functions.IsAccessMenue(203102L, False)

			mnuPR_FrmReportRequestForPurchaseD.Visible = Functions.IsAccessMenue(203102100L, False)
			mnuPR_FrmReportPurchaseOrderD.Visible = Functions.IsAccessMenue(203102101L, False)
			mnuPR_FrmReportBeforeInvoiceD.Visible = Functions.IsAccessMenue(203102102L, False)
			mnuPR_FrmReportOrderToBuyD.Visible = Functions.IsAccessMenue(203102103L, False)
			mnuPR_FrmReportInvoiceD.Visible = Functions.IsAccessMenue(203102104L, False)
			mnuPR_FrmReportInvoiceReturnD.Visible = Functions.IsAccessMenue(203102105L, False)
		End If
#End Region

#Region "Menu Saling"
		' Sales reports use group 204102, with items 204102100 to 204102103, gated by the SL flag.
		' This is the last block the method sets.
		If GetSySCode.GetSySCode_SL = True Then
			mnuReport_SL.Visible = Functions.IsAccessMenue(204102L, False)

			mnuSL_FrmReportPriceListD.Visible = Functions.IsAccessMenue(204102100L, False)
			mnuSL_FrmReportBeforeInvoiceD.Visible = Functions.IsAccessMenue(204102101L, False)
			mnuSL_FrmReportInvoiceD.Visible = Functions.IsAccessMenue(204102102L, False)
			mnuSL_FrmReportInvoiceReturnD.Visible = Functions.IsAccessMenue(204102103L, False)
		End If
#End Region
#End Region


	End Sub


#End Region

End Class
