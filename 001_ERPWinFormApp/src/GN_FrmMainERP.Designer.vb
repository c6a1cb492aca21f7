Partial Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.DotNetBarManager1 = New DevComponents.DotNetBar.DotNetBarManager(Me.components)
        Me.DockSite4 = New DevComponents.DotNetBar.DockSite
        Me.DockSite1 = New DevComponents.DotNetBar.DockSite
        Me.DockSite2 = New DevComponents.DotNetBar.DockSite
        Me.DockSite8 = New DevComponents.DotNetBar.DockSite
        Me.DockSite5 = New DevComponents.DotNetBar.DockSite
        Me.DockSite6 = New DevComponents.DotNetBar.DockSite
        Me.DockSite7 = New DevComponents.DotNetBar.DockSite
        Me.Bar1 = New DevComponents.DotNetBar.Bar
        Me.mnuBaseInfo = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_GN = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPerson = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectLockedRecords = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWF_FrmCartable = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_FRM = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_Accounting = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAccountGroup = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAccountTree = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAccountTree2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.mnuExpenseCenter2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuProject = New DevComponents.DotNetBar.ButtonItem
        Me.mnuProject2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAccountFloatGroup = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAccountFloat = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAC_FrmSelectAcceptDocLevel = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_Treasury = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBankAccount = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankAccountPOS = New DevComponents.DotNetBar.ButtonItem
        Me.mnuChequeBook = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectCoffer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectGuarantyType = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectGuarantyTypeObverse = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankTransactionType_1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankTransactionType_2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectChequePrintPattern = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_Commerce = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_CM = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCM_FrmSelectMeasureGroup = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCM_FrmSelectMeasureUnit = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCM_FrmSelectMeasureConvert = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCM_FrmSelectCodingSystems = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCM_FrmSelectGoodCategory = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCM_FrmGoodCategoryTree = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCM_FrmSelectGood = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_WH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmSelectWarehouseType = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmSelectWarehouse = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmSelectStockClerk = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_PR = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPersonCategoryType_Vendor = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPerson_PersonType_Vendor = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPersonCategoryType_Supplier = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPerson_PersonType_Supplier = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectInvoiceIncreaseType = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectInvoiceDecreaseType = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_SL = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPersonCategoryType_Customer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPerson_PersonType_Customer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPersonCategoryType_Marketer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPerson_PersonType_Marketer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectSaleCenter = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectDeliveryPlace = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectInvoiceIncreaseType = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectInvoiceDecreaseType = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectAccDocPatternType_InvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnSL_FrmSelectAccDocPatternType_InvoiceReturnH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_HumanResource = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_HO = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPersonCategoryType_Personal = New DevComponents.DotNetBar.ButtonItem
        Me.mnuHO_FrmSelectOrganizationChart = New DevComponents.DotNetBar.ButtonItem
        Me.mnuHO_FrmOrganizationChartTree = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_FrmSelectPerson_PersonType_Personal = New DevComponents.DotNetBar.ButtonItem
        Me.mnuHO_FrmSelectPost = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_SC = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSC_FrmSelectUserInfo = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSC_FrmSelectRoles = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_WF = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWF_FrmSelectWorkflow = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_Banking = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_Fix_SpecialAccounts_ForBN = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmSelectFix_AccountType1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBaseInfo_Setting = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGN_Fix_Report = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation_FRM = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation_AC = New DevComponents.DotNetBar.ButtonItem
        Me.mnuDocH_New = New DevComponents.DotNetBar.ButtonItem
        Me.mnuDocH_Edit = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAC_FrmAutoDoc = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAC_FrmCloseFinancialYear = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation_TR = New DevComponents.DotNetBar.ButtonItem
        Me.mnuChequePay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuChequePayH_New = New DevComponents.DotNetBar.ButtonItem
        Me.mnuChequePayHSelect = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequePayD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequePayD_2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequePayD_3 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequePayD_4 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuChecqueRec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectChequeRecH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_3 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_4 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_5 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_6 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_7 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_8 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewChequeRecD_9 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSaftehPay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewSafteH_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectSafteH_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewSafteD_1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSaftehRec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewSafteH_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectSafteH_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewSafteD_2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCashPay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewCash_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectCash_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuCashRec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewCash_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectCash_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBankAndCoffer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewBankTransaction_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankTransaction_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewBankTransaction_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankTransaction_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewCofferToCoffer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectCofferToCoffer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewBankToBank = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankToBank = New DevComponents.DotNetBar.ButtonItem
        Me.mnuDraft = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewDraft = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectDraft = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem75 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem76 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem77 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem74 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem78 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem79 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBankTransaction_2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewBankTransaction_2_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankTransaction_2_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewBankTransaction_2_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankTransaction_2_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuRecPay_1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewRecPayH_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectRecPayH_Pay = New DevComponents.DotNetBar.ButtonItem
        Me.mnuRecPay_2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmNewRecPayH_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectRecPayH_Rec = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBankContrast = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankBill = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankBillContrast = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankBillContrast_2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmSelectBankBillContrast_3 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation_Commerce = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation_WH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmNewInputDocH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmSelectInputDocH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmNewOutputDocH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmSelectOutputDocH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmNewRequestFromWarehouseH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmSelectRequestFromWarehouseH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation_PR = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmNewRequestForPurchaseH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectRequestForPurchaseH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmNewPurchaseOrderH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectPurchaseOrderH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmNewBeforeInvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectBeforeInvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmNewOrderToBuyH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectOrderToBuyH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmNewInvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectInvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmNewInvoiceReturnH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmSelectInvoiceReturnH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation_SL = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmNewPriceListH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectPriceListH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmNewBeforeInvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectBeforeInvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmNewInvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectInvoiceH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmNewInvoiceReturnH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmSelectInvoiceReturnH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuOperation_Banking = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmNewCustomer_1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmNewAccountTransaction_1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmSelectChequeRecH_1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmSelectCustomersRelations = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmSelectLoanRequestH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_FRM = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_AC = New DevComponents.DotNetBar.ButtonItem
        Me.mnuDaftarha = New DevComponents.DotNetBar.ButtonItem
        Me.mnuDaftarRozname = New DevComponents.DotNetBar.ButtonItem
        Me.mnuAC_FrmReportDaftarHesab = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazha = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazAccountGroup = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazHesabha = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazAccountFloat = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazProject = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTaraz8Sotoni = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshReports = New DevComponents.DotNetBar.ButtonItem
        Me.lblAccountMnu = New DevComponents.DotNetBar.LabelItem
        Me.mnuGardeshProjectsForOneAccount = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshExpenseCenterInOneAccount = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshAccountFloatInOneAccount = New DevComponents.DotNetBar.ButtonItem
        Me.lblProjectMnu = New DevComponents.DotNetBar.LabelItem
        Me.mnuGardeshAccountsForOneProject = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshExpenseCentersForOneProject = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshAccountFloatsForOneProject = New DevComponents.DotNetBar.ButtonItem
        Me.lblExpenseCenterMnu = New DevComponents.DotNetBar.LabelItem
        Me.mnuGardeshAccountsForOneExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshProjectsForOneExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshAccountFloatsForOneExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.lblAccountFloatMnu = New DevComponents.DotNetBar.LabelItem
        Me.mnuGardeshAccountsForOneAccountFloat = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshProjectsForOneAccountFloat = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshExpenseCentersForOneAccountFloat = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_TR = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmReportMojodiBank = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmReportMojodiCoffer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTR_FrmReportBillPerson = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_Commerce = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_WH = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmReportStock = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmReportKardexKala = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmReportInputDocD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmReportOutputDocD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuWH_FrmReportRequestFromWarehouseD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_PR = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmReportRequestForPurchaseD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmReportPurchaseOrderD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmReportBeforeInvoiceD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmReportOrderToBuyD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmReportInvoiceD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPR_FrmReportInvoiceReturnD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_SL = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmReportPriceListD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmReportBeforeInvoiceD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmReportInvoiceD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuSL_FrmReportInvoiceReturnD = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_Banking = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmReportAccountTransaction = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmReportAccountTransactionRozname = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmSelectCustomer = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmReportAccount_1 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_FrmReportAccount_2 = New DevComponents.DotNetBar.ButtonItem
        Me.mnuBN_MojodiSandoghCurrentUser = New DevComponents.DotNetBar.ButtonItem
        Me.mnuPossibilities = New DevComponents.DotNetBar.ButtonItem
        Me.mnuRestartApplication = New DevComponents.DotNetBar.ButtonItem
        Me.mnuChangePassword = New DevComponents.DotNetBar.ButtonItem
        Me.mnuIxbeliaNews = New DevComponents.DotNetBar.ButtonItem
        Me.mnuExit = New DevComponents.DotNetBar.ButtonItem
        Me.Bar3 = New DevComponents.DotNetBar.Bar
        Me.tolWindows = New DevComponents.DotNetBar.ButtonItem
        Me.tolArrangeIcons = New DevComponents.DotNetBar.ButtonItem
        Me.tolTileVertical = New DevComponents.DotNetBar.ButtonItem
        Me.tolTileHorizontal = New DevComponents.DotNetBar.ButtonItem
        Me.tolCascade = New DevComponents.DotNetBar.ButtonItem
        Me.tolCloseAll = New DevComponents.DotNetBar.ButtonItem
        Me.tolAppGraphicalSetting = New DevComponents.DotNetBar.ButtonItem
        Me.tolCalculator = New DevComponents.DotNetBar.ButtonItem
        Me.tolOnScreenKeyboard = New DevComponents.DotNetBar.ButtonItem
        Me.tolMagnifier = New DevComponents.DotNetBar.ButtonItem
        Me.tolShowDockBar = New DevComponents.DotNetBar.ButtonItem
        Me.tolCartable = New DevComponents.DotNetBar.ButtonItem
        Me.btnHelpOnline = New DevComponents.DotNetBar.ButtonItem
        Me.btnIxbeliaNews = New DevComponents.DotNetBar.ButtonItem
        Me.btnFroum = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_AC = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_TR = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_CM = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_WH = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_PR = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_SL = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_WF = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_GN = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_HO = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_SC = New DevComponents.DotNetBar.ButtonItem
        Me.tolMenues_BN = New DevComponents.DotNetBar.ButtonItem
        Me.btnSoftwareName = New DevComponents.DotNetBar.ButtonItem
        Me.btnSoftwareVersion = New DevComponents.DotNetBar.ButtonItem
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.ProgressBarItem
        Me.Bar2 = New DevComponents.DotNetBar.Bar
        Me.MdiWindowListItem1 = New DevComponents.DotNetBar.MdiWindowListItem
        Me.DockSite3 = New DevComponents.DotNetBar.DockSite
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.Bar4 = New DevComponents.DotNetBar.Bar
        Me.btnTest = New DevComponents.DotNetBar.ButtonItem
        Me.btnWebsite = New DevComponents.DotNetBar.ButtonItem
        Me.btnCurrentCompanyInfo = New DevComponents.DotNetBar.ButtonItem
        Me.btnCurrentFinancialYearInfo = New DevComponents.DotNetBar.ButtonItem
        Me.btnCurrentUserInfo = New DevComponents.DotNetBar.ButtonItem
        Me.btnToday = New DevComponents.DotNetBar.ButtonItem
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.Panel_TreeView = New System.Windows.Forms.Panel
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel
        Me.SideBar_Banking = New DevComponents.DotNetBar.SideBar
        Me.SideBarPanelItem3 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnBN_FrmSelectLoanRequestH = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem_BN_Operation = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnBN_FrmNewAccountTransaction_1 = New DevComponents.DotNetBar.ButtonItem
        Me.btnBN_MojodiSandoghCurrentUser = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem_BN_Customer = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnBN_FrmSelectCustomer = New DevComponents.DotNetBar.ButtonItem
        Me.btnBN_FrmSelectCustomersRelations = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem_BN_Account = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnBN_FrmNewCustomer_1 = New DevComponents.DotNetBar.ButtonItem
        Me.btnBN_FrmReportAccountTransaction = New DevComponents.DotNetBar.ButtonItem
        Me.btnBN_FrmReportAccountTransactionRozname = New DevComponents.DotNetBar.ButtonItem
        Me.btnBN_FrmSelectChequeRecH_1 = New DevComponents.DotNetBar.ButtonItem
        Me.btnBN_FrmReportAccount_1 = New DevComponents.DotNetBar.ButtonItem
        Me.btnBN_FrmReportAccount_2 = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem4 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem5 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem_BN_BaseInfo = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnBN_FrmSelectFix_AccountType1 = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem1 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnAC_FrmReportDaftarHesab = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem2 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnTR_FrmNewCofferToCoffer = New DevComponents.DotNetBar.ButtonItem
        Me.btnTR_FrmNewChequeRecD_4 = New DevComponents.DotNetBar.ButtonItem
        Me.btnTR_FrmNewChequeRecD_7 = New DevComponents.DotNetBar.ButtonItem
        Me.btnTR_FrmNewChequeRecD_6 = New DevComponents.DotNetBar.ButtonItem
        Me.btnTR_FrmNewChequeRecD_8 = New DevComponents.DotNetBar.ButtonItem
        Me.btnTR_FrmNewChequePayD = New DevComponents.DotNetBar.ButtonItem
        Me.TabItem_Banking = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.btnRun = New DevComponents.DotNetBar.ButtonX
        Me.txtSearch = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.TabItem_TreeView = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.RibbonPanel1 = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonBar1 = New DevComponents.DotNetBar.RibbonBar
        Me.RibbonPanel2 = New DevComponents.DotNetBar.RibbonPanel
        Me.RibbonTabItem1 = New DevComponents.DotNetBar.RibbonTabItem
        Me.RibbonTabItem2 = New DevComponents.DotNetBar.RibbonTabItem
        Me.Office2007StartButton1 = New DevComponents.DotNetBar.Office2007StartButton
        Me.ItemContainer1 = New DevComponents.DotNetBar.ItemContainer
        Me.ItemContainer2 = New DevComponents.DotNetBar.ItemContainer
        Me.ItemContainer3 = New DevComponents.DotNetBar.ItemContainer
        Me.ButtonItem2 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem3 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem4 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem5 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem6 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem7 = New DevComponents.DotNetBar.ButtonItem
        Me.GalleryContainer1 = New DevComponents.DotNetBar.GalleryContainer
        Me.labelItem8 = New DevComponents.DotNetBar.LabelItem
        Me.ButtonItem8 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem9 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem10 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem11 = New DevComponents.DotNetBar.ButtonItem
        Me.ItemContainer4 = New DevComponents.DotNetBar.ItemContainer
        Me.ButtonItem12 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem13 = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem
        Me.Timer_SiteView = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_StartInternetCommunication = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_NewVersion = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_InfoFendebex = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_Ads = New DevComponents.DotNetBar.PanelEx
        Me.btnReload = New DevComponents.DotNetBar.ButtonX
        Me.lblAdds = New DevComponents.DotNetBar.LabelX
        Me.btnHideAdds = New DevComponents.DotNetBar.ButtonX
        Me.WebBrowser_Ads = New System.Windows.Forms.WebBrowser
        Me.DockSite7.SuspendLayout()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_TreeView.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel3.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RibbonControl1.SuspendLayout()
        Me.RibbonPanel1.SuspendLayout()
        Me.Panel_Ads.SuspendLayout()
        Me.SuspendLayout()
        '
        'DotNetBarManager1
        '
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.F1)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlC)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlA)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlV)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlX)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlZ)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlY)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.Del)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.Ins)
        Me.DotNetBarManager1.BottomDockSite = Me.DockSite4
        Me.DotNetBarManager1.DefinitionName = ""
        Me.DotNetBarManager1.EnableFullSizeDock = False
        Me.DotNetBarManager1.LeftDockSite = Me.DockSite1
        Me.DotNetBarManager1.ParentForm = Me
        Me.DotNetBarManager1.RightDockSite = Me.DockSite2
        Me.DotNetBarManager1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.DotNetBarManager1.ToolbarBottomDockSite = Me.DockSite8
        Me.DotNetBarManager1.ToolbarLeftDockSite = Me.DockSite5
        Me.DotNetBarManager1.ToolbarRightDockSite = Me.DockSite6
        Me.DotNetBarManager1.ToolbarTopDockSite = Me.DockSite7
        Me.DotNetBarManager1.TopDockSite = Me.DockSite3
        '
        'DockSite4
        '
        Me.DockSite4.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockSite4.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer
        Me.DockSite4.Location = New System.Drawing.Point(0, 707)
        Me.DockSite4.Name = "DockSite4"
        Me.DockSite4.Size = New System.Drawing.Size(1081, 0)
        Me.DockSite4.TabIndex = 4
        Me.DockSite4.TabStop = False
        '
        'DockSite1
        '
        Me.DockSite1.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite1.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockSite1.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer
        Me.DockSite1.Location = New System.Drawing.Point(0, 79)
        Me.DockSite1.Name = "DockSite1"
        Me.DockSite1.Size = New System.Drawing.Size(0, 628)
        Me.DockSite1.TabIndex = 1
        Me.DockSite1.TabStop = False
        '
        'DockSite2
        '
        Me.DockSite2.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite2.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSite2.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer
        Me.DockSite2.Location = New System.Drawing.Point(1081, 79)
        Me.DockSite2.Name = "DockSite2"
        Me.DockSite2.Size = New System.Drawing.Size(0, 628)
        Me.DockSite2.TabIndex = 2
        Me.DockSite2.TabStop = False
        '
        'DockSite8
        '
        Me.DockSite8.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockSite8.Location = New System.Drawing.Point(0, 707)
        Me.DockSite8.Name = "DockSite8"
        Me.DockSite8.Size = New System.Drawing.Size(1081, 0)
        Me.DockSite8.TabIndex = 8
        Me.DockSite8.TabStop = False
        '
        'DockSite5
        '
        Me.DockSite5.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite5.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockSite5.Location = New System.Drawing.Point(0, 79)
        Me.DockSite5.Name = "DockSite5"
        Me.DockSite5.Size = New System.Drawing.Size(0, 628)
        Me.DockSite5.TabIndex = 5
        Me.DockSite5.TabStop = False
        '
        'DockSite6
        '
        Me.DockSite6.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite6.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSite6.Location = New System.Drawing.Point(1081, 79)
        Me.DockSite6.Name = "DockSite6"
        Me.DockSite6.Size = New System.Drawing.Size(0, 628)
        Me.DockSite6.TabIndex = 6
        Me.DockSite6.TabStop = False
        '
        'DockSite7
        '
        Me.DockSite7.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite7.Controls.Add(Me.Bar1)
        Me.DockSite7.Controls.Add(Me.Bar3)
        Me.DockSite7.Controls.Add(Me.Bar2)
        Me.DockSite7.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockSite7.Location = New System.Drawing.Point(0, 0)
        Me.DockSite7.Name = "DockSite7"
        Me.DockSite7.Size = New System.Drawing.Size(1081, 79)
        Me.DockSite7.TabIndex = 7
        Me.DockSite7.TabStop = False
        '
        'Bar1
        '
        Me.Bar1.AccessibleDescription = "DotNetBar Bar (Bar1)"
        Me.Bar1.AccessibleName = "DotNetBar Bar"
        Me.Bar1.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar
        Me.Bar1.CanCustomize = False
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBaseInfo, Me.mnuOperation, Me.mnuReport, Me.mnuPossibilities, Me.mnuExit})
        Me.Bar1.Location = New System.Drawing.Point(0, 0)
        Me.Bar1.MenuBar = True
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(1081, 24)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar1.TabIndex = 0
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        '
        'mnuBaseInfo
        '
        Me.mnuBaseInfo.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo.Name = "mnuBaseInfo"
        Me.mnuBaseInfo.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBaseInfo_GN, Me.mnuBaseInfo_FRM, Me.mnuBaseInfo_Commerce, Me.mnuBaseInfo_HumanResource, Me.mnuBaseInfo_SC, Me.mnuBaseInfo_WF, Me.mnuBaseInfo_Banking, Me.mnuBaseInfo_Setting})
        Me.mnuBaseInfo.Text = "تعاریف پایه"
        '
        'mnuBaseInfo_GN
        '
        Me.mnuBaseInfo_GN.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_GN.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_GN.Name = "mnuBaseInfo_GN"
        Me.mnuBaseInfo_GN.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuGN_FrmSelectPerson, Me.mnuGN_FrmSelectLockedRecords, Me.mnuWF_FrmCartable})
        Me.mnuBaseInfo_GN.Text = "عمومی"
        '
        'mnuGN_FrmSelectPerson
        '
        Me.mnuGN_FrmSelectPerson.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPerson.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPerson.Name = "mnuGN_FrmSelectPerson"
        Me.mnuGN_FrmSelectPerson.Text = "اشخاص و شرکتها"
        '
        'mnuGN_FrmSelectLockedRecords
        '
        Me.mnuGN_FrmSelectLockedRecords.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectLockedRecords.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectLockedRecords.Name = "mnuGN_FrmSelectLockedRecords"
        Me.mnuGN_FrmSelectLockedRecords.Text = "رکوردهای قفل گذاری شده"
        '
        'mnuWF_FrmCartable
        '
        Me.mnuWF_FrmCartable.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWF_FrmCartable.ImagePaddingHorizontal = 8
        Me.mnuWF_FrmCartable.Name = "mnuWF_FrmCartable"
        Me.mnuWF_FrmCartable.Text = "کارتابل"
        '
        'mnuBaseInfo_FRM
        '
        Me.mnuBaseInfo_FRM.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_FRM.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_FRM.Name = "mnuBaseInfo_FRM"
        Me.mnuBaseInfo_FRM.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBaseInfo_Accounting, Me.mnuBaseInfo_Treasury})
        Me.mnuBaseInfo_FRM.Text = "مالی"
        '
        'mnuBaseInfo_Accounting
        '
        Me.mnuBaseInfo_Accounting.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_Accounting.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_Accounting.Name = "mnuBaseInfo_Accounting"
        Me.mnuBaseInfo_Accounting.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuAccountGroup, Me.mnuAccountTree, Me.mnuAccountTree2, Me.mnuExpenseCenter, Me.mnuExpenseCenter2, Me.mnuProject, Me.mnuProject2, Me.mnuAccountFloatGroup, Me.mnuAccountFloat, Me.mnuAC_FrmSelectAcceptDocLevel})
        Me.mnuBaseInfo_Accounting.Text = "حسابداری مالی"
        '
        'mnuAccountGroup
        '
        Me.mnuAccountGroup.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuAccountGroup.ImagePaddingHorizontal = 8
        Me.mnuAccountGroup.Name = "mnuAccountGroup"
        Me.mnuAccountGroup.Text = "گروه حساب"
        '
        'mnuAccountTree
        '
        Me.mnuAccountTree.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuAccountTree.ImagePaddingHorizontal = 8
        Me.mnuAccountTree.Name = "mnuAccountTree"
        Me.mnuAccountTree.Text = "حساب"
        '
        'mnuAccountTree2
        '
        Me.mnuAccountTree2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuAccountTree2.ImagePaddingHorizontal = 8
        Me.mnuAccountTree2.Name = "mnuAccountTree2"
        Me.mnuAccountTree2.Text = "درختواره حسابها"
        '
        'mnuExpenseCenter
        '
        Me.mnuExpenseCenter.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuExpenseCenter.Name = "mnuExpenseCenter"
        Me.mnuExpenseCenter.Text = "مرکز هزینه"
        '
        'mnuExpenseCenter2
        '
        Me.mnuExpenseCenter2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuExpenseCenter2.ImagePaddingHorizontal = 8
        Me.mnuExpenseCenter2.Name = "mnuExpenseCenter2"
        Me.mnuExpenseCenter2.Text = "درختواره مراکز هزینه"
        '
        'mnuProject
        '
        Me.mnuProject.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuProject.ImagePaddingHorizontal = 8
        Me.mnuProject.Name = "mnuProject"
        Me.mnuProject.Text = "پروژه"
        '
        'mnuProject2
        '
        Me.mnuProject2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuProject2.ImagePaddingHorizontal = 8
        Me.mnuProject2.Name = "mnuProject2"
        Me.mnuProject2.Text = "درختواره پروژه ها"
        '
        'mnuAccountFloatGroup
        '
        Me.mnuAccountFloatGroup.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuAccountFloatGroup.ImagePaddingHorizontal = 8
        Me.mnuAccountFloatGroup.Name = "mnuAccountFloatGroup"
        Me.mnuAccountFloatGroup.Text = "گروه حساب شناور"
        '
        'mnuAccountFloat
        '
        Me.mnuAccountFloat.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuAccountFloat.Name = "mnuAccountFloat"
        Me.mnuAccountFloat.Text = "حساب شناور"
        '
        'mnuAC_FrmSelectAcceptDocLevel
        '
        Me.mnuAC_FrmSelectAcceptDocLevel.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuAC_FrmSelectAcceptDocLevel.ImagePaddingHorizontal = 8
        Me.mnuAC_FrmSelectAcceptDocLevel.Name = "mnuAC_FrmSelectAcceptDocLevel"
        Me.mnuAC_FrmSelectAcceptDocLevel.Text = "سطوح تایید سند حسابداری"
        '
        'mnuBaseInfo_Treasury
        '
        Me.mnuBaseInfo_Treasury.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_Treasury.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_Treasury.Name = "mnuBaseInfo_Treasury"
        Me.mnuBaseInfo_Treasury.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBankAccount, Me.mnuTR_FrmSelectBankAccountPOS, Me.mnuChequeBook, Me.mnuTR_FrmSelectCoffer, Me.mnuTR_FrmSelectGuarantyType, Me.mnuTR_FrmSelectGuarantyTypeObverse, Me.mnuTR_FrmSelectBankTransactionType_1, Me.mnuTR_FrmSelectBankTransactionType_2, Me.mnuTR_FrmSelectChequePrintPattern})
        Me.mnuBaseInfo_Treasury.Text = "خزانه داری و کنترل نقدینگی"
        '
        'mnuBankAccount
        '
        Me.mnuBankAccount.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBankAccount.ImagePaddingHorizontal = 8
        Me.mnuBankAccount.Name = "mnuBankAccount"
        Me.mnuBankAccount.Text = "حساب بانکی"
        '
        'mnuTR_FrmSelectBankAccountPOS
        '
        Me.mnuTR_FrmSelectBankAccountPOS.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankAccountPOS.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankAccountPOS.Name = "mnuTR_FrmSelectBankAccountPOS"
        Me.mnuTR_FrmSelectBankAccountPOS.Text = "پوز بانکی"
        '
        'mnuChequeBook
        '
        Me.mnuChequeBook.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuChequeBook.ImagePaddingHorizontal = 8
        Me.mnuChequeBook.Name = "mnuChequeBook"
        Me.mnuChequeBook.Text = "دسته چک"
        '
        'mnuTR_FrmSelectCoffer
        '
        Me.mnuTR_FrmSelectCoffer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectCoffer.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectCoffer.Name = "mnuTR_FrmSelectCoffer"
        Me.mnuTR_FrmSelectCoffer.Text = "صندوق"
        '
        'mnuTR_FrmSelectGuarantyType
        '
        Me.mnuTR_FrmSelectGuarantyType.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectGuarantyType.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectGuarantyType.Name = "mnuTR_FrmSelectGuarantyType"
        Me.mnuTR_FrmSelectGuarantyType.Text = "نوع تضمین"
        '
        'mnuTR_FrmSelectGuarantyTypeObverse
        '
        Me.mnuTR_FrmSelectGuarantyTypeObverse.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectGuarantyTypeObverse.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectGuarantyTypeObverse.Name = "mnuTR_FrmSelectGuarantyTypeObverse"
        Me.mnuTR_FrmSelectGuarantyTypeObverse.Text = "نوع طرف تضمین"
        '
        'mnuTR_FrmSelectBankTransactionType_1
        '
        Me.mnuTR_FrmSelectBankTransactionType_1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankTransactionType_1.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankTransactionType_1.Name = "mnuTR_FrmSelectBankTransactionType_1"
        Me.mnuTR_FrmSelectBankTransactionType_1.Text = "نوع واریز به بانک"
        '
        'mnuTR_FrmSelectBankTransactionType_2
        '
        Me.mnuTR_FrmSelectBankTransactionType_2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankTransactionType_2.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankTransactionType_2.Name = "mnuTR_FrmSelectBankTransactionType_2"
        Me.mnuTR_FrmSelectBankTransactionType_2.Text = "نوع برداشت از بانک"
        '
        'mnuTR_FrmSelectChequePrintPattern
        '
        Me.mnuTR_FrmSelectChequePrintPattern.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectChequePrintPattern.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectChequePrintPattern.Name = "mnuTR_FrmSelectChequePrintPattern"
        Me.mnuTR_FrmSelectChequePrintPattern.Text = "الگوی چاپ چک"
        '
        'mnuBaseInfo_Commerce
        '
        Me.mnuBaseInfo_Commerce.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_Commerce.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_Commerce.Name = "mnuBaseInfo_Commerce"
        Me.mnuBaseInfo_Commerce.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBaseInfo_CM, Me.mnuBaseInfo_WH, Me.mnuBaseInfo_PR, Me.mnuBaseInfo_SL})
        Me.mnuBaseInfo_Commerce.Text = "بازرگانی"
        '
        'mnuBaseInfo_CM
        '
        Me.mnuBaseInfo_CM.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_CM.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_CM.Name = "mnuBaseInfo_CM"
        Me.mnuBaseInfo_CM.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuCM_FrmSelectMeasureGroup, Me.mnuCM_FrmSelectMeasureUnit, Me.mnuCM_FrmSelectMeasureConvert, Me.mnuCM_FrmSelectCodingSystems, Me.mnuCM_FrmSelectGoodCategory, Me.mnuCM_FrmGoodCategoryTree, Me.mnuCM_FrmSelectGood})
        Me.mnuBaseInfo_CM.Text = "مدیریت کالا"
        '
        'mnuCM_FrmSelectMeasureGroup
        '
        Me.mnuCM_FrmSelectMeasureGroup.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCM_FrmSelectMeasureGroup.ImagePaddingHorizontal = 8
        Me.mnuCM_FrmSelectMeasureGroup.Name = "mnuCM_FrmSelectMeasureGroup"
        Me.mnuCM_FrmSelectMeasureGroup.Text = "گروه اندازه گیری"
        '
        'mnuCM_FrmSelectMeasureUnit
        '
        Me.mnuCM_FrmSelectMeasureUnit.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCM_FrmSelectMeasureUnit.ImagePaddingHorizontal = 8
        Me.mnuCM_FrmSelectMeasureUnit.Name = "mnuCM_FrmSelectMeasureUnit"
        Me.mnuCM_FrmSelectMeasureUnit.Text = "واحد اندازه گیری"
        '
        'mnuCM_FrmSelectMeasureConvert
        '
        Me.mnuCM_FrmSelectMeasureConvert.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCM_FrmSelectMeasureConvert.ImagePaddingHorizontal = 8
        Me.mnuCM_FrmSelectMeasureConvert.Name = "mnuCM_FrmSelectMeasureConvert"
        Me.mnuCM_FrmSelectMeasureConvert.Text = "تبدیل اندازه ها"
        '
        'mnuCM_FrmSelectCodingSystems
        '
        Me.mnuCM_FrmSelectCodingSystems.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCM_FrmSelectCodingSystems.ImagePaddingHorizontal = 8
        Me.mnuCM_FrmSelectCodingSystems.Name = "mnuCM_FrmSelectCodingSystems"
        Me.mnuCM_FrmSelectCodingSystems.Text = "سیستمهای کدینگ کالا"
        '
        'mnuCM_FrmSelectGoodCategory
        '
        Me.mnuCM_FrmSelectGoodCategory.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCM_FrmSelectGoodCategory.ImagePaddingHorizontal = 8
        Me.mnuCM_FrmSelectGoodCategory.Name = "mnuCM_FrmSelectGoodCategory"
        Me.mnuCM_FrmSelectGoodCategory.Text = "طبقه بندی کالا"
        '
        'mnuCM_FrmGoodCategoryTree
        '
        Me.mnuCM_FrmGoodCategoryTree.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCM_FrmGoodCategoryTree.ImagePaddingHorizontal = 8
        Me.mnuCM_FrmGoodCategoryTree.Name = "mnuCM_FrmGoodCategoryTree"
        Me.mnuCM_FrmGoodCategoryTree.Text = "درختواره طبقه بندی کالا"
        '
        'mnuCM_FrmSelectGood
        '
        Me.mnuCM_FrmSelectGood.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCM_FrmSelectGood.ImagePaddingHorizontal = 8
        Me.mnuCM_FrmSelectGood.Name = "mnuCM_FrmSelectGood"
        Me.mnuCM_FrmSelectGood.Text = "کالا"
        '
        'mnuBaseInfo_WH
        '
        Me.mnuBaseInfo_WH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_WH.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_WH.Name = "mnuBaseInfo_WH"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

End Class
