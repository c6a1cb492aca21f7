<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declares every control and component the main window uses: a DotNetBar manager with its dock
    ''' sites, a ribbon, menu bars and side bars, a tab control holding a tree view and a Janus
    ''' search grid, timers, and web browser panels. Nearly all of them are Friend WithEvents
    ''' fields, so code anywhere in the assembly can reach them, and any Handles clause on a field
    ''' is attached or detached whenever that field is assigned. Every field is Nothing until it is
    ''' assigned, so any handler or call that touches a control needs it set first. Below the
    ''' controls are a private restart flag, three string constants and a plain browser reference
    ''' that has no event wiring.
    ''' </summary>
    Friend WithEvents DotNetBarManager1 As DevComponents.DotNetBar.DotNetBarManager
    ''' <summary>
    ''' DockSite fields are the edge containers that docked bars sit in. Their numbers come from
    ''' their names, not from any order on screen, so tell them apart by their Dock setting and the
    ''' bars they hold.
    ''' </summary>
    Friend WithEvents DockSite4 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite1 As DevComponents.DotNetBar.DockSite
    ''' <summary>
    ''' The ribbon's tab items and ribbon panels work in pairs: selecting a RibbonTabItem brings up
    ''' the RibbonPanel linked to it. Removing one half of a pair leaves a tab with nothing to show,
    ''' or a panel no tab can reach.
    ''' </summary>
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents RibbonPanel1 As DevComponents.DotNetBar.RibbonPanel
    ''' <summary>
    ''' A RibbonBar groups items inside a ribbon panel. Each item inside it is a separate object
    ''' with its own events.
    ''' </summary>
    Friend WithEvents RibbonBar1 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents RibbonPanel2 As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents RibbonTabItem1 As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents RibbonTabItem2 As DevComponents.DotNetBar.RibbonTabItem
    ''' <summary>
    ''' The Office2007StartButton is the application button on the ribbon. Its popup content is
    ''' built from item containers such as the ItemContainer fields that follow.
    ''' </summary>
    Friend WithEvents Office2007StartButton1 As DevComponents.DotNetBar.Office2007StartButton
    ''' <summary>
    ''' An ItemContainer lays out the items it holds as one group. Moving an item into another
    ''' container changes where it appears, but the item keeps its events.
    ''' </summary>
    Friend WithEvents ItemContainer1 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer2 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer3 As DevComponents.DotNetBar.ItemContainer
    ''' <summary>
    ''' ButtonItem fields with only numeric names still raise Click like any other item. Search the
    ''' Handles clauses for each name before removing or renaming one, because a handler bound to a
    ''' field that no longer exists will not compile.
    ''' </summary>
    Friend WithEvents ButtonItem2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem5 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem6 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem7 As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' A GalleryContainer shows its items as a gallery. The label item on the next line is one of
    ''' the items that can be placed in it.
    ''' </summary>
    Friend WithEvents GalleryContainer1 As DevComponents.DotNetBar.GalleryContainer
    Friend WithEvents labelItem8 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ButtonItem8 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem9 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem10 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem11 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ItemContainer4 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ButtonItem12 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem13 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents DockSite2 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite3 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite5 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite6 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite7 As DevComponents.DotNetBar.DockSite
    ''' <summary>
    ''' A DotNetBar Bar hosts menus and toolbar items and docks into one of the dock sites. The mnu
    ''' fields below are item objects, and any of them can sit on a bar or inside another item's
    ''' sub-items.
    ''' </summary>
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents mnuBaseInfo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents DockSite8 As DevComponents.DotNetBar.DockSite
    Friend WithEvents Bar3 As DevComponents.DotNetBar.Bar
    Friend WithEvents Bar2 As DevComponents.DotNetBar.Bar
    Friend WithEvents Bar4 As DevComponents.DotNetBar.Bar
    ''' <summary>
    ''' MdiWindowListItem fills itself at run time with entries for the open MDI child windows. The
    ''' form therefore needs to act as an MDI container for this item to list anything.
    ''' </summary>
    Friend WithEvents MdiWindowListItem1 As DevComponents.DotNetBar.MdiWindowListItem
    ''' <summary>
    ''' The mnuBaseInfo, mnuOperation and mnuReport families share a suffix scheme. A parent item
    ''' and its children are separate objects: a handler on the parent does not fire when a child is
    ''' clicked unless it also lists that child.
    ''' </summary>
    Friend WithEvents mnuBaseInfo_SC As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' mnuExit is an ordinary ButtonItem. Nothing about its type closes the form; whatever it does
    ''' comes only from the handler bound to its Click.
    ''' </summary>
    Friend WithEvents mnuExit As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' The tol items are named after the standard MDI layouts and window actions. The type alone
    ''' gives them no layout behaviour, so their effect depends entirely on their handlers.
    ''' </summary>
    Friend WithEvents tolWindows As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolArrangeIcons As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolTileVertical As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolTileHorizontal As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolCascade As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolCloseAll As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolAppGraphicalSetting As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' tolCalculator, tolOnScreenKeyboard and tolMagnifier are plain ButtonItems. Any program they
    ''' start is decided by their handlers, not by anything declared here.
    ''' </summary>
    Friend WithEvents tolCalculator As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolOnScreenKeyboard As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMagnifier As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_GN As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPerson As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' btnTest is declared WithEvents like the production items. It stays reachable from anywhere
    ''' in the assembly for as long as the field exists.
    ''' </summary>
    Friend WithEvents btnTest As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' The btnCurrent and btnToday items are ButtonItems. Text on them is shown only after code
    ''' assigns it, and it does not refresh on its own when the underlying value changes.
    ''' </summary>
    Friend WithEvents btnCurrentCompanyInfo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCurrentFinancialYearInfo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCurrentUserInfo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnToday As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSoftwareVersion As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSoftwareName As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_FRM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_Accounting As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAccountGroup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAccountTree As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAccountTree2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuExpenseCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuExpenseCenter2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuProject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuProject2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAccountFloatGroup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAccountFloat As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_Treasury As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBankAccount As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuChequeBook As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectCoffer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation_FRM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation_AC As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuDocH_New As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuDocH_Edit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport_FRM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport_AC As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' The report items in this run (Daftar, Taraz and Gardesh) keep their names as they stand.
    ''' Handles clauses must quote each name exactly, so renaming an item means updating every
    ''' clause that uses it.
    ''' </summary>
    Friend WithEvents mnuDaftarha As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuDaftarRozname As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTarazha As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTarazAccountGroup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTarazHesabha As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTarazAccountFloat As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTarazProject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTarazExpenseCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTaraz8Sotoni As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshReports As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshProjectsForOneAccount As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshExpenseCenterInOneAccount As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshAccountFloatInOneAccount As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshAccountsForOneProject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshExpenseCentersForOneProject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshAccountFloatsForOneProject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshAccountsForOneExpenseCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshProjectsForOneExpenseCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshAccountFloatsForOneExpenseCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshAccountsForOneAccountFloat As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshProjectsForOneAccountFloat As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGardeshExpenseCentersForOneAccountFloat As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' The LabelItem fields carry no Click handling comparable to a button. They separate and
    ''' caption groups of report items inside a menu.
    ''' </summary>
    Friend WithEvents lblAccountMnu As DevComponents.DotNetBar.LabelItem
    Friend WithEvents lblProjectMnu As DevComponents.DotNetBar.LabelItem
    Friend WithEvents lblExpenseCenterMnu As DevComponents.DotNetBar.LabelItem
    Friend WithEvents lblAccountFloatMnu As DevComponents.DotNetBar.LabelItem
    Friend WithEvents mnuBaseInfo_Setting As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_Fix_Report As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation_TR As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuChequePay As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' The New and Select item pairs for each document type are distinct objects. Sharing one
    ''' handler between them needs both names in the Handles clause, or an AddHandler call for each
    ''' item.
    ''' </summary>
    Friend WithEvents mnuChequePayH_New As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuChequePayHSelect As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuChecqueRec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPossibilities As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectLockedRecords As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequePayD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWF_FrmCartable As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolCartable As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAC_FrmAutoDoc As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectChequeRecH As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' The numbered cheque items (_1 to _9 here, _2 to _4 for payments) are independent fields.
    ''' Nothing in their type ties a number to a particular meaning, so the number only identifies
    ''' the item.
    ''' </summary>
    Friend WithEvents mnuTR_FrmNewChequeRecD_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecD_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecD_3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecD_4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecD_5 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecD_6 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecD_7 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequePayD_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequePayD_3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequePayD_4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecD_8 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewChequeRecD_9 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_WF As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWF_FrmSelectWorkflow As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSC_FrmSelectRoles As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSC_FrmSelectUserInfo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSaftehPay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewSafteH_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectSafteH_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewSafteD_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSaftehRec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewSafteH_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectSafteH_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewSafteD_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectGuarantyType As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectGuarantyTypeObverse As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' tolShowDockBar is the item whose handler can bring a docked bar back into view. The bar
    ''' itself is only as visible as its own Visible and docked state make it.
    ''' </summary>
    Friend WithEvents tolShowDockBar As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' TabControlPanel2 is a tab page container. Like the other TabControlPanel fields it appears
    ''' only while the TabItem linked to it is selected.
    ''' </summary>
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    ''' <summary>
    ''' The tolMenues family are separate ButtonItems, one per suffix. Adding a module means
    ''' declaring a new field and wiring its own handler.
    ''' </summary>
    Friend WithEvents tolMenues As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCashPay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewCash_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectCash_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCashRec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewCash_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectCash_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAC_FrmSelectAcceptDocLevel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuRecPay_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewRecPayH_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectRecPayH_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuRecPay_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewRecPayH_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectRecPayH_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBankAndCoffer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewBankTransaction_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankTransaction_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewBankTransaction_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankTransaction_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewCofferToCoffer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectCofferToCoffer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewBankToBank As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankToBank As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuDraft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewDraft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectDraft As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' ButtonItem74 to ButtonItem79 are declared out of numeric order. The order of these
    ''' declarations has no effect on the order in which the items appear on screen.
    ''' </summary>
    Friend WithEvents ButtonItem75 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem76 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem77 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem74 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem78 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem79 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBankTransaction_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewBankTransaction_2_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankTransaction_2_Rec As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmNewBankTransaction_2_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankTransaction_2_Pay As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBankContrast As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankBill As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankBillContrast As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankTransactionType_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankTransactionType_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankBillContrast_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankBillContrast_3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport_TR As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmReportMojodiBank As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmReportMojodiCoffer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmReportBillPerson As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_AC As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_TR As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' A SuperTooltip supplies rich tooltips to the items registered with it. An item gets no
    ''' tooltip from this component unless tooltip information has been set up for that item.
    ''' </summary>
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents tolMenues_SC As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_GN As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectChequePrintPattern As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_Commerce As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_CM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCM_FrmSelectMeasureGroup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCM_FrmSelectMeasureUnit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCM_FrmSelectCodingSystems As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCM_FrmSelectGoodCategory As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCM_FrmSelectGood As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_WH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation_Commerce As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport_Commerce As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation_WH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport_WH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_WH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_CM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCM_FrmSelectMeasureConvert As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCM_FrmGoodCategoryTree As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' TreeView1 sits inside Panel_TreeView on the next line. The panel's size and docking limit
    ''' what the tree can show, and disposing the panel disposes the tree with it.
    ''' </summary>
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Panel_TreeView As System.Windows.Forms.Panel
    ''' <summary>
    ''' ProgressBarItem1 only shows progress when its Value is changed between its Minimum and
    ''' Maximum. Setting it from a thread other than the UI thread needs Invoke.
    ''' </summary>
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.ProgressBarItem
    Friend WithEvents tolMenues_WF As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmSelectWarehouseType As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmSelectWarehouse As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmSelectStockClerk As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmNewInputDocH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmSelectInputDocH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmNewOutputDocH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmSelectOutputDocH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_HumanResource As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_HO As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuHO_FrmSelectOrganizationChart As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPerson_PersonType_Personal As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_HO As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_PR As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_PR As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPerson_PersonType_Vendor As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation_PR As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport_PR As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuHO_FrmOrganizationChartTree As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuHO_FrmSelectPost As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmNewRequestFromWarehouseH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmSelectRequestFromWarehouseH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmNewRequestForPurchaseH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectRequestForPurchaseH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmNewRequestForPurchaseD_Accept As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmNewPurchaseOrderH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectPurchaseOrderH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPerson_PersonType_Supplier As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectInvoiceIncreaseType As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectInvoiceDecreaseType As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmNewBeforeInvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectBeforeInvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectOrderToBuyH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmNewOrderToBuyH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmNewInvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectInvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmNewInvoiceReturnH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectInvoiceReturnH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBaseInfo_SL As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPerson_PersonType_Customer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPersonCategoryType_Customer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPersonCategoryType_Vendor As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPersonCategoryType_Supplier As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPersonCategoryType_Personal As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPersonCategoryType_Marketer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_FrmSelectPerson_PersonType_Marketer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmSelectSaleCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmSelectDeliveryPlace As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmSelectInvoiceIncreaseType As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmSelectInvoiceDecreaseType As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation_SL As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmSelectPriceListH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmNewPriceListH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmNewBeforeInvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmSelectBeforeInvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmNewInvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Timer_InfoFendebex As System.Windows.Forms.Timer
    Friend WithEvents SideBarPanelItem2 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents btnTR_FrmNewCofferToCoffer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnTR_FrmNewChequeRecD_4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnTR_FrmNewChequeRecD_7 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnTR_FrmNewChequePayD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnTR_FrmNewChequeRecD_6 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnTR_FrmNewChequeRecD_8 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmSelectCustomersRelations As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmSelectCustomersRelations As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmSelectLoanRequestH As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' btnBN_FrmSelectLoanRequestH is the last WithEvents control field. Any control declared after
    ''' it has to follow the same Friend WithEvents pattern for Handles clauses to bind to it.
    ''' </summary>
    Friend WithEvents btnBN_FrmSelectLoanRequestH As DevComponents.DotNetBar.ButtonItem

    ''' <summary>
    ''' This is a per-instance Boolean that starts as False when the form is constructed. It is
    ''' private, so only this class can change it, and every open main window has its own copy.
    ''' </summary>
    Private IsApplicationRestarting_ As Boolean


    ''' <summary>
    ''' RootNode is a constant string whose value equals its own name. Any code that compares node
    ''' names or keys against it matches only that exact, case-sensitive text unless the comparison
    ''' ignores case.
    ''' </summary>
    Private Const RootNode As String = "RootNode"
    ''' <summary>
    ''' RT and MN are declared together in one Const statement. Each holds a string equal to its own
    ''' name and is fixed at build time, so changing a value changes every use at once.
    ''' </summary>
    Private Const RT As String = "RT", MN As String = "MN"
    ''' <summary>
    ''' webBrowser1 is private and not WithEvents, so no Handles clause can bind to its events;
    ''' handlers have to be attached with AddHandler. It is a different object from WebBrowser_Ads
    ''' and stays Nothing until assigned.
    ''' </summary>
    Private webBrowser1 As System.Windows.Forms.WebBrowser
End Class
