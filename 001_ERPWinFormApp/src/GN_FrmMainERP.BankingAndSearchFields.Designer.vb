Partial Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnReload As DevComponents.DotNetBar.ButtonX
    Friend WithEvents mnuBaseInfo_Banking As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuOperation_Banking As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport_Banking As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmNewCustomer_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents SideBar_Banking As DevComponents.DotNetBar.SideBar
    Friend WithEvents SideBarPanelItem_BN_Operation As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem_BN_BaseInfo As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem_BN_Customer As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem_BN_Account As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem3 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem4 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem5 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents TabItem_Banking As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem_TreeView As DevComponents.DotNetBar.TabItem
    Friend WithEvents btnBN_FrmNewCustomer_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmNewAccountTransaction_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmNewAccountTransaction_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmReportAccountTransaction As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmReportAccountTransaction As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTR_FrmSelectBankAccountPOS As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRun As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtSearch As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents mnuBN_FrmSelectFix_AccountType1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmSelectFix_AccountType1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGN_Fix_SpecialAccounts_ForBN As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmReportAccountTransactionRozname As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmReportAccountTransactionRozname As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_BN As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmSelectChequeRecH_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmSelectChequeRecH_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmSelectCustomer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmSelectCustomer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmReportAccount_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmReportAccount_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_FrmReportAccount_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_FrmReportAccount_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAC_FrmReportDaftarHesab As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents SideBarPanelItem1 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents btnAC_FrmReportDaftarHesab As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuBN_MojodiSandoghCurrentUser As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBN_MojodiSandoghCurrentUser As DevComponents.DotNetBar.ButtonItem

End Class
