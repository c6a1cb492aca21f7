Partial Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GN_FrmMainERP))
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
        Me.mnuReport = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_FRM = New DevComponents.DotNetBar.ButtonItem
        Me.mnuReport_AC = New DevComponents.DotNetBar.ButtonItem
        Me.mnuDaftarha = New DevComponents.DotNetBar.ButtonItem
        Me.mnuDaftarRozname = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazha = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazAccountGroup = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazHesabha = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazAccountFloat = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazProject = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTarazExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.mnuTaraz8Sotoni = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshReports = New DevComponents.DotNetBar.ButtonItem
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem
        Me.mnuGardeshProjectsForOneAccount = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshExpenseCenterInOneAccount = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshAccountFloatInOneAccount = New DevComponents.DotNetBar.ButtonItem
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem
        Me.mnuGardeshAccountsForOneProject = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshExpenseCentersForOneProject = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshAccountFloatsForOneProject = New DevComponents.DotNetBar.ButtonItem
        Me.LabelItem3 = New DevComponents.DotNetBar.LabelItem
        Me.mnuGardeshAccountsForOneExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshProjectsForOneExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.mnuGardeshAccountFloatsForOneExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.LabelItem4 = New DevComponents.DotNetBar.LabelItem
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
        Me.DockSite7.SuspendLayout()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_TreeView.SuspendLayout()
        Me.RibbonControl1.SuspendLayout()
        Me.RibbonPanel1.SuspendLayout()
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
        Me.DockSite4.Location = New System.Drawing.Point(0, 564)
        Me.DockSite4.Name = "DockSite4"
        Me.DockSite4.Size = New System.Drawing.Size(797, 0)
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
        Me.DockSite1.Size = New System.Drawing.Size(0, 485)
        Me.DockSite1.TabIndex = 1
        Me.DockSite1.TabStop = False
        '
        'DockSite2
        '
        Me.DockSite2.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite2.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSite2.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer
        Me.DockSite2.Location = New System.Drawing.Point(797, 79)
        Me.DockSite2.Name = "DockSite2"
        Me.DockSite2.Size = New System.Drawing.Size(0, 485)
        Me.DockSite2.TabIndex = 2
        Me.DockSite2.TabStop = False
        '
        'DockSite8
        '
        Me.DockSite8.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockSite8.Location = New System.Drawing.Point(0, 564)
        Me.DockSite8.Name = "DockSite8"
        Me.DockSite8.Size = New System.Drawing.Size(797, 0)
        Me.DockSite8.TabIndex = 8
        Me.DockSite8.TabStop = False
        '
        'DockSite5
        '
        Me.DockSite5.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite5.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockSite5.Location = New System.Drawing.Point(0, 79)
        Me.DockSite5.Name = "DockSite5"
        Me.DockSite5.Size = New System.Drawing.Size(0, 485)
        Me.DockSite5.TabIndex = 5
        Me.DockSite5.TabStop = False
        '
        'DockSite6
        '
        Me.DockSite6.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite6.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSite6.Location = New System.Drawing.Point(797, 79)
        Me.DockSite6.Name = "DockSite6"
        Me.DockSite6.Size = New System.Drawing.Size(0, 485)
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
        Me.DockSite7.Size = New System.Drawing.Size(797, 79)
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
        Me.Bar1.Size = New System.Drawing.Size(797, 24)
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
        Me.mnuBaseInfo.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBaseInfo_GN, Me.mnuBaseInfo_FRM, Me.mnuBaseInfo_Commerce, Me.mnuBaseInfo_HumanResource, Me.mnuBaseInfo_SC, Me.mnuBaseInfo_WF, Me.mnuBaseInfo_Setting})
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
        Me.mnuBaseInfo_Treasury.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBankAccount, Me.mnuChequeBook, Me.mnuTR_FrmSelectCoffer, Me.mnuTR_FrmSelectGuarantyType, Me.mnuTR_FrmSelectGuarantyTypeObverse, Me.mnuTR_FrmSelectBankTransactionType_1, Me.mnuTR_FrmSelectBankTransactionType_2, Me.mnuTR_FrmSelectChequePrintPattern})
        Me.mnuBaseInfo_Treasury.Text = "خزانه داری و کنترل نقدینگی"
        '
        'mnuBankAccount
        '
        Me.mnuBankAccount.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBankAccount.ImagePaddingHorizontal = 8
        Me.mnuBankAccount.Name = "mnuBankAccount"
        Me.mnuBankAccount.Text = "حساب بانکی"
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
        Me.mnuBaseInfo_WH.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuWH_FrmSelectWarehouseType, Me.mnuWH_FrmSelectWarehouse, Me.mnuWH_FrmSelectStockClerk})
        Me.mnuBaseInfo_WH.Text = "انبار"
        '
        'mnuWH_FrmSelectWarehouseType
        '
        Me.mnuWH_FrmSelectWarehouseType.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmSelectWarehouseType.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmSelectWarehouseType.Name = "mnuWH_FrmSelectWarehouseType"
        Me.mnuWH_FrmSelectWarehouseType.Text = "نوع انبار"
        '
        'mnuWH_FrmSelectWarehouse
        '
        Me.mnuWH_FrmSelectWarehouse.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmSelectWarehouse.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmSelectWarehouse.Name = "mnuWH_FrmSelectWarehouse"
        Me.mnuWH_FrmSelectWarehouse.Text = "انبار"
        '
        'mnuWH_FrmSelectStockClerk
        '
        Me.mnuWH_FrmSelectStockClerk.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmSelectStockClerk.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmSelectStockClerk.Name = "mnuWH_FrmSelectStockClerk"
        Me.mnuWH_FrmSelectStockClerk.Text = "انباردار"
        '
        'mnuBaseInfo_PR
        '
        Me.mnuBaseInfo_PR.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_PR.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_PR.Name = "mnuBaseInfo_PR"
        Me.mnuBaseInfo_PR.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuGN_FrmSelectPersonCategoryType_Vendor, Me.mnuGN_FrmSelectPerson_PersonType_Vendor, Me.mnuGN_FrmSelectPersonCategoryType_Supplier, Me.mnuGN_FrmSelectPerson_PersonType_Supplier, Me.mnuPR_FrmSelectInvoiceIncreaseType, Me.mnuPR_FrmSelectInvoiceDecreaseType, Me.mnuPR_FrmSelectAccDocPatternType_InvoiceH, Me.mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH})
        Me.mnuBaseInfo_PR.Text = "تدارکات و خرید"
        '
        'mnuGN_FrmSelectPersonCategoryType_Vendor
        '
        Me.mnuGN_FrmSelectPersonCategoryType_Vendor.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPersonCategoryType_Vendor.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPersonCategoryType_Vendor.Name = "mnuGN_FrmSelectPersonCategoryType_Vendor"
        Me.mnuGN_FrmSelectPersonCategoryType_Vendor.Text = "انواع طبقه بندی فروشندگان"
        '
        'mnuGN_FrmSelectPerson_PersonType_Vendor
        '
        Me.mnuGN_FrmSelectPerson_PersonType_Vendor.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPerson_PersonType_Vendor.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPerson_PersonType_Vendor.Name = "mnuGN_FrmSelectPerson_PersonType_Vendor"
        Me.mnuGN_FrmSelectPerson_PersonType_Vendor.Text = "فروشندگان"
        '
        'mnuGN_FrmSelectPersonCategoryType_Supplier
        '
        Me.mnuGN_FrmSelectPersonCategoryType_Supplier.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPersonCategoryType_Supplier.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPersonCategoryType_Supplier.Name = "mnuGN_FrmSelectPersonCategoryType_Supplier"
        Me.mnuGN_FrmSelectPersonCategoryType_Supplier.Text = "انواع طبقه بندی کارپردازها"
        '
        'mnuGN_FrmSelectPerson_PersonType_Supplier
        '
        Me.mnuGN_FrmSelectPerson_PersonType_Supplier.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPerson_PersonType_Supplier.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPerson_PersonType_Supplier.Name = "mnuGN_FrmSelectPerson_PersonType_Supplier"
        Me.mnuGN_FrmSelectPerson_PersonType_Supplier.Text = "کارپردازها"
        '
        'mnuPR_FrmSelectInvoiceIncreaseType
        '
        Me.mnuPR_FrmSelectInvoiceIncreaseType.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectInvoiceIncreaseType.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectInvoiceIncreaseType.Name = "mnuPR_FrmSelectInvoiceIncreaseType"
        Me.mnuPR_FrmSelectInvoiceIncreaseType.Text = "انواع اضافات فاکتور خرید"
        '
        'mnuPR_FrmSelectInvoiceDecreaseType
        '
        Me.mnuPR_FrmSelectInvoiceDecreaseType.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectInvoiceDecreaseType.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectInvoiceDecreaseType.Name = "mnuPR_FrmSelectInvoiceDecreaseType"
        Me.mnuPR_FrmSelectInvoiceDecreaseType.Text = "انواع کسورات فاکتور خرید"
        '
        'mnuPR_FrmSelectAccDocPatternType_InvoiceH
        '
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceH.Name = "mnuPR_FrmSelectAccDocPatternType_InvoiceH"
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceH.Text = "انواع فاکتور خرید"
        '
        'mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH
        '
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH.Name = "mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH"
        Me.mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH.Text = "انواع فاکتور برگشت از خرید"
        '
        'mnuBaseInfo_SL
        '
        Me.mnuBaseInfo_SL.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_SL.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_SL.Name = "mnuBaseInfo_SL"
        Me.mnuBaseInfo_SL.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuGN_FrmSelectPersonCategoryType_Customer, Me.mnuGN_FrmSelectPerson_PersonType_Customer, Me.mnuGN_FrmSelectPersonCategoryType_Marketer, Me.mnuGN_FrmSelectPerson_PersonType_Marketer, Me.mnuSL_FrmSelectSaleCenter, Me.mnuSL_FrmSelectDeliveryPlace, Me.mnuSL_FrmSelectInvoiceIncreaseType, Me.mnuSL_FrmSelectInvoiceDecreaseType, Me.mnuSL_FrmSelectAccDocPatternType_InvoiceH, Me.mnSL_FrmSelectAccDocPatternType_InvoiceReturnH})
        Me.mnuBaseInfo_SL.Text = "فروش"
        '
        'mnuGN_FrmSelectPersonCategoryType_Customer
        '
        Me.mnuGN_FrmSelectPersonCategoryType_Customer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPersonCategoryType_Customer.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPersonCategoryType_Customer.Name = "mnuGN_FrmSelectPersonCategoryType_Customer"
        Me.mnuGN_FrmSelectPersonCategoryType_Customer.Text = "انواع طبقه بندی مشتریها"
        '
        'mnuGN_FrmSelectPerson_PersonType_Customer
        '
        Me.mnuGN_FrmSelectPerson_PersonType_Customer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPerson_PersonType_Customer.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPerson_PersonType_Customer.Name = "mnuGN_FrmSelectPerson_PersonType_Customer"
        Me.mnuGN_FrmSelectPerson_PersonType_Customer.Text = "مشتریها"
        '
        'mnuGN_FrmSelectPersonCategoryType_Marketer
        '
        Me.mnuGN_FrmSelectPersonCategoryType_Marketer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPersonCategoryType_Marketer.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPersonCategoryType_Marketer.Name = "mnuGN_FrmSelectPersonCategoryType_Marketer"
        Me.mnuGN_FrmSelectPersonCategoryType_Marketer.Text = "انواع طبقه بندی واسطه های فروش"
        '
        'mnuGN_FrmSelectPerson_PersonType_Marketer
        '
        Me.mnuGN_FrmSelectPerson_PersonType_Marketer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPerson_PersonType_Marketer.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPerson_PersonType_Marketer.Name = "mnuGN_FrmSelectPerson_PersonType_Marketer"
        Me.mnuGN_FrmSelectPerson_PersonType_Marketer.Text = "واسطه های فروش"
        '
        'mnuSL_FrmSelectSaleCenter
        '
        Me.mnuSL_FrmSelectSaleCenter.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectSaleCenter.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectSaleCenter.Name = "mnuSL_FrmSelectSaleCenter"
        Me.mnuSL_FrmSelectSaleCenter.Text = "مراکز فروش"
        '
        'mnuSL_FrmSelectDeliveryPlace
        '
        Me.mnuSL_FrmSelectDeliveryPlace.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectDeliveryPlace.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectDeliveryPlace.Name = "mnuSL_FrmSelectDeliveryPlace"
        Me.mnuSL_FrmSelectDeliveryPlace.Text = "مکانهای تحویل"
        '
        'mnuSL_FrmSelectInvoiceIncreaseType
        '
        Me.mnuSL_FrmSelectInvoiceIncreaseType.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectInvoiceIncreaseType.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectInvoiceIncreaseType.Name = "mnuSL_FrmSelectInvoiceIncreaseType"
        Me.mnuSL_FrmSelectInvoiceIncreaseType.Text = "انواع اضافات فاکتور فروش"
        '
        'mnuSL_FrmSelectInvoiceDecreaseType
        '
        Me.mnuSL_FrmSelectInvoiceDecreaseType.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectInvoiceDecreaseType.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectInvoiceDecreaseType.Name = "mnuSL_FrmSelectInvoiceDecreaseType"
        Me.mnuSL_FrmSelectInvoiceDecreaseType.Text = "انواع کسورات فاکتور فروش"
        '
        'mnuSL_FrmSelectAccDocPatternType_InvoiceH
        '
        Me.mnuSL_FrmSelectAccDocPatternType_InvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectAccDocPatternType_InvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectAccDocPatternType_InvoiceH.Name = "mnuSL_FrmSelectAccDocPatternType_InvoiceH"
        Me.mnuSL_FrmSelectAccDocPatternType_InvoiceH.Text = "انواع فاکتور فروش"
        '
        'mnSL_FrmSelectAccDocPatternType_InvoiceReturnH
        '
        Me.mnSL_FrmSelectAccDocPatternType_InvoiceReturnH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnSL_FrmSelectAccDocPatternType_InvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnSL_FrmSelectAccDocPatternType_InvoiceReturnH.Name = "mnSL_FrmSelectAccDocPatternType_InvoiceReturnH"
        Me.mnSL_FrmSelectAccDocPatternType_InvoiceReturnH.Text = "انواع فاکتور برگشت از فروش"
        '
        'mnuBaseInfo_HumanResource
        '
        Me.mnuBaseInfo_HumanResource.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_HumanResource.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_HumanResource.Name = "mnuBaseInfo_HumanResource"
        Me.mnuBaseInfo_HumanResource.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBaseInfo_HO})
        Me.mnuBaseInfo_HumanResource.Text = "منابع انسانی"
        '
        'mnuBaseInfo_HO
        '
        Me.mnuBaseInfo_HO.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_HO.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_HO.Name = "mnuBaseInfo_HO"
        Me.mnuBaseInfo_HO.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuGN_FrmSelectPersonCategoryType_Personal, Me.mnuHO_FrmSelectOrganizationChart, Me.mnuHO_FrmOrganizationChartTree, Me.mnuGN_FrmSelectPerson_PersonType_Personal, Me.mnuHO_FrmSelectPost})
        Me.mnuBaseInfo_HO.Text = "انسان و سازمان"
        '
        'mnuGN_FrmSelectPersonCategoryType_Personal
        '
        Me.mnuGN_FrmSelectPersonCategoryType_Personal.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPersonCategoryType_Personal.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPersonCategoryType_Personal.Name = "mnuGN_FrmSelectPersonCategoryType_Personal"
        Me.mnuGN_FrmSelectPersonCategoryType_Personal.Text = "انواع طبقه بندی پرسنل"
        '
        'mnuHO_FrmSelectOrganizationChart
        '
        Me.mnuHO_FrmSelectOrganizationChart.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuHO_FrmSelectOrganizationChart.ImagePaddingHorizontal = 8
        Me.mnuHO_FrmSelectOrganizationChart.Name = "mnuHO_FrmSelectOrganizationChart"
        Me.mnuHO_FrmSelectOrganizationChart.Text = "ساختار سازمانی"
        '
        'mnuHO_FrmOrganizationChartTree
        '
        Me.mnuHO_FrmOrganizationChartTree.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuHO_FrmOrganizationChartTree.ImagePaddingHorizontal = 8
        Me.mnuHO_FrmOrganizationChartTree.Name = "mnuHO_FrmOrganizationChartTree"
        Me.mnuHO_FrmOrganizationChartTree.Text = "درختواره ساختار سازمانی"
        '
        'mnuGN_FrmSelectPerson_PersonType_Personal
        '
        Me.mnuGN_FrmSelectPerson_PersonType_Personal.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_FrmSelectPerson_PersonType_Personal.ImagePaddingHorizontal = 8
        Me.mnuGN_FrmSelectPerson_PersonType_Personal.Name = "mnuGN_FrmSelectPerson_PersonType_Personal"
        Me.mnuGN_FrmSelectPerson_PersonType_Personal.Text = "پرسنل"
        '
        'mnuHO_FrmSelectPost
        '
        Me.mnuHO_FrmSelectPost.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuHO_FrmSelectPost.ImagePaddingHorizontal = 8
        Me.mnuHO_FrmSelectPost.Name = "mnuHO_FrmSelectPost"
        Me.mnuHO_FrmSelectPost.Text = "پست های سازمان"
        '
        'mnuBaseInfo_SC
        '
        Me.mnuBaseInfo_SC.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_SC.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_SC.Name = "mnuBaseInfo_SC"
        Me.mnuBaseInfo_SC.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuSC_FrmSelectUserInfo, Me.mnuSC_FrmSelectRoles})
        Me.mnuBaseInfo_SC.Text = "امنیت"
        '
        'mnuSC_FrmSelectUserInfo
        '
        Me.mnuSC_FrmSelectUserInfo.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSC_FrmSelectUserInfo.ImagePaddingHorizontal = 8
        Me.mnuSC_FrmSelectUserInfo.Name = "mnuSC_FrmSelectUserInfo"
        Me.mnuSC_FrmSelectUserInfo.Text = "کاربر"
        '
        'mnuSC_FrmSelectRoles
        '
        Me.mnuSC_FrmSelectRoles.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSC_FrmSelectRoles.ImagePaddingHorizontal = 8
        Me.mnuSC_FrmSelectRoles.Name = "mnuSC_FrmSelectRoles"
        Me.mnuSC_FrmSelectRoles.Text = "نقش"
        '
        'mnuBaseInfo_WF
        '
        Me.mnuBaseInfo_WF.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_WF.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_WF.Name = "mnuBaseInfo_WF"
        Me.mnuBaseInfo_WF.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuWF_FrmSelectWorkflow})
        Me.mnuBaseInfo_WF.Text = "گردش کار"
        '
        'mnuWF_FrmSelectWorkflow
        '
        Me.mnuWF_FrmSelectWorkflow.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWF_FrmSelectWorkflow.ImagePaddingHorizontal = 8
        Me.mnuWF_FrmSelectWorkflow.Name = "mnuWF_FrmSelectWorkflow"
        Me.mnuWF_FrmSelectWorkflow.Text = "گردش کار"
        '
        'mnuBaseInfo_Setting
        '
        Me.mnuBaseInfo_Setting.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_Setting.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_Setting.Name = "mnuBaseInfo_Setting"
        Me.mnuBaseInfo_Setting.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuGN_Fix_Report})
        Me.mnuBaseInfo_Setting.Text = "تنظیمات"
        '
        'mnuGN_Fix_Report
        '
        Me.mnuGN_Fix_Report.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_Fix_Report.ImagePaddingHorizontal = 8
        Me.mnuGN_Fix_Report.Name = "mnuGN_Fix_Report"
        Me.mnuGN_Fix_Report.Text = "ویرایش قالب گزارشات چاپی"
        '
        'mnuOperation
        '
        Me.mnuOperation.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuOperation.ImagePaddingHorizontal = 8
        Me.mnuOperation.Name = "mnuOperation"
        Me.mnuOperation.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuOperation_FRM, Me.mnuOperation_Commerce})
        Me.mnuOperation.Text = "عملیات برنامه"
        '
        'mnuOperation_FRM
        '
        Me.mnuOperation_FRM.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuOperation_FRM.ImagePaddingHorizontal = 8
        Me.mnuOperation_FRM.Name = "mnuOperation_FRM"
        Me.mnuOperation_FRM.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuOperation_AC, Me.mnuOperation_TR})
        Me.mnuOperation_FRM.Text = "مالی"
        '
        'mnuOperation_AC
        '
        Me.mnuOperation_AC.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuOperation_AC.ImagePaddingHorizontal = 8
        Me.mnuOperation_AC.Name = "mnuOperation_AC"
        Me.mnuOperation_AC.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuDocH_New, Me.mnuDocH_Edit, Me.mnuAC_FrmAutoDoc, Me.mnuAC_FrmCloseFinancialYear})
        Me.mnuOperation_AC.Text = "حسابداری مالی"
        '
        'mnuDocH_New
        '
        Me.mnuDocH_New.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuDocH_New.ImagePaddingHorizontal = 8
        Me.mnuDocH_New.Name = "mnuDocH_New"
        Me.mnuDocH_New.Text = "افزودن سند حسابداری"
        '
        'mnuDocH_Edit
        '
        Me.mnuDocH_Edit.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuDocH_Edit.ImagePaddingHorizontal = 8
        Me.mnuDocH_Edit.Name = "mnuDocH_Edit"
        Me.mnuDocH_Edit.Text = "ویرایش سند حسابداری"
        '
        'mnuAC_FrmAutoDoc
        '
        Me.mnuAC_FrmAutoDoc.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuAC_FrmAutoDoc.ImagePaddingHorizontal = 8
        Me.mnuAC_FrmAutoDoc.Name = "mnuAC_FrmAutoDoc"
        Me.mnuAC_FrmAutoDoc.Text = "صدور سند اتوماتیک حسابداری"
        '
        'mnuAC_FrmCloseFinancialYear
        '
        Me.mnuAC_FrmCloseFinancialYear.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuAC_FrmCloseFinancialYear.ImagePaddingHorizontal = 8
        Me.mnuAC_FrmCloseFinancialYear.Name = "mnuAC_FrmCloseFinancialYear"
        Me.mnuAC_FrmCloseFinancialYear.Text = "عملیات پایان دوره"
        '
        'mnuOperation_TR
        '
        Me.mnuOperation_TR.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuOperation_TR.ImagePaddingHorizontal = 8
        Me.mnuOperation_TR.Name = "mnuOperation_TR"
        Me.mnuOperation_TR.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuChequePay, Me.mnuChecqueRec, Me.mnuSaftehPay, Me.mnuSaftehRec, Me.mnuCashPay, Me.mnuCashRec, Me.mnuBankAndCoffer, Me.mnuDraft, Me.ButtonItem75, Me.ButtonItem74, Me.mnuBankTransaction_2, Me.mnuRecPay_1, Me.mnuRecPay_2, Me.mnuBankContrast})
        Me.mnuOperation_TR.Text = "خزانه داری"
        '
        'mnuChequePay
        '
        Me.mnuChequePay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuChequePay.ImagePaddingHorizontal = 8
        Me.mnuChequePay.Name = "mnuChequePay"
        Me.mnuChequePay.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuChequePayH_New, Me.mnuChequePayHSelect, Me.mnuTR_FrmNewChequePayD, Me.mnuTR_FrmNewChequePayD_2, Me.mnuTR_FrmNewChequePayD_3, Me.mnuTR_FrmNewChequePayD_4})
        Me.mnuChequePay.Text = "چکهای پرداختی"
        '
        'mnuChequePayH_New
        '
        Me.mnuChequePayH_New.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuChequePayH_New.ImagePaddingHorizontal = 8
        Me.mnuChequePayH_New.Name = "mnuChequePayH_New"
        Me.mnuChequePayH_New.Text = "افزودن چک پرداختی"
        '
        'mnuChequePayHSelect
        '
        Me.mnuChequePayHSelect.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuChequePayHSelect.ImagePaddingHorizontal = 8
        Me.mnuChequePayHSelect.Name = "mnuChequePayHSelect"
        Me.mnuChequePayHSelect.Text = "ویرایش چک پرداختی"
        '
        'mnuTR_FrmNewChequePayD
        '
        Me.mnuTR_FrmNewChequePayD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequePayD.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequePayD.Name = "mnuTR_FrmNewChequePayD"
        Me.mnuTR_FrmNewChequePayD.Text = "پاس کردن چکهای پرداختی"
        '
        'mnuTR_FrmNewChequePayD_2
        '
        Me.mnuTR_FrmNewChequePayD_2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequePayD_2.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequePayD_2.Name = "mnuTR_FrmNewChequePayD_2"
        Me.mnuTR_FrmNewChequePayD_2.Text = "استرداد چکهای پرداختی"
        '
        'mnuTR_FrmNewChequePayD_3
        '
        Me.mnuTR_FrmNewChequePayD_3.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequePayD_3.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequePayD_3.Name = "mnuTR_FrmNewChequePayD_3"
        Me.mnuTR_FrmNewChequePayD_3.Text = "واگذاری چکهای پرداختی استرداد شده"
        '
        'mnuTR_FrmNewChequePayD_4
        '
        Me.mnuTR_FrmNewChequePayD_4.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequePayD_4.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequePayD_4.Name = "mnuTR_FrmNewChequePayD_4"
        Me.mnuTR_FrmNewChequePayD_4.Text = "ابطال چکهای پرداختی استرداد شده"
        '
        'mnuChecqueRec
        '
        Me.mnuChecqueRec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuChecqueRec.ImagePaddingHorizontal = 8
        Me.mnuChecqueRec.Name = "mnuChecqueRec"
        Me.mnuChecqueRec.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewChequeRecH, Me.mnuTR_FrmSelectChequeRecH, Me.mnuTR_FrmNewChequeRecD_1, Me.mnuTR_FrmNewChequeRecD_2, Me.mnuTR_FrmNewChequeRecD_3, Me.mnuTR_FrmNewChequeRecD_4, Me.mnuTR_FrmNewChequeRecD_5, Me.mnuTR_FrmNewChequeRecD_6, Me.mnuTR_FrmNewChequeRecD_7, Me.mnuTR_FrmNewChequeRecD_8, Me.mnuTR_FrmNewChequeRecD_9})
        Me.mnuChecqueRec.Text = "چکهای دریافتی"
        '
        'mnuTR_FrmNewChequeRecH
        '
        Me.mnuTR_FrmNewChequeRecH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecH.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecH.Name = "mnuTR_FrmNewChequeRecH"
        Me.mnuTR_FrmNewChequeRecH.Text = "افزودن چک دریافتی"
        '
        'mnuTR_FrmSelectChequeRecH
        '
        Me.mnuTR_FrmSelectChequeRecH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectChequeRecH.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectChequeRecH.Name = "mnuTR_FrmSelectChequeRecH"
        Me.mnuTR_FrmSelectChequeRecH.Text = "ویرایش چک دریافتی"
        '
        'mnuTR_FrmNewChequeRecD_1
        '
        Me.mnuTR_FrmNewChequeRecD_1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_1.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_1.Name = "mnuTR_FrmNewChequeRecD_1"
        Me.mnuTR_FrmNewChequeRecD_1.Text = "وصول کردن چکهای دریافتی - نقد کردن"
        '
        'mnuTR_FrmNewChequeRecD_2
        '
        Me.mnuTR_FrmNewChequeRecD_2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_2.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_2.Name = "mnuTR_FrmNewChequeRecD_2"
        Me.mnuTR_FrmNewChequeRecD_2.Text = "برگشت زدن چکهای دریافتی"
        '
        'mnuTR_FrmNewChequeRecD_3
        '
        Me.mnuTR_FrmNewChequeRecD_3.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_3.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_3.Name = "mnuTR_FrmNewChequeRecD_3"
        Me.mnuTR_FrmNewChequeRecD_3.Text = "واگذار کردن چکهای دریافتی - خرج کردن"
        '
        'mnuTR_FrmNewChequeRecD_4
        '
        Me.mnuTR_FrmNewChequeRecD_4.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_4.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_4.Name = "mnuTR_FrmNewChequeRecD_4"
        Me.mnuTR_FrmNewChequeRecD_4.Text = "به حساب خواباندن چکهای دریافتی"
        '
        'mnuTR_FrmNewChequeRecD_5
        '
        Me.mnuTR_FrmNewChequeRecD_5.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_5.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_5.Name = "mnuTR_FrmNewChequeRecD_5"
        Me.mnuTR_FrmNewChequeRecD_5.Text = "استرداد چکهای دریافتی واگذار شده"
        '
        'mnuTR_FrmNewChequeRecD_6
        '
        Me.mnuTR_FrmNewChequeRecD_6.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_6.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_6.Name = "mnuTR_FrmNewChequeRecD_6"
        Me.mnuTR_FrmNewChequeRecD_6.Text = "برگشت زدن چکهای دریافتی به حساب خوابانده شده"
        '
        'mnuTR_FrmNewChequeRecD_7
        '
        Me.mnuTR_FrmNewChequeRecD_7.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_7.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_7.Name = "mnuTR_FrmNewChequeRecD_7"
        Me.mnuTR_FrmNewChequeRecD_7.Text = "اعلام وصول چکهای دریافتی به حساب خوابانده شده"
        '
        'mnuTR_FrmNewChequeRecD_8
        '
        Me.mnuTR_FrmNewChequeRecD_8.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_8.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_8.Name = "mnuTR_FrmNewChequeRecD_8"
        Me.mnuTR_FrmNewChequeRecD_8.Text = "عودت دادن چکهای دریافتی"
        '
        'mnuTR_FrmNewChequeRecD_9
        '
        Me.mnuTR_FrmNewChequeRecD_9.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewChequeRecD_9.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewChequeRecD_9.Name = "mnuTR_FrmNewChequeRecD_9"
        Me.mnuTR_FrmNewChequeRecD_9.Text = "سوخت شدن چکهای دریافتی"
        '
        'mnuSaftehPay
        '
        Me.mnuSaftehPay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSaftehPay.ImagePaddingHorizontal = 8
        Me.mnuSaftehPay.Name = "mnuSaftehPay"
        Me.mnuSaftehPay.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewSafteH_Pay, Me.mnuTR_FrmSelectSafteH_Pay, Me.mnuTR_FrmNewSafteD_1})
        Me.mnuSaftehPay.Text = "سفته های پرداختی"
        '
        'mnuTR_FrmNewSafteH_Pay
        '
        Me.mnuTR_FrmNewSafteH_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewSafteH_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewSafteH_Pay.Name = "mnuTR_FrmNewSafteH_Pay"
        Me.mnuTR_FrmNewSafteH_Pay.Text = "افزودن سفته پرداختی"
        '
        'mnuTR_FrmSelectSafteH_Pay
        '
        Me.mnuTR_FrmSelectSafteH_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectSafteH_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectSafteH_Pay.Name = "mnuTR_FrmSelectSafteH_Pay"
        Me.mnuTR_FrmSelectSafteH_Pay.Text = "ویرایش سفته پرداختی"
        '
        'mnuTR_FrmNewSafteD_1
        '
        Me.mnuTR_FrmNewSafteD_1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewSafteD_1.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewSafteD_1.Name = "mnuTR_FrmNewSafteD_1"
        Me.mnuTR_FrmNewSafteD_1.Text = "استرداد سفته های پرداختی"
        '
        'mnuSaftehRec
        '
        Me.mnuSaftehRec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSaftehRec.ImagePaddingHorizontal = 8
        Me.mnuSaftehRec.Name = "mnuSaftehRec"
        Me.mnuSaftehRec.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewSafteH_Rec, Me.mnuTR_FrmSelectSafteH_Rec, Me.mnuTR_FrmNewSafteD_2})
        Me.mnuSaftehRec.Text = "سفته های دریافتی"
        '
        'mnuTR_FrmNewSafteH_Rec
        '
        Me.mnuTR_FrmNewSafteH_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewSafteH_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewSafteH_Rec.Name = "mnuTR_FrmNewSafteH_Rec"
        Me.mnuTR_FrmNewSafteH_Rec.Text = "افزودن سفته دریافتی"
        '
        'mnuTR_FrmSelectSafteH_Rec
        '
        Me.mnuTR_FrmSelectSafteH_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectSafteH_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectSafteH_Rec.Name = "mnuTR_FrmSelectSafteH_Rec"
        Me.mnuTR_FrmSelectSafteH_Rec.Text = "ویرایش سفته دریافتی"
        '
        'mnuTR_FrmNewSafteD_2
        '
        Me.mnuTR_FrmNewSafteD_2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewSafteD_2.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewSafteD_2.Name = "mnuTR_FrmNewSafteD_2"
        Me.mnuTR_FrmNewSafteD_2.Text = "عودت دادن سفته های دریافتی"
        '
        'mnuCashPay
        '
        Me.mnuCashPay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCashPay.ImagePaddingHorizontal = 8
        Me.mnuCashPay.Name = "mnuCashPay"
        Me.mnuCashPay.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewCash_Pay, Me.mnuTR_FrmSelectCash_Pay})
        Me.mnuCashPay.Text = "پرداختهای نقدی"
        '
        'mnuTR_FrmNewCash_Pay
        '
        Me.mnuTR_FrmNewCash_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewCash_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewCash_Pay.Name = "mnuTR_FrmNewCash_Pay"
        Me.mnuTR_FrmNewCash_Pay.Text = "افزودن پرداخت نقدی"
        '
        'mnuTR_FrmSelectCash_Pay
        '
        Me.mnuTR_FrmSelectCash_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectCash_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectCash_Pay.Name = "mnuTR_FrmSelectCash_Pay"
        Me.mnuTR_FrmSelectCash_Pay.Text = "ویرایش پرداخت نقدی"
        '
        'mnuCashRec
        '
        Me.mnuCashRec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuCashRec.ImagePaddingHorizontal = 8
        Me.mnuCashRec.Name = "mnuCashRec"
        Me.mnuCashRec.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewCash_Rec, Me.mnuTR_FrmSelectCash_Rec})
        Me.mnuCashRec.Text = "دریافتهای نقدی"
        '
        'mnuTR_FrmNewCash_Rec
        '
        Me.mnuTR_FrmNewCash_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewCash_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewCash_Rec.Name = "mnuTR_FrmNewCash_Rec"
        Me.mnuTR_FrmNewCash_Rec.Text = "افزودن دریافت نقدی"
        '
        'mnuTR_FrmSelectCash_Rec
        '
        Me.mnuTR_FrmSelectCash_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectCash_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectCash_Rec.Name = "mnuTR_FrmSelectCash_Rec"
        Me.mnuTR_FrmSelectCash_Rec.Text = "ویرایش دریافت نقدی"
        '
        'mnuBankAndCoffer
        '
        Me.mnuBankAndCoffer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBankAndCoffer.ImagePaddingHorizontal = 8
        Me.mnuBankAndCoffer.Name = "mnuBankAndCoffer"
        Me.mnuBankAndCoffer.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewBankTransaction_Rec, Me.mnuTR_FrmSelectBankTransaction_Rec, Me.mnuTR_FrmNewBankTransaction_Pay, Me.mnuTR_FrmSelectBankTransaction_Pay, Me.mnuTR_FrmNewCofferToCoffer, Me.mnuTR_FrmSelectCofferToCoffer, Me.mnuTR_FrmNewBankToBank, Me.mnuTR_FrmSelectBankToBank})
        Me.mnuBankAndCoffer.Text = "انتقال وجه بین بانک و صندوق"
        '
        'mnuTR_FrmNewBankTransaction_Rec
        '
        Me.mnuTR_FrmNewBankTransaction_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewBankTransaction_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewBankTransaction_Rec.Name = "mnuTR_FrmNewBankTransaction_Rec"
        Me.mnuTR_FrmNewBankTransaction_Rec.Text = "افزودن واریز به حساب بانکی"
        '
        'mnuTR_FrmSelectBankTransaction_Rec
        '
        Me.mnuTR_FrmSelectBankTransaction_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankTransaction_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankTransaction_Rec.Name = "mnuTR_FrmSelectBankTransaction_Rec"
        Me.mnuTR_FrmSelectBankTransaction_Rec.Text = "ویرایش واریزیها به حساب بانکی"
        '
        'mnuTR_FrmNewBankTransaction_Pay
        '
        Me.mnuTR_FrmNewBankTransaction_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewBankTransaction_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewBankTransaction_Pay.Name = "mnuTR_FrmNewBankTransaction_Pay"
        Me.mnuTR_FrmNewBankTransaction_Pay.Text = "افزودن برداشت از حساب بانکی"
        '
        'mnuTR_FrmSelectBankTransaction_Pay
        '
        Me.mnuTR_FrmSelectBankTransaction_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankTransaction_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankTransaction_Pay.Name = "mnuTR_FrmSelectBankTransaction_Pay"
        Me.mnuTR_FrmSelectBankTransaction_Pay.Text = "ویرایش برداشتها از حساب بانکی"
        '
        'mnuTR_FrmNewCofferToCoffer
        '
        Me.mnuTR_FrmNewCofferToCoffer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewCofferToCoffer.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewCofferToCoffer.Name = "mnuTR_FrmNewCofferToCoffer"
        Me.mnuTR_FrmNewCofferToCoffer.Text = "افزودن انتقال وجه بین صندوقها"
        '
        'mnuTR_FrmSelectCofferToCoffer
        '
        Me.mnuTR_FrmSelectCofferToCoffer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectCofferToCoffer.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectCofferToCoffer.Name = "mnuTR_FrmSelectCofferToCoffer"
        Me.mnuTR_FrmSelectCofferToCoffer.Text = "ویرایش انتقال وجه بین صندوقها"
        '
        'mnuTR_FrmNewBankToBank
        '
        Me.mnuTR_FrmNewBankToBank.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewBankToBank.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewBankToBank.Name = "mnuTR_FrmNewBankToBank"
        Me.mnuTR_FrmNewBankToBank.Text = "افزودن انتقال وجه بین بانکها"
        '
        'mnuTR_FrmSelectBankToBank
        '
        Me.mnuTR_FrmSelectBankToBank.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankToBank.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankToBank.Name = "mnuTR_FrmSelectBankToBank"
        Me.mnuTR_FrmSelectBankToBank.Text = "ویرایش انتقال وجه بین بانکها"
        '
        'mnuDraft
        '
        Me.mnuDraft.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuDraft.ImagePaddingHorizontal = 8
        Me.mnuDraft.Name = "mnuDraft"
        Me.mnuDraft.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewDraft, Me.mnuTR_FrmSelectDraft})
        Me.mnuDraft.Text = "حواله های واریزی به بانک"
        '
        'mnuTR_FrmNewDraft
        '
        Me.mnuTR_FrmNewDraft.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewDraft.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewDraft.Name = "mnuTR_FrmNewDraft"
        Me.mnuTR_FrmNewDraft.Text = "افزودن حواله واریزی"
        '
        'mnuTR_FrmSelectDraft
        '
        Me.mnuTR_FrmSelectDraft.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectDraft.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectDraft.Name = "mnuTR_FrmSelectDraft"
        Me.mnuTR_FrmSelectDraft.Text = "ویرایش حواله واریزی"
        '
        'ButtonItem75
        '
        Me.ButtonItem75.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem75.ImagePaddingHorizontal = 8
        Me.ButtonItem75.Name = "ButtonItem75"
        Me.ButtonItem75.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem76, Me.ButtonItem77})
        Me.ButtonItem75.Text = "ضمانتنامه های پرداختی not developed"
        Me.ButtonItem75.Visible = False
        '
        'ButtonItem76
        '
        Me.ButtonItem76.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem76.ImagePaddingHorizontal = 8
        Me.ButtonItem76.Name = "ButtonItem76"
        Me.ButtonItem76.Text = "افزودن ضمانتنامه پرداختی"
        '
        'ButtonItem77
        '
        Me.ButtonItem77.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem77.ImagePaddingHorizontal = 8
        Me.ButtonItem77.Name = "ButtonItem77"
        Me.ButtonItem77.Text = "ویرایش ضمانتنامه پرداختی"
        '
        'ButtonItem74
        '
        Me.ButtonItem74.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem74.ImagePaddingHorizontal = 8
        Me.ButtonItem74.Name = "ButtonItem74"
        Me.ButtonItem74.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem78, Me.ButtonItem79})
        Me.ButtonItem74.Text = "ضمانتنامه های دریافتی  not developed"
        Me.ButtonItem74.Visible = False
        '
        'ButtonItem78
        '
        Me.ButtonItem78.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem78.ImagePaddingHorizontal = 8
        Me.ButtonItem78.Name = "ButtonItem78"
        Me.ButtonItem78.Text = "افزودن ضمانتنامه دریافتی"
        '
        'ButtonItem79
        '
        Me.ButtonItem79.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem79.ImagePaddingHorizontal = 8
        Me.ButtonItem79.Name = "ButtonItem79"
        Me.ButtonItem79.Text = "ویرایش ضمانتنامه دریافتی"
        '
        'mnuBankTransaction_2
        '
        Me.mnuBankTransaction_2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBankTransaction_2.ImagePaddingHorizontal = 8
        Me.mnuBankTransaction_2.Name = "mnuBankTransaction_2"
        Me.mnuBankTransaction_2.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewBankTransaction_2_Rec, Me.mnuTR_FrmSelectBankTransaction_2_Rec, Me.mnuTR_FrmNewBankTransaction_2_Pay, Me.mnuTR_FrmSelectBankTransaction_2_Pay})
        Me.mnuBankTransaction_2.Text = "واریز به و برداشت از بانک"
        '
        'mnuTR_FrmNewBankTransaction_2_Rec
        '
        Me.mnuTR_FrmNewBankTransaction_2_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewBankTransaction_2_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewBankTransaction_2_Rec.Name = "mnuTR_FrmNewBankTransaction_2_Rec"
        Me.mnuTR_FrmNewBankTransaction_2_Rec.Text = "افزودن واریز به حساب بانکی"
        '
        'mnuTR_FrmSelectBankTransaction_2_Rec
        '
        Me.mnuTR_FrmSelectBankTransaction_2_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankTransaction_2_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankTransaction_2_Rec.Name = "mnuTR_FrmSelectBankTransaction_2_Rec"
        Me.mnuTR_FrmSelectBankTransaction_2_Rec.Text = "ویرایش واریز به حساب بانکی"
        '
        'mnuTR_FrmNewBankTransaction_2_Pay
        '
        Me.mnuTR_FrmNewBankTransaction_2_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewBankTransaction_2_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewBankTransaction_2_Pay.Name = "mnuTR_FrmNewBankTransaction_2_Pay"
        Me.mnuTR_FrmNewBankTransaction_2_Pay.Text = "افزودن برداشت از حساب بانکی"
        '
        'mnuTR_FrmSelectBankTransaction_2_Pay
        '
        Me.mnuTR_FrmSelectBankTransaction_2_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankTransaction_2_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankTransaction_2_Pay.Name = "mnuTR_FrmSelectBankTransaction_2_Pay"
        Me.mnuTR_FrmSelectBankTransaction_2_Pay.Text = "ویرایش برداشت از حساب بانکی"
        '
        'mnuRecPay_1
        '
        Me.mnuRecPay_1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuRecPay_1.ImagePaddingHorizontal = 8
        Me.mnuRecPay_1.Name = "mnuRecPay_1"
        Me.mnuRecPay_1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewRecPayH_Pay, Me.mnuTR_FrmSelectRecPayH_Pay})
        Me.mnuRecPay_1.Text = "اعلامیه های پرداخت"
        '
        'mnuTR_FrmNewRecPayH_Pay
        '
        Me.mnuTR_FrmNewRecPayH_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewRecPayH_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewRecPayH_Pay.Name = "mnuTR_FrmNewRecPayH_Pay"
        Me.mnuTR_FrmNewRecPayH_Pay.Text = "افزودن اعلامیه پرداخت"
        '
        'mnuTR_FrmSelectRecPayH_Pay
        '
        Me.mnuTR_FrmSelectRecPayH_Pay.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectRecPayH_Pay.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectRecPayH_Pay.Name = "mnuTR_FrmSelectRecPayH_Pay"
        Me.mnuTR_FrmSelectRecPayH_Pay.Text = "ویرایش اعلامیه پرداخت"
        '
        'mnuRecPay_2
        '
        Me.mnuRecPay_2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuRecPay_2.ImagePaddingHorizontal = 8
        Me.mnuRecPay_2.Name = "mnuRecPay_2"
        Me.mnuRecPay_2.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmNewRecPayH_Rec, Me.mnuTR_FrmSelectRecPayH_Rec})
        Me.mnuRecPay_2.Text = "رسیدهای دریافت"
        '
        'mnuTR_FrmNewRecPayH_Rec
        '
        Me.mnuTR_FrmNewRecPayH_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmNewRecPayH_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmNewRecPayH_Rec.Name = "mnuTR_FrmNewRecPayH_Rec"
        Me.mnuTR_FrmNewRecPayH_Rec.Text = "افزودن رسید دریافت"
        '
        'mnuTR_FrmSelectRecPayH_Rec
        '
        Me.mnuTR_FrmSelectRecPayH_Rec.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectRecPayH_Rec.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectRecPayH_Rec.Name = "mnuTR_FrmSelectRecPayH_Rec"
        Me.mnuTR_FrmSelectRecPayH_Rec.Text = "ویرایش رسید دریافت"
        '
        'mnuBankContrast
        '
        Me.mnuBankContrast.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBankContrast.ImagePaddingHorizontal = 8
        Me.mnuBankContrast.Name = "mnuBankContrast"
        Me.mnuBankContrast.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmSelectBankBill, Me.mnuTR_FrmSelectBankBillContrast, Me.mnuTR_FrmSelectBankBillContrast_2, Me.mnuTR_FrmSelectBankBillContrast_3})
        Me.mnuBankContrast.Text = "مغایرت بانک و خزانه"
        '
        'mnuTR_FrmSelectBankBill
        '
        Me.mnuTR_FrmSelectBankBill.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankBill.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankBill.Name = "mnuTR_FrmSelectBankBill"
        Me.mnuTR_FrmSelectBankBill.Text = "صورتحساب بانک"
        '
        'mnuTR_FrmSelectBankBillContrast
        '
        Me.mnuTR_FrmSelectBankBillContrast.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankBillContrast.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankBillContrast.Name = "mnuTR_FrmSelectBankBillContrast"
        Me.mnuTR_FrmSelectBankBillContrast.Text = "مغایرت گیری بانک و خزانه"
        '
        'mnuTR_FrmSelectBankBillContrast_2
        '
        Me.mnuTR_FrmSelectBankBillContrast_2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankBillContrast_2.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankBillContrast_2.Name = "mnuTR_FrmSelectBankBillContrast_2"
        Me.mnuTR_FrmSelectBankBillContrast_2.Text = "ویرایش مغایرت گیری - از سمت خزانه"
        '
        'mnuTR_FrmSelectBankBillContrast_3
        '
        Me.mnuTR_FrmSelectBankBillContrast_3.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmSelectBankBillContrast_3.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmSelectBankBillContrast_3.Name = "mnuTR_FrmSelectBankBillContrast_3"
        Me.mnuTR_FrmSelectBankBillContrast_3.Text = "ویرایش مغایرت گیری - از سمت بانک"
        '
        'mnuOperation_Commerce
        '
        Me.mnuOperation_Commerce.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuOperation_Commerce.ImagePaddingHorizontal = 8
        Me.mnuOperation_Commerce.Name = "mnuOperation_Commerce"
        Me.mnuOperation_Commerce.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuOperation_WH, Me.mnuOperation_PR, Me.mnuOperation_SL})
        Me.mnuOperation_Commerce.Text = "بازرگانی"
        '
        'mnuOperation_WH
        '
        Me.mnuOperation_WH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuOperation_WH.ImagePaddingHorizontal = 8
        Me.mnuOperation_WH.Name = "mnuOperation_WH"
        Me.mnuOperation_WH.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuWH_FrmNewInputDocH, Me.mnuWH_FrmSelectInputDocH, Me.mnuWH_FrmNewOutputDocH, Me.mnuWH_FrmSelectOutputDocH, Me.mnuWH_FrmNewRequestFromWarehouseH, Me.mnuWH_FrmSelectRequestFromWarehouseH})
        Me.mnuOperation_WH.Text = "انبار"
        '
        'mnuWH_FrmNewInputDocH
        '
        Me.mnuWH_FrmNewInputDocH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmNewInputDocH.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmNewInputDocH.Name = "mnuWH_FrmNewInputDocH"
        Me.mnuWH_FrmNewInputDocH.Text = "افزودن رسید انبار"
        '
        'mnuWH_FrmSelectInputDocH
        '
        Me.mnuWH_FrmSelectInputDocH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmSelectInputDocH.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmSelectInputDocH.Name = "mnuWH_FrmSelectInputDocH"
        Me.mnuWH_FrmSelectInputDocH.Text = "ویرایش رسید انبار"
        '
        'mnuWH_FrmNewOutputDocH
        '
        Me.mnuWH_FrmNewOutputDocH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmNewOutputDocH.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmNewOutputDocH.Name = "mnuWH_FrmNewOutputDocH"
        Me.mnuWH_FrmNewOutputDocH.Text = "افزودن حواله انبار"
        '
        'mnuWH_FrmSelectOutputDocH
        '
        Me.mnuWH_FrmSelectOutputDocH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmSelectOutputDocH.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmSelectOutputDocH.Name = "mnuWH_FrmSelectOutputDocH"
        Me.mnuWH_FrmSelectOutputDocH.Text = "ویرایش حواله انبار"
        '
        'mnuWH_FrmNewRequestFromWarehouseH
        '
        Me.mnuWH_FrmNewRequestFromWarehouseH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmNewRequestFromWarehouseH.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmNewRequestFromWarehouseH.Name = "mnuWH_FrmNewRequestFromWarehouseH"
        Me.mnuWH_FrmNewRequestFromWarehouseH.Text = "افزودن درخواست کالا از انبار"
        '
        'mnuWH_FrmSelectRequestFromWarehouseH
        '
        Me.mnuWH_FrmSelectRequestFromWarehouseH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmSelectRequestFromWarehouseH.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmSelectRequestFromWarehouseH.Name = "mnuWH_FrmSelectRequestFromWarehouseH"
        Me.mnuWH_FrmSelectRequestFromWarehouseH.Text = "ویرایش درخواست کالا از انبار"
        '
        'mnuOperation_PR
        '
        Me.mnuOperation_PR.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuOperation_PR.ImagePaddingHorizontal = 8
        Me.mnuOperation_PR.Name = "mnuOperation_PR"
        Me.mnuOperation_PR.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuPR_FrmNewRequestForPurchaseH, Me.mnuPR_FrmSelectRequestForPurchaseH, Me.mnuPR_FrmNewRequestForPurchaseD_Accept, Me.mnuPR_FrmNewPurchaseOrderH, Me.mnuPR_FrmSelectPurchaseOrderH, Me.mnuPR_FrmNewBeforeInvoiceH, Me.mnuPR_FrmSelectBeforeInvoiceH, Me.mnuPR_FrmNewOrderToBuyH, Me.mnuPR_FrmSelectOrderToBuyH, Me.mnuPR_FrmNewInvoiceH, Me.mnuPR_FrmSelectInvoiceH, Me.mnuPR_FrmNewInvoiceReturnH, Me.mnuPR_FrmSelectInvoiceReturnH})
        Me.mnuOperation_PR.Text = "تدارکات و خرید"
        '
        'mnuPR_FrmNewRequestForPurchaseH
        '
        Me.mnuPR_FrmNewRequestForPurchaseH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmNewRequestForPurchaseH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewRequestForPurchaseH.Name = "mnuPR_FrmNewRequestForPurchaseH"
        Me.mnuPR_FrmNewRequestForPurchaseH.Text = "افزودن درخواست خرید"
        '
        'mnuPR_FrmSelectRequestForPurchaseH
        '
        Me.mnuPR_FrmSelectRequestForPurchaseH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectRequestForPurchaseH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectRequestForPurchaseH.Name = "mnuPR_FrmSelectRequestForPurchaseH"
        Me.mnuPR_FrmSelectRequestForPurchaseH.Text = "ویرایش درخواست خرید"
        '
        'mnuPR_FrmNewRequestForPurchaseD_Accept
        '
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept.Name = "mnuPR_FrmNewRequestForPurchaseD_Accept"
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept.Text = "تایید درخواستهای خرید"
        '
        'mnuPR_FrmNewPurchaseOrderH
        '
        Me.mnuPR_FrmNewPurchaseOrderH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmNewPurchaseOrderH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewPurchaseOrderH.Name = "mnuPR_FrmNewPurchaseOrderH"
        Me.mnuPR_FrmNewPurchaseOrderH.Text = "افزودن سفارش خرید"
        '
        'mnuPR_FrmSelectPurchaseOrderH
        '
        Me.mnuPR_FrmSelectPurchaseOrderH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectPurchaseOrderH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectPurchaseOrderH.Name = "mnuPR_FrmSelectPurchaseOrderH"
        Me.mnuPR_FrmSelectPurchaseOrderH.Text = "ویرایش سفارش خرید"
        '
        'mnuPR_FrmNewBeforeInvoiceH
        '
        Me.mnuPR_FrmNewBeforeInvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmNewBeforeInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewBeforeInvoiceH.Name = "mnuPR_FrmNewBeforeInvoiceH"
        Me.mnuPR_FrmNewBeforeInvoiceH.Text = "افزودن پیش فاکتور خرید"
        '
        'mnuPR_FrmSelectBeforeInvoiceH
        '
        Me.mnuPR_FrmSelectBeforeInvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectBeforeInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectBeforeInvoiceH.Name = "mnuPR_FrmSelectBeforeInvoiceH"
        Me.mnuPR_FrmSelectBeforeInvoiceH.Text = "ویرایش پیش فاکتور خرید"
        '
        'mnuPR_FrmNewOrderToBuyH
        '
        Me.mnuPR_FrmNewOrderToBuyH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmNewOrderToBuyH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewOrderToBuyH.Name = "mnuPR_FrmNewOrderToBuyH"
        Me.mnuPR_FrmNewOrderToBuyH.Text = "افزودن دستور خرید"
        '
        'mnuPR_FrmSelectOrderToBuyH
        '
        Me.mnuPR_FrmSelectOrderToBuyH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectOrderToBuyH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectOrderToBuyH.Name = "mnuPR_FrmSelectOrderToBuyH"
        Me.mnuPR_FrmSelectOrderToBuyH.Text = "ویرایش دستور خرید"
        '
        'mnuPR_FrmNewInvoiceH
        '
        Me.mnuPR_FrmNewInvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmNewInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewInvoiceH.Name = "mnuPR_FrmNewInvoiceH"
        Me.mnuPR_FrmNewInvoiceH.Text = "افزودن فاکتور خرید"
        '
        'mnuPR_FrmSelectInvoiceH
        '
        Me.mnuPR_FrmSelectInvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectInvoiceH.Name = "mnuPR_FrmSelectInvoiceH"
        Me.mnuPR_FrmSelectInvoiceH.Text = "ویرایش فاکتور خرید"
        '
        'mnuPR_FrmNewInvoiceReturnH
        '
        Me.mnuPR_FrmNewInvoiceReturnH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmNewInvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewInvoiceReturnH.Name = "mnuPR_FrmNewInvoiceReturnH"
        Me.mnuPR_FrmNewInvoiceReturnH.Text = "افزودن فاکتور برگشت از خرید"
        '
        'mnuPR_FrmSelectInvoiceReturnH
        '
        Me.mnuPR_FrmSelectInvoiceReturnH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmSelectInvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectInvoiceReturnH.Name = "mnuPR_FrmSelectInvoiceReturnH"
        Me.mnuPR_FrmSelectInvoiceReturnH.Text = "ویرایش فاکتور برگشت از خرید"
        '
        'mnuOperation_SL
        '
        Me.mnuOperation_SL.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuOperation_SL.ImagePaddingHorizontal = 8
        Me.mnuOperation_SL.Name = "mnuOperation_SL"
        Me.mnuOperation_SL.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuSL_FrmNewPriceListH, Me.mnuSL_FrmSelectPriceListH, Me.mnuSL_FrmNewBeforeInvoiceH, Me.mnuSL_FrmSelectBeforeInvoiceH, Me.mnuSL_FrmNewInvoiceH, Me.mnuSL_FrmSelectInvoiceH, Me.mnuSL_FrmNewInvoiceReturnH, Me.mnuSL_FrmSelectInvoiceReturnH})
        Me.mnuOperation_SL.Text = "فروش"
        '
        'mnuSL_FrmNewPriceListH
        '
        Me.mnuSL_FrmNewPriceListH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmNewPriceListH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmNewPriceListH.Name = "mnuSL_FrmNewPriceListH"
        Me.mnuSL_FrmNewPriceListH.Text = "افزودن اعلامیه قیمت فروش"
        '
        'mnuSL_FrmSelectPriceListH
        '
        Me.mnuSL_FrmSelectPriceListH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectPriceListH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectPriceListH.Name = "mnuSL_FrmSelectPriceListH"
        Me.mnuSL_FrmSelectPriceListH.Text = "ویرایش اعلامیه قیمت فروش"
        '
        'mnuSL_FrmNewBeforeInvoiceH
        '
        Me.mnuSL_FrmNewBeforeInvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmNewBeforeInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmNewBeforeInvoiceH.Name = "mnuSL_FrmNewBeforeInvoiceH"
        Me.mnuSL_FrmNewBeforeInvoiceH.Text = "افزودن پیش فاکتور فروش"
        '
        'mnuSL_FrmSelectBeforeInvoiceH
        '
        Me.mnuSL_FrmSelectBeforeInvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectBeforeInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectBeforeInvoiceH.Name = "mnuSL_FrmSelectBeforeInvoiceH"
        Me.mnuSL_FrmSelectBeforeInvoiceH.Text = "ویرایش پیش فاکتور فروش"
        '
        'mnuSL_FrmNewInvoiceH
        '
        Me.mnuSL_FrmNewInvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmNewInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmNewInvoiceH.Name = "mnuSL_FrmNewInvoiceH"
        Me.mnuSL_FrmNewInvoiceH.Text = "افزودن فاکتور فروش"
        '
        'mnuSL_FrmSelectInvoiceH
        '
        Me.mnuSL_FrmSelectInvoiceH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectInvoiceH.Name = "mnuSL_FrmSelectInvoiceH"
        Me.mnuSL_FrmSelectInvoiceH.Text = "ویرایش فاکتور فروش"
        '
        'mnuSL_FrmNewInvoiceReturnH
        '
        Me.mnuSL_FrmNewInvoiceReturnH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmNewInvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmNewInvoiceReturnH.Name = "mnuSL_FrmNewInvoiceReturnH"
        Me.mnuSL_FrmNewInvoiceReturnH.Text = "افزودن فاکتور برگشت از فروش"
        '
        'mnuSL_FrmSelectInvoiceReturnH
        '
        Me.mnuSL_FrmSelectInvoiceReturnH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmSelectInvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectInvoiceReturnH.Name = "mnuSL_FrmSelectInvoiceReturnH"
        Me.mnuSL_FrmSelectInvoiceReturnH.Text = "ویرایش فاکتور برگشت از فروش"
        '
        'mnuReport
        '
        Me.mnuReport.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuReport.ImagePaddingHorizontal = 8
        Me.mnuReport.Name = "mnuReport"
        Me.mnuReport.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuReport_FRM, Me.mnuReport_Commerce})
        Me.mnuReport.Text = "گزارش"
        '
        'mnuReport_FRM
        '
        Me.mnuReport_FRM.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuReport_FRM.ImagePaddingHorizontal = 8
        Me.mnuReport_FRM.Name = "mnuReport_FRM"
        Me.mnuReport_FRM.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuReport_AC, Me.mnuReport_TR})
        Me.mnuReport_FRM.Text = "مالی"
        '
        'mnuReport_AC
        '
        Me.mnuReport_AC.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuReport_AC.ImagePaddingHorizontal = 8
        Me.mnuReport_AC.Name = "mnuReport_AC"
        Me.mnuReport_AC.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuDaftarha, Me.mnuTarazha, Me.mnuGardeshReports})
        Me.mnuReport_AC.Text = "حسابداری مالی"
        '
        'mnuDaftarha
        '
        Me.mnuDaftarha.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuDaftarha.ImagePaddingHorizontal = 8
        Me.mnuDaftarha.Name = "mnuDaftarha"
        Me.mnuDaftarha.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuDaftarRozname})
        Me.mnuDaftarha.Text = "دفاتر حسابداری"
        '
        'mnuDaftarRozname
        '
        Me.mnuDaftarRozname.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuDaftarRozname.ImagePaddingHorizontal = 8
        Me.mnuDaftarRozname.Name = "mnuDaftarRozname"
        Me.mnuDaftarRozname.Text = "دفتر روزنامه"
        '
        'mnuTarazha
        '
        Me.mnuTarazha.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTarazha.ImagePaddingHorizontal = 8
        Me.mnuTarazha.Name = "mnuTarazha"
        Me.mnuTarazha.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTarazAccountGroup, Me.mnuTarazHesabha, Me.mnuTarazAccountFloat, Me.mnuTarazProject, Me.mnuTarazExpenseCenter, Me.mnuTaraz8Sotoni})
        Me.mnuTarazha.Text = "ترازها"
        '
        'mnuTarazAccountGroup
        '
        Me.mnuTarazAccountGroup.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTarazAccountGroup.ImagePaddingHorizontal = 8
        Me.mnuTarazAccountGroup.Name = "mnuTarazAccountGroup"
        Me.mnuTarazAccountGroup.Text = "تراز گروه حسابها"
        '
        'mnuTarazHesabha
        '
        Me.mnuTarazHesabha.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTarazHesabha.ImagePaddingHorizontal = 8
        Me.mnuTarazHesabha.Name = "mnuTarazHesabha"
        Me.mnuTarazHesabha.Text = "تراز حسابها"
        '
        'mnuTarazAccountFloat
        '
        Me.mnuTarazAccountFloat.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTarazAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuTarazAccountFloat.Name = "mnuTarazAccountFloat"
        Me.mnuTarazAccountFloat.Text = "تراز حسابهای شناور"
        '
        'mnuTarazProject
        '
        Me.mnuTarazProject.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTarazProject.ImagePaddingHorizontal = 8
        Me.mnuTarazProject.Name = "mnuTarazProject"
        Me.mnuTarazProject.Text = "تراز پروژه ها"
        '
        'mnuTarazExpenseCenter
        '
        Me.mnuTarazExpenseCenter.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTarazExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuTarazExpenseCenter.Name = "mnuTarazExpenseCenter"
        Me.mnuTarazExpenseCenter.Text = "تراز مرکز هزینه ها"
        '
        'mnuTaraz8Sotoni
        '
        Me.mnuTaraz8Sotoni.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTaraz8Sotoni.ImagePaddingHorizontal = 8
        Me.mnuTaraz8Sotoni.Name = "mnuTaraz8Sotoni"
        Me.mnuTaraz8Sotoni.Text = "تراز آزمایشی"
        '
        'mnuGardeshReports
        '
        Me.mnuGardeshReports.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshReports.ImagePaddingHorizontal = 8
        Me.mnuGardeshReports.Name = "mnuGardeshReports"
        Me.mnuGardeshReports.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem1, Me.mnuGardeshProjectsForOneAccount, Me.mnuGardeshExpenseCenterInOneAccount, Me.mnuGardeshAccountFloatInOneAccount, Me.LabelItem2, Me.mnuGardeshAccountsForOneProject, Me.mnuGardeshExpenseCentersForOneProject, Me.mnuGardeshAccountFloatsForOneProject, Me.LabelItem3, Me.mnuGardeshAccountsForOneExpenseCenter, Me.mnuGardeshProjectsForOneExpenseCenter, Me.mnuGardeshAccountFloatsForOneExpenseCenter, Me.LabelItem4, Me.mnuGardeshAccountsForOneAccountFloat, Me.mnuGardeshProjectsForOneAccountFloat, Me.mnuGardeshExpenseCentersForOneAccountFloat})
        Me.mnuGardeshReports.Text = "گزارشات گردش و مانده حسابها"
        '
        'LabelItem1
        '
        Me.LabelItem1.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.LabelItem1.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.LabelItem1.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.LabelItem1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.PaddingBottom = 1
        Me.LabelItem1.PaddingLeft = 10
        Me.LabelItem1.PaddingTop = 1
        Me.LabelItem1.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.LabelItem1.Text = "حسابها"
        '
        'mnuGardeshProjectsForOneAccount
        '
        Me.mnuGardeshProjectsForOneAccount.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshProjectsForOneAccount.ImagePaddingHorizontal = 8
        Me.mnuGardeshProjectsForOneAccount.Name = "mnuGardeshProjectsForOneAccount"
        Me.mnuGardeshProjectsForOneAccount.Text = "گردش و مانده یک حساب به تفکیک پروژه ها"
        '
        'mnuGardeshExpenseCenterInOneAccount
        '
        Me.mnuGardeshExpenseCenterInOneAccount.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshExpenseCenterInOneAccount.ImagePaddingHorizontal = 8
        Me.mnuGardeshExpenseCenterInOneAccount.Name = "mnuGardeshExpenseCenterInOneAccount"
        Me.mnuGardeshExpenseCenterInOneAccount.Text = "گردش و مانده یک حساب به تفکیک مراکز هزینه"
        '
        'mnuGardeshAccountFloatInOneAccount
        '
        Me.mnuGardeshAccountFloatInOneAccount.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshAccountFloatInOneAccount.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountFloatInOneAccount.Name = "mnuGardeshAccountFloatInOneAccount"
        Me.mnuGardeshAccountFloatInOneAccount.Text = "گردش و مانده یک حساب به تفکیک حسابهای شناور"
        '
        'LabelItem2
        '
        Me.LabelItem2.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.LabelItem2.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.LabelItem2.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.LabelItem2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.LabelItem2.Name = "LabelItem2"
        Me.LabelItem2.PaddingBottom = 1
        Me.LabelItem2.PaddingLeft = 10
        Me.LabelItem2.PaddingTop = 1
        Me.LabelItem2.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.LabelItem2.Text = "پروژه ها"
        '
        'mnuGardeshAccountsForOneProject
        '
        Me.mnuGardeshAccountsForOneProject.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshAccountsForOneProject.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountsForOneProject.Name = "mnuGardeshAccountsForOneProject"
        Me.mnuGardeshAccountsForOneProject.Text = "گردش و مانده یک پروژه به تفکیک حسابها"
        '
        'mnuGardeshExpenseCentersForOneProject
        '
        Me.mnuGardeshExpenseCentersForOneProject.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshExpenseCentersForOneProject.ImagePaddingHorizontal = 8
        Me.mnuGardeshExpenseCentersForOneProject.Name = "mnuGardeshExpenseCentersForOneProject"
        Me.mnuGardeshExpenseCentersForOneProject.Text = "گردش و مانده یک پروژه به تفکیک مراکز هزینه"
        '
        'mnuGardeshAccountFloatsForOneProject
        '
        Me.mnuGardeshAccountFloatsForOneProject.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshAccountFloatsForOneProject.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountFloatsForOneProject.Name = "mnuGardeshAccountFloatsForOneProject"
        Me.mnuGardeshAccountFloatsForOneProject.Text = "گردش و مانده یک پروژه به تفکیک حسابهای شناور"
        '
        'LabelItem3
        '
        Me.LabelItem3.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.LabelItem3.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.LabelItem3.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.LabelItem3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.LabelItem3.Name = "LabelItem3"
        Me.LabelItem3.PaddingBottom = 1
        Me.LabelItem3.PaddingLeft = 10
        Me.LabelItem3.PaddingTop = 1
        Me.LabelItem3.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.LabelItem3.Text = "مراکز هزینه"
        '
        'mnuGardeshAccountsForOneExpenseCenter
        '
        Me.mnuGardeshAccountsForOneExpenseCenter.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshAccountsForOneExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountsForOneExpenseCenter.Name = "mnuGardeshAccountsForOneExpenseCenter"
        Me.mnuGardeshAccountsForOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک حسابها"
        '
        'mnuGardeshProjectsForOneExpenseCenter
        '
        Me.mnuGardeshProjectsForOneExpenseCenter.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshProjectsForOneExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuGardeshProjectsForOneExpenseCenter.Name = "mnuGardeshProjectsForOneExpenseCenter"
        Me.mnuGardeshProjectsForOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک پروژه ها"
        '
        'mnuGardeshAccountFloatsForOneExpenseCenter
        '
        Me.mnuGardeshAccountFloatsForOneExpenseCenter.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshAccountFloatsForOneExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountFloatsForOneExpenseCenter.Name = "mnuGardeshAccountFloatsForOneExpenseCenter"
        Me.mnuGardeshAccountFloatsForOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک حسابهای شناور"
        '
        'LabelItem4
        '
        Me.LabelItem4.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.LabelItem4.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.LabelItem4.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.LabelItem4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.LabelItem4.Name = "LabelItem4"
        Me.LabelItem4.PaddingBottom = 1
        Me.LabelItem4.PaddingLeft = 10
        Me.LabelItem4.PaddingTop = 1
        Me.LabelItem4.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.LabelItem4.Text = "حسابهای شناور"
        '
        'mnuGardeshAccountsForOneAccountFloat
        '
        Me.mnuGardeshAccountsForOneAccountFloat.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshAccountsForOneAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountsForOneAccountFloat.Name = "mnuGardeshAccountsForOneAccountFloat"
        Me.mnuGardeshAccountsForOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک حسابها"
        '
        'mnuGardeshProjectsForOneAccountFloat
        '
        Me.mnuGardeshProjectsForOneAccountFloat.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshProjectsForOneAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuGardeshProjectsForOneAccountFloat.Name = "mnuGardeshProjectsForOneAccountFloat"
        Me.mnuGardeshProjectsForOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک پروژه ها"
        '
        'mnuGardeshExpenseCentersForOneAccountFloat
        '
        Me.mnuGardeshExpenseCentersForOneAccountFloat.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGardeshExpenseCentersForOneAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuGardeshExpenseCentersForOneAccountFloat.Name = "mnuGardeshExpenseCentersForOneAccountFloat"
        Me.mnuGardeshExpenseCentersForOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک مراکز هزینه"
        '
        'mnuReport_TR
        '
        Me.mnuReport_TR.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuReport_TR.ImagePaddingHorizontal = 8
        Me.mnuReport_TR.Name = "mnuReport_TR"
        Me.mnuReport_TR.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmReportMojodiBank, Me.mnuTR_FrmReportMojodiCoffer, Me.mnuTR_FrmReportBillPerson})
        Me.mnuReport_TR.Text = "خزانه داری"
        '
        'mnuTR_FrmReportMojodiBank
        '
        Me.mnuTR_FrmReportMojodiBank.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmReportMojodiBank.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmReportMojodiBank.Name = "mnuTR_FrmReportMojodiBank"
        Me.mnuTR_FrmReportMojodiBank.Text = "موجودی حساب بانکی"
        '
        'mnuTR_FrmReportMojodiCoffer
        '
        Me.mnuTR_FrmReportMojodiCoffer.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmReportMojodiCoffer.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmReportMojodiCoffer.Name = "mnuTR_FrmReportMojodiCoffer"
        Me.mnuTR_FrmReportMojodiCoffer.Text = "موجودی صندوق"
        '
        'mnuTR_FrmReportBillPerson
        '
        Me.mnuTR_FrmReportBillPerson.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuTR_FrmReportBillPerson.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmReportBillPerson.Name = "mnuTR_FrmReportBillPerson"
        Me.mnuTR_FrmReportBillPerson.Text = "صورتحساب اشخاص و شرکتها"
        '
        'mnuReport_Commerce
        '
        Me.mnuReport_Commerce.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuReport_Commerce.ImagePaddingHorizontal = 8
        Me.mnuReport_Commerce.Name = "mnuReport_Commerce"
        Me.mnuReport_Commerce.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuReport_WH, Me.mnuReport_PR, Me.mnuReport_SL})
        Me.mnuReport_Commerce.Text = "بازرگانی"
        '
        'mnuReport_WH
        '
        Me.mnuReport_WH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuReport_WH.ImagePaddingHorizontal = 8
        Me.mnuReport_WH.Name = "mnuReport_WH"
        Me.mnuReport_WH.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuWH_FrmReportStock, Me.mnuWH_FrmReportKardexKala, Me.mnuWH_FrmReportInputDocD, Me.mnuWH_FrmReportOutputDocD, Me.mnuWH_FrmReportRequestFromWarehouseD})
        Me.mnuReport_WH.Text = "انبار"
        '
        'mnuWH_FrmReportStock
        '
        Me.mnuWH_FrmReportStock.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmReportStock.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportStock.Name = "mnuWH_FrmReportStock"
        Me.mnuWH_FrmReportStock.Text = "موجودی کالا"
        '
        'mnuWH_FrmReportKardexKala
        '
        Me.mnuWH_FrmReportKardexKala.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmReportKardexKala.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportKardexKala.Name = "mnuWH_FrmReportKardexKala"
        Me.mnuWH_FrmReportKardexKala.Text = "کاردکس کالا"
        '
        'mnuWH_FrmReportInputDocD
        '
        Me.mnuWH_FrmReportInputDocD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmReportInputDocD.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportInputDocD.Name = "mnuWH_FrmReportInputDocD"
        Me.mnuWH_FrmReportInputDocD.Text = "اقلام رسیدهای انبار"
        '
        'mnuWH_FrmReportOutputDocD
        '
        Me.mnuWH_FrmReportOutputDocD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmReportOutputDocD.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportOutputDocD.Name = "mnuWH_FrmReportOutputDocD"
        Me.mnuWH_FrmReportOutputDocD.Text = "اقلام حواله های انبار"
        '
        'mnuWH_FrmReportRequestFromWarehouseD
        '
        Me.mnuWH_FrmReportRequestFromWarehouseD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuWH_FrmReportRequestFromWarehouseD.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportRequestFromWarehouseD.Name = "mnuWH_FrmReportRequestFromWarehouseD"
        Me.mnuWH_FrmReportRequestFromWarehouseD.Text = "اقلام درخواستهای کالا از انبار"
        '
        'mnuReport_PR
        '
        Me.mnuReport_PR.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuReport_PR.ImagePaddingHorizontal = 8
        Me.mnuReport_PR.Name = "mnuReport_PR"
        Me.mnuReport_PR.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuPR_FrmReportRequestForPurchaseD, Me.mnuPR_FrmReportPurchaseOrderD, Me.mnuPR_FrmReportBeforeInvoiceD, Me.mnuPR_FrmReportOrderToBuyD, Me.mnuPR_FrmReportInvoiceD, Me.mnuPR_FrmReportInvoiceReturnD})
        Me.mnuReport_PR.Text = "تدارکات و خرید"
        '
        'mnuPR_FrmReportRequestForPurchaseD
        '
        Me.mnuPR_FrmReportRequestForPurchaseD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmReportRequestForPurchaseD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportRequestForPurchaseD.Name = "mnuPR_FrmReportRequestForPurchaseD"
        Me.mnuPR_FrmReportRequestForPurchaseD.Text = "اقلام درخواستهای خرید"
        '
        'mnuPR_FrmReportPurchaseOrderD
        '
        Me.mnuPR_FrmReportPurchaseOrderD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmReportPurchaseOrderD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportPurchaseOrderD.Name = "mnuPR_FrmReportPurchaseOrderD"
        Me.mnuPR_FrmReportPurchaseOrderD.Text = "اقلام سفارشهای خرید"
        '
        'mnuPR_FrmReportBeforeInvoiceD
        '
        Me.mnuPR_FrmReportBeforeInvoiceD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmReportBeforeInvoiceD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportBeforeInvoiceD.Name = "mnuPR_FrmReportBeforeInvoiceD"
        Me.mnuPR_FrmReportBeforeInvoiceD.Text = "اقلام پیش فاکتورهای خرید"
        '
        'mnuPR_FrmReportOrderToBuyD
        '
        Me.mnuPR_FrmReportOrderToBuyD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmReportOrderToBuyD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportOrderToBuyD.Name = "mnuPR_FrmReportOrderToBuyD"
        Me.mnuPR_FrmReportOrderToBuyD.Text = "اقلام دستورهای خرید"
        '
        'mnuPR_FrmReportInvoiceD
        '
        Me.mnuPR_FrmReportInvoiceD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmReportInvoiceD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportInvoiceD.Name = "mnuPR_FrmReportInvoiceD"
        Me.mnuPR_FrmReportInvoiceD.Text = "اقلام فاکتورهای خرید"
        '
        'mnuPR_FrmReportInvoiceReturnD
        '
        Me.mnuPR_FrmReportInvoiceReturnD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPR_FrmReportInvoiceReturnD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportInvoiceReturnD.Name = "mnuPR_FrmReportInvoiceReturnD"
        Me.mnuPR_FrmReportInvoiceReturnD.Text = "اقلام فاکتورهای برگشت از خرید"
        '
        'mnuReport_SL
        '
        Me.mnuReport_SL.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuReport_SL.ImagePaddingHorizontal = 8
        Me.mnuReport_SL.Name = "mnuReport_SL"
        Me.mnuReport_SL.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuSL_FrmReportPriceListD, Me.mnuSL_FrmReportBeforeInvoiceD, Me.mnuSL_FrmReportInvoiceD, Me.mnuSL_FrmReportInvoiceReturnD})
        Me.mnuReport_SL.Text = "فروش"
        '
        'mnuSL_FrmReportPriceListD
        '
        Me.mnuSL_FrmReportPriceListD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmReportPriceListD.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmReportPriceListD.Name = "mnuSL_FrmReportPriceListD"
        Me.mnuSL_FrmReportPriceListD.Text = "اقلام اعلامیه های قیمت فروش"
        '
        'mnuSL_FrmReportBeforeInvoiceD
        '
        Me.mnuSL_FrmReportBeforeInvoiceD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmReportBeforeInvoiceD.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmReportBeforeInvoiceD.Name = "mnuSL_FrmReportBeforeInvoiceD"
        Me.mnuSL_FrmReportBeforeInvoiceD.Text = "اقلام پیش فاکتورهای فروش"
        '
        'mnuSL_FrmReportInvoiceD
        '
        Me.mnuSL_FrmReportInvoiceD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmReportInvoiceD.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmReportInvoiceD.Name = "mnuSL_FrmReportInvoiceD"
        Me.mnuSL_FrmReportInvoiceD.Text = "اقلام فاکتورهای فروش"
        '
        'mnuSL_FrmReportInvoiceReturnD
        '
        Me.mnuSL_FrmReportInvoiceReturnD.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuSL_FrmReportInvoiceReturnD.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmReportInvoiceReturnD.Name = "mnuSL_FrmReportInvoiceReturnD"
        Me.mnuSL_FrmReportInvoiceReturnD.Text = "اقلام فاکتورهای برگشت از فروش"
        '
        'mnuPossibilities
        '
        Me.mnuPossibilities.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuPossibilities.ImagePaddingHorizontal = 8
        Me.mnuPossibilities.Name = "mnuPossibilities"
        Me.mnuPossibilities.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuRestartApplication, Me.mnuChangePassword, Me.mnuIxbeliaNews})
        Me.mnuPossibilities.Text = "امکانات"
        '
        'mnuRestartApplication
        '
        Me.mnuRestartApplication.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuRestartApplication.ImagePaddingHorizontal = 8
        Me.mnuRestartApplication.Name = "mnuRestartApplication"
        Me.mnuRestartApplication.Text = "راه اندازی مجدد نرم افزار"
        '
        'mnuChangePassword
        '
        Me.mnuChangePassword.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuChangePassword.ImagePaddingHorizontal = 8
        Me.mnuChangePassword.Name = "mnuChangePassword"
        Me.mnuChangePassword.Text = "تغییر کلمه عبور"
        '
        'mnuIxbeliaNews
        '
        Me.mnuIxbeliaNews.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuIxbeliaNews.ImagePaddingHorizontal = 8
        Me.mnuIxbeliaNews.Name = "mnuIxbeliaNews"
        Me.mnuIxbeliaNews.Text = "نمایش آخرین اخبار jallarix سافت"
        '
        'mnuExit
        '
        Me.mnuExit.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuExit.ImagePaddingHorizontal = 8
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "خروج"
        '
        'Bar3
        '
        Me.Bar3.AccessibleDescription = "DotNetBar Bar (Bar3)"
        Me.Bar3.AccessibleName = "DotNetBar Bar"
        Me.Bar3.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.Bar3.CanCustomize = False
        Me.Bar3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Bar3.DockLine = 1
        Me.Bar3.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.Bar3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar3.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.Office2003
        Me.Bar3.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.tolWindows, Me.tolAppGraphicalSetting, Me.tolCalculator, Me.tolOnScreenKeyboard, Me.tolMagnifier, Me.tolShowDockBar, Me.tolCartable, Me.btnHelpOnline, Me.btnIxbeliaNews, Me.tolMenues, Me.tolMenues_AC, Me.tolMenues_TR, Me.tolMenues_CM, Me.tolMenues_WH, Me.tolMenues_PR, Me.tolMenues_SL, Me.tolMenues_WF, Me.tolMenues_GN, Me.tolMenues_HO, Me.tolMenues_SC, Me.btnSoftwareName, Me.btnSoftwareVersion, Me.ProgressBarItem1})
        Me.Bar3.Location = New System.Drawing.Point(0, 27)
        Me.Bar3.Name = "Bar3"
        Me.Bar3.Size = New System.Drawing.Size(797, 25)
        Me.Bar3.Stretch = True
        Me.Bar3.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar3.TabIndex = 2
        Me.Bar3.TabStop = False
        Me.Bar3.Text = "Bar3"
        '
        'tolWindows
        '
        Me.tolWindows.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolWindows.Image = My.Resources.Resources.window
        Me.tolWindows.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolWindows.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolWindows.ImagePaddingHorizontal = 8
        Me.tolWindows.Name = "tolWindows"
        Me.tolWindows.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.tolArrangeIcons, Me.tolTileVertical, Me.tolTileHorizontal, Me.tolCascade, Me.tolCloseAll})
        Me.tolWindows.Tooltip = "نحوه نمایش فرمهای برنامه"
        '
        'tolArrangeIcons
        '
        Me.tolArrangeIcons.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolArrangeIcons.Image = My.Resources.Resources.window
        Me.tolArrangeIcons.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolArrangeIcons.ImagePaddingHorizontal = 8
        Me.tolArrangeIcons.Name = "tolArrangeIcons"
        Me.tolArrangeIcons.Text = "مرتب سازی"
        '
        'tolTileVertical
        '
        Me.tolTileVertical.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolTileVertical.Image = My.Resources.Resources.window_split_hor
        Me.tolTileVertical.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolTileVertical.ImagePaddingHorizontal = 8
        Me.tolTileVertical.Name = "tolTileVertical"
        Me.tolTileVertical.Text = "عمودی"
        '
        'tolTileHorizontal
        '
        Me.tolTileHorizontal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolTileHorizontal.Image = My.Resources.Resources.window_split_ver
        Me.tolTileHorizontal.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolTileHorizontal.ImagePaddingHorizontal = 8
        Me.tolTileHorizontal.Name = "tolTileHorizontal"
        Me.tolTileHorizontal.Text = "افقی"
        '
        'tolCascade
        '
        Me.tolCascade.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolCascade.Image = My.Resources.Resources.windows
        Me.tolCascade.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolCascade.ImagePaddingHorizontal = 8
        Me.tolCascade.Name = "tolCascade"
        Me.tolCascade.Text = "آبشاری"
        '
        'tolCloseAll
        '
        Me.tolCloseAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolCloseAll.Image = My.Resources.Resources.window_delete
        Me.tolCloseAll.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolCloseAll.ImagePaddingHorizontal = 8
        Me.tolCloseAll.Name = "tolCloseAll"
        Me.tolCloseAll.Text = "بستن همه"
        '
        'tolAppGraphicalSetting
        '
        Me.tolAppGraphicalSetting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolAppGraphicalSetting.Image = My.Resources.Resources.monitor_brush
        Me.tolAppGraphicalSetting.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolAppGraphicalSetting.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolAppGraphicalSetting.ImagePaddingHorizontal = 8
        Me.tolAppGraphicalSetting.Name = "tolAppGraphicalSetting"
        Me.tolAppGraphicalSetting.Tooltip = "تنظیمات ظاهر گرافیکی برنامه"
        '
        'tolCalculator
        '
        Me.tolCalculator.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolCalculator.Image = My.Resources.Resources.calculator
        Me.tolCalculator.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolCalculator.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolCalculator.ImagePaddingHorizontal = 8
        Me.tolCalculator.Name = "tolCalculator"
        Me.tolCalculator.Tooltip = "ماشین حساب"
        '
        'tolOnScreenKeyboard
        '
        Me.tolOnScreenKeyboard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolOnScreenKeyboard.Image = My.Resources.Resources.keyboard
        Me.tolOnScreenKeyboard.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolOnScreenKeyboard.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolOnScreenKeyboard.ImagePaddingHorizontal = 8
        Me.tolOnScreenKeyboard.Name = "tolOnScreenKeyboard"
        Me.tolOnScreenKeyboard.Tooltip = "صفحه کلید مجازی"
        '
        'tolMagnifier
        '
        Me.tolMagnifier.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMagnifier.Image = My.Resources.Resources.zoom_in
        Me.tolMagnifier.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMagnifier.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMagnifier.ImagePaddingHorizontal = 8
        Me.tolMagnifier.Name = "tolMagnifier"
        Me.tolMagnifier.Tooltip = "ذره بین"
        '
        'tolShowDockBar
        '
        Me.tolShowDockBar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolShowDockBar.Image = My.Resources.Resources.window_sidebar
        Me.tolShowDockBar.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolShowDockBar.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolShowDockBar.ImagePaddingHorizontal = 8
        Me.tolShowDockBar.Name = "tolShowDockBar"
        Me.tolShowDockBar.Tooltip = "نمایش منوهای شناور"
        '
        'tolCartable
        '
        Me.tolCartable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolCartable.Image = My.Resources.Resources.index
        Me.tolCartable.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolCartable.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolCartable.ImagePaddingHorizontal = 8
        Me.tolCartable.Name = "tolCartable"
        Me.tolCartable.Tooltip = "کارتابل"
        '
        'btnHelpOnline
        '
        Me.btnHelpOnline.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHelpOnline.Image = My.Resources.Resources.help
        Me.btnHelpOnline.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnHelpOnline.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnHelpOnline.ImagePaddingHorizontal = 8
        Me.btnHelpOnline.Name = "btnHelpOnline"
        Me.btnHelpOnline.Tooltip = "راهنمای سیستم"
        '
        'btnIxbeliaNews
        '
        Me.btnIxbeliaNews.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIxbeliaNews.Image = My.Resources.Resources.earth
        Me.btnIxbeliaNews.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnIxbeliaNews.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnIxbeliaNews.ImagePaddingHorizontal = 8
        Me.btnIxbeliaNews.Name = "btnIxbeliaNews"
        Me.btnIxbeliaNews.Tooltip = "آخرین اخبار jallarix سافت"
        '
        'tolMenues
        '
        Me.tolMenues.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues.FontBold = True
        Me.tolMenues.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues.ImagePaddingHorizontal = 8
        Me.tolMenues.Name = "tolMenues"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues, New DevComponents.DotNetBar.SuperTooltipInfo("همه سیستمها", "Enterprise Resource Planning", "", My.Resources.Resources.doc3, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues.Text = "ERP"
        '
        'tolMenues_AC
        '
        Me.tolMenues_AC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_AC.FontBold = True
        Me.tolMenues_AC.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_AC.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_AC.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_AC.ImagePaddingHorizontal = 8
        Me.tolMenues_AC.Name = "tolMenues_AC"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_AC, New DevComponents.DotNetBar.SuperTooltipInfo("حسابداری مالی", "Accounting", "", My.Resources.Resources.AccountingMali, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_AC.Text = "AC"
        '
        'tolMenues_TR
        '
        Me.tolMenues_TR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_TR.FontBold = True
        Me.tolMenues_TR.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_TR.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_TR.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_TR.ImagePaddingHorizontal = 8
        Me.tolMenues_TR.Name = "tolMenues_TR"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_TR, New DevComponents.DotNetBar.SuperTooltipInfo("خزانه داری و کنترل نقدینگی", "Treasury", "", My.Resources.Resources.Treasury, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_TR.Text = "TR"
        '
        'tolMenues_CM
        '
        Me.tolMenues_CM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_CM.FontBold = True
        Me.tolMenues_CM.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_CM.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_CM.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_CM.ImagePaddingHorizontal = 8
        Me.tolMenues_CM.Name = "tolMenues_CM"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_CM, New DevComponents.DotNetBar.SuperTooltipInfo("مدیریت کالا", "Commodity Management", "", My.Resources.Resources.palet_shipping_products_goods_shipment, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_CM.Text = "CM"
        '
        'tolMenues_WH
        '
        Me.tolMenues_WH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_WH.FontBold = True
        Me.tolMenues_WH.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_WH.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_WH.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_WH.ImagePaddingHorizontal = 8
        Me.tolMenues_WH.Name = "tolMenues_WH"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_WH, New DevComponents.DotNetBar.SuperTooltipInfo("انبار", "Warehouse", "", My.Resources.Resources.fork1, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_WH.Text = "WH"
        '
        'tolMenues_PR
        '
        Me.tolMenues_PR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_PR.FontBold = True
        Me.tolMenues_PR.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_PR.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_PR.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_PR.ImagePaddingHorizontal = 8
        Me.tolMenues_PR.Name = "tolMenues_PR"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_PR, New DevComponents.DotNetBar.SuperTooltipInfo("تدارکات و خرید", "Purchase", "", My.Resources.Resources.Shoppingcart_128x128, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_PR.Text = "PR"
        '
        'tolMenues_SL
        '
        Me.tolMenues_SL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_SL.FontBold = True
        Me.tolMenues_SL.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_SL.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_SL.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_SL.ImagePaddingHorizontal = 8
        Me.tolMenues_SL.Name = "tolMenues_SL"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_SL, New DevComponents.DotNetBar.SuperTooltipInfo("فروش", "Sale", "", My.Resources.Resources.sale_tag, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_SL.Text = "SL"
        '
        'tolMenues_WF
        '
        Me.tolMenues_WF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_WF.FontBold = True
        Me.tolMenues_WF.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_WF.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_WF.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_WF.ImagePaddingHorizontal = 8
        Me.tolMenues_WF.Name = "tolMenues_WF"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_WF, New DevComponents.DotNetBar.SuperTooltipInfo("گردش کار", "Workflow", "", My.Resources.Resources.labyrinth, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_WF.Text = "WF"
        '
        'tolMenues_GN
        '
        Me.tolMenues_GN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_GN.FontBold = True
        Me.tolMenues_GN.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_GN.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_GN.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_GN.ImagePaddingHorizontal = 8
        Me.tolMenues_GN.Name = "tolMenues_GN"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_GN, New DevComponents.DotNetBar.SuperTooltipInfo("عمومی", "General", "", My.Resources.Resources.GN_, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_GN.Text = "GN"
        '
        'tolMenues_HO
        '
        Me.tolMenues_HO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_HO.FontBold = True
        Me.tolMenues_HO.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_HO.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_HO.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_HO.ImagePaddingHorizontal = 8
        Me.tolMenues_HO.Name = "tolMenues_HO"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_HO, New DevComponents.DotNetBar.SuperTooltipInfo("انسان و سازمان", "Human and Organization", "", My.Resources.Resources.human_resources_128, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_HO.Text = "HO"
        '
        'tolMenues_SC
        '
        Me.tolMenues_SC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_SC.FontBold = True
        Me.tolMenues_SC.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_SC.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_SC.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolMenues_SC.ImagePaddingHorizontal = 8
        Me.tolMenues_SC.Name = "tolMenues_SC"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_SC, New DevComponents.DotNetBar.SuperTooltipInfo("امنیت", "Security", "", My.Resources.Resources.security, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        Me.tolMenues_SC.Text = "SC"
        '
        'btnSoftwareName
        '
        Me.btnSoftwareName.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnSoftwareName.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.btnSoftwareName.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnSoftwareName.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnSoftwareName.ImagePaddingHorizontal = 8
        Me.btnSoftwareName.Name = "btnSoftwareName"
        Me.btnSoftwareName.Text = "سیستم یکپارچه سازمانی jallarix"
        '
        'btnSoftwareVersion
        '
        Me.btnSoftwareVersion.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.btnSoftwareVersion.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnSoftwareVersion.ImagePaddingHorizontal = 8
        Me.btnSoftwareVersion.Name = "btnSoftwareVersion"
        Me.btnSoftwareVersion.Text = "Version"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.ChunkGradientAngle = 0
        Me.ProgressBarItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.RecentlyUsed = False
        Me.ProgressBarItem1.Visible = False
        '
        'Bar2
        '
        Me.Bar2.AccessibleDescription = "DotNetBar Bar (Bar2)"
        Me.Bar2.AccessibleName = "DotNetBar Bar"
        Me.Bar2.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.Bar2.BackColor = System.Drawing.Color.White
        Me.Bar2.CanCustomize = False
        Me.Bar2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Bar2.DockLine = 2
        Me.Bar2.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.Bar2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar2.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.Office2003
        Me.Bar2.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.MdiWindowListItem1})
        Me.Bar2.Location = New System.Drawing.Point(0, 52)
        Me.Bar2.Name = "Bar2"
        Me.Bar2.Size = New System.Drawing.Size(797, 27)
        Me.Bar2.Stretch = True
        Me.Bar2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar2.TabIndex = 1
        Me.Bar2.TabStop = False
        Me.Bar2.Text = "Bar2"
        '
        'MdiWindowListItem1
        '
        Me.MdiWindowListItem1.Name = "MdiWindowListItem1"
        Me.MdiWindowListItem1.ShowWindowIcons = True
        '
        'DockSite3
        '
        Me.DockSite3.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite3.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockSite3.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer
        Me.DockSite3.Location = New System.Drawing.Point(0, 79)
        Me.DockSite3.Name = "DockSite3"
        Me.DockSite3.Size = New System.Drawing.Size(797, 0)
        Me.DockSite3.TabIndex = 3
        Me.DockSite3.TabStop = False
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 65)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(198, 363)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        '
        'Bar4
        '
        Me.Bar4.CanCustomize = False
        Me.Bar4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Bar4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Bar4.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnTest, Me.btnWebsite, Me.btnCurrentCompanyInfo, Me.btnCurrentFinancialYearInfo, Me.btnCurrentUserInfo, Me.btnToday})
        Me.Bar4.Location = New System.Drawing.Point(0, 539)
        Me.Bar4.Name = "Bar4"
        Me.Bar4.Size = New System.Drawing.Size(797, 25)
        Me.Bar4.Stretch = True
        Me.Bar4.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar4.TabIndex = 13
        Me.Bar4.TabStop = False
        Me.Bar4.Text = "Bar4"
        '
        'btnTest
        '
        Me.btnTest.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnTest.ImagePaddingHorizontal = 8
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Text = "Test"
        Me.btnTest.Visible = False
        '
        'btnWebsite
        '
        Me.btnWebsite.FontBold = True
        Me.btnWebsite.FontUnderline = True
        Me.btnWebsite.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnWebsite.ImagePaddingHorizontal = 8
        Me.btnWebsite.Name = "btnWebsite"
        Me.btnWebsite.Text = "Ixbelia Soft"
        '
        'btnCurrentCompanyInfo
        '
        Me.btnCurrentCompanyInfo.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnCurrentCompanyInfo.ImagePaddingHorizontal = 8
        Me.btnCurrentCompanyInfo.Name = "btnCurrentCompanyInfo"
        Me.btnCurrentCompanyInfo.Text = "شرکت"
        '
        'btnCurrentFinancialYearInfo
        '
        Me.btnCurrentFinancialYearInfo.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnCurrentFinancialYearInfo.ImagePaddingHorizontal = 8
        Me.btnCurrentFinancialYearInfo.Name = "btnCurrentFinancialYearInfo"
        Me.btnCurrentFinancialYearInfo.Text = "دوره مالی :"
        '
        'btnCurrentUserInfo
        '
        Me.btnCurrentUserInfo.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnCurrentUserInfo.ImagePaddingHorizontal = 8
        Me.btnCurrentUserInfo.Name = "btnCurrentUserInfo"
        Me.btnCurrentUserInfo.Text = "نام کاربر :"
        '
        'btnToday
        '
        Me.btnToday.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnToday.ImagePaddingHorizontal = 8
        Me.btnToday.Name = "btnToday"
        Me.btnToday.Text = "تاریخ امروز:"
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.DefaultFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SuperTooltip1.ShowTooltipImmediately = True
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.RightToLeftLayout = True
        Me.TreeView1.Size = New System.Drawing.Size(282, 460)
        Me.TreeView1.TabIndex = 16
        '
        'Panel_TreeView
        '
        Me.Panel_TreeView.BackColor = System.Drawing.Color.White
        Me.Panel_TreeView.Controls.Add(Me.TreeView1)
        Me.Panel_TreeView.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_TreeView.Location = New System.Drawing.Point(515, 79)
        Me.Panel_TreeView.Name = "Panel_TreeView"
        Me.Panel_TreeView.Size = New System.Drawing.Size(282, 460)
        Me.Panel_TreeView.TabIndex = 17
        Me.Panel_TreeView.Visible = False
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Controls.Add(Me.RibbonPanel1)
        Me.RibbonControl1.Controls.Add(Me.RibbonPanel2)
        Me.RibbonControl1.DataBindings.Add(New System.Windows.Forms.Binding("Office2007ColorTable", My.MySettings.Default, "Office2007Colortable", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.RibbonControl1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.RibbonTabItem1, Me.RibbonTabItem2})
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(38, 227)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Office2007ColorTable = My.MySettings.Default.Office2007Colortable
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.QuickToolbarItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.Office2007StartButton1, Me.ButtonItem1})
        Me.RibbonControl1.Size = New System.Drawing.Size(304, 105)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 12
        Me.RibbonControl1.Text = "RibbonControl1"
        Me.RibbonControl1.Visible = False
        '
        'RibbonPanel1
        '
        Me.RibbonPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel1.Controls.Add(Me.RibbonBar1)
        Me.RibbonPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel1.Location = New System.Drawing.Point(0, 55)
        Me.RibbonPanel1.Name = "RibbonPanel1"
        Me.RibbonPanel1.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel1.Size = New System.Drawing.Size(304, 48)
        Me.RibbonPanel1.TabIndex = 1
        '
        'RibbonBar1
        '
        Me.RibbonBar1.AutoOverflowEnabled = True
        Me.RibbonBar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.RibbonBar1.Location = New System.Drawing.Point(3, 0)
        Me.RibbonBar1.Name = "RibbonBar1"
        Me.RibbonBar1.Size = New System.Drawing.Size(100, 45)
        Me.RibbonBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonBar1.TabIndex = 0
        Me.RibbonBar1.Text = "RibbonBar1"
        '
        'RibbonPanel2
        '
        Me.RibbonPanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel2.Location = New System.Drawing.Point(0, 0)
        Me.RibbonPanel2.Name = "RibbonPanel2"
        Me.RibbonPanel2.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel2.Size = New System.Drawing.Size(304, 103)
        Me.RibbonPanel2.TabIndex = 2
        Me.RibbonPanel2.Visible = False
        '
        'RibbonTabItem1
        '
        Me.RibbonTabItem1.Checked = True
        Me.RibbonTabItem1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.RibbonTabItem1.ImagePaddingHorizontal = 8
        Me.RibbonTabItem1.Name = "RibbonTabItem1"
        Me.RibbonTabItem1.Panel = Me.RibbonPanel1
        Me.RibbonTabItem1.Text = "RibbonTabItem1"
        '
        'RibbonTabItem2
        '
        Me.RibbonTabItem2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.RibbonTabItem2.ImagePaddingHorizontal = 8
        Me.RibbonTabItem2.Name = "RibbonTabItem2"
        Me.RibbonTabItem2.Panel = Me.RibbonPanel2
        Me.RibbonTabItem2.Text = "RibbonTabItem2"
        '
        'Office2007StartButton1
        '
        Me.Office2007StartButton1.AutoExpandOnClick = True
        Me.Office2007StartButton1.CanCustomize = False
        Me.Office2007StartButton1.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.Office2007StartButton1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.Office2007StartButton1.ImagePaddingHorizontal = 2
        Me.Office2007StartButton1.ImagePaddingVertical = 2
        Me.Office2007StartButton1.Name = "Office2007StartButton1"
        Me.Office2007StartButton1.ShowSubItems = False
        Me.Office2007StartButton1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ItemContainer1})
        Me.Office2007StartButton1.Text = "&File"
        '
        'ItemContainer1
        '
        Me.ItemContainer1.BackgroundStyle.Class = "RibbonFileMenuContainer"
        Me.ItemContainer1.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer1.MinimumSize = New System.Drawing.Size(0, 0)
        Me.ItemContainer1.Name = "ItemContainer1"
        Me.ItemContainer1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ItemContainer2, Me.ItemContainer4})
        '
        'ItemContainer2
        '
        Me.ItemContainer2.BackgroundStyle.Class = "RibbonFileMenuTwoColumnContainer"
        Me.ItemContainer2.ItemSpacing = 0
        Me.ItemContainer2.MinimumSize = New System.Drawing.Size(0, 0)
        Me.ItemContainer2.Name = "ItemContainer2"
        Me.ItemContainer2.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ItemContainer3, Me.GalleryContainer1})
        '
        'ItemContainer3
        '
        Me.ItemContainer3.BackgroundStyle.Class = "RibbonFileMenuColumnOneContainer"
        Me.ItemContainer3.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer3.MinimumSize = New System.Drawing.Size(120, 0)
        Me.ItemContainer3.Name = "ItemContainer3"
        Me.ItemContainer3.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem2, Me.ButtonItem3, Me.ButtonItem4, Me.ButtonItem5, Me.ButtonItem6, Me.ButtonItem7})
        '
        'ButtonItem2
        '
        Me.ButtonItem2.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem2.ImagePaddingHorizontal = 8
        Me.ButtonItem2.Name = "ButtonItem2"
        Me.ButtonItem2.SubItemsExpandWidth = 24
        Me.ButtonItem2.Text = "&New"
        '
        'ButtonItem3
        '
        Me.ButtonItem3.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem3.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem3.ImagePaddingHorizontal = 8
        Me.ButtonItem3.Name = "ButtonItem3"
        Me.ButtonItem3.SubItemsExpandWidth = 24
        Me.ButtonItem3.Text = "&Open..."
        '
        'ButtonItem4
        '
        Me.ButtonItem4.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem4.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem4.ImagePaddingHorizontal = 8
        Me.ButtonItem4.Name = "ButtonItem4"
        Me.ButtonItem4.SubItemsExpandWidth = 24
        Me.ButtonItem4.Text = "&Save..."
        '
        'ButtonItem5
        '
        Me.ButtonItem5.BeginGroup = True
        Me.ButtonItem5.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem5.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem5.ImagePaddingHorizontal = 8
        Me.ButtonItem5.Name = "ButtonItem5"
        Me.ButtonItem5.SubItemsExpandWidth = 24
        Me.ButtonItem5.Text = "S&hare..."
        '
        'ButtonItem6
        '
        Me.ButtonItem6.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem6.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem6.ImagePaddingHorizontal = 8
        Me.ButtonItem6.Name = "ButtonItem6"
        Me.ButtonItem6.SubItemsExpandWidth = 24
        Me.ButtonItem6.Text = "&Print..."
        '
        'ButtonItem7
        '
        Me.ButtonItem7.BeginGroup = True
        Me.ButtonItem7.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem7.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem7.ImagePaddingHorizontal = 8
        Me.ButtonItem7.Name = "ButtonItem7"
        Me.ButtonItem7.SubItemsExpandWidth = 24
        Me.ButtonItem7.Text = "&Close"
        '
        'GalleryContainer1
        '
        Me.GalleryContainer1.BackgroundStyle.Class = "RibbonFileMenuColumnTwoContainer"
        Me.GalleryContainer1.EnableGalleryPopup = False
        Me.GalleryContainer1.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.GalleryContainer1.MinimumSize = New System.Drawing.Size(180, 240)
        Me.GalleryContainer1.MultiLine = False
        Me.GalleryContainer1.Name = "GalleryContainer1"
        Me.GalleryContainer1.PopupUsesStandardScrollbars = False
        Me.GalleryContainer1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.labelItem8, Me.ButtonItem8, Me.ButtonItem9, Me.ButtonItem10, Me.ButtonItem11})
        '
        'labelItem8
        '
        Me.labelItem8.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.labelItem8.BorderType = DevComponents.DotNetBar.eBorderType.Etched
        Me.labelItem8.CanCustomize = False
        Me.labelItem8.Name = "labelItem8"
        Me.labelItem8.PaddingBottom = 2
        Me.labelItem8.PaddingTop = 2
        Me.labelItem8.Stretch = True
        Me.labelItem8.Text = "Recent Documents"
        '
        'ButtonItem8
        '
        Me.ButtonItem8.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem8.ImagePaddingHorizontal = 8
        Me.ButtonItem8.Name = "ButtonItem8"
        Me.ButtonItem8.Text = "&1. Short News 5-7.rtf"
        '
        'ButtonItem9
        '
        Me.ButtonItem9.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem9.ImagePaddingHorizontal = 8
        Me.ButtonItem9.Name = "ButtonItem9"
        Me.ButtonItem9.Text = "&2. Prospect Email.rtf"
        '
        'ButtonItem10
        '
        Me.ButtonItem10.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem10.ImagePaddingHorizontal = 8
        Me.ButtonItem10.Name = "ButtonItem10"
        Me.ButtonItem10.Text = "&3. Customer Email.rtf"
        '
        'ButtonItem11
        '
        Me.ButtonItem11.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem11.ImagePaddingHorizontal = 8
        Me.ButtonItem11.Name = "ButtonItem11"
        Me.ButtonItem11.Text = "&4. example.rtf"
        '
        'ItemContainer4
        '
        Me.ItemContainer4.BackgroundStyle.Class = "RibbonFileMenuBottomContainer"
        Me.ItemContainer4.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Right
        Me.ItemContainer4.MinimumSize = New System.Drawing.Size(0, 0)
        Me.ItemContainer4.Name = "ItemContainer4"
        Me.ItemContainer4.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem12, Me.ButtonItem13})
        '
        'ButtonItem12
        '
        Me.ButtonItem12.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem12.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonItem12.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem12.ImagePaddingHorizontal = 8
        Me.ButtonItem12.Name = "ButtonItem12"
        Me.ButtonItem12.SubItemsExpandWidth = 24
        Me.ButtonItem12.Text = "Opt&ions"
        '
        'ButtonItem13
        '
        Me.ButtonItem13.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem13.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonItem13.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem13.ImagePaddingHorizontal = 8
        Me.ButtonItem13.Name = "ButtonItem13"
        Me.ButtonItem13.SubItemsExpandWidth = 24
        Me.ButtonItem13.Text = "E&xit"
        '
        'ButtonItem1
        '
        Me.ButtonItem1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.ButtonItem1.ImagePaddingHorizontal = 8
        Me.ButtonItem1.Name = "ButtonItem1"
        Me.ButtonItem1.Text = "ButtonItem1"
        '
        'GN_FrmMainERP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(797, 564)
        Me.Controls.Add(Me.Panel_TreeView)
        Me.Controls.Add(Me.Bar4)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.DockSite2)
        Me.Controls.Add(Me.DockSite1)
        Me.Controls.Add(Me.DockSite3)
        Me.Controls.Add(Me.DockSite4)
        Me.Controls.Add(Me.DockSite5)
        Me.Controls.Add(Me.DockSite6)
        Me.Controls.Add(Me.DockSite7)
        Me.Controls.Add(Me.DockSite8)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "GN_FrmMainERP"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "سیستم یکپارچه سازمانی jallarix"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.DockSite7.ResumeLayout(False)
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bar4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_TreeView.ResumeLayout(False)
        Me.RibbonControl1.ResumeLayout(False)
        Me.RibbonPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
