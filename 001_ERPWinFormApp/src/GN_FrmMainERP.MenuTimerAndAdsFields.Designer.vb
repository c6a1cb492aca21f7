Partial Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuSL_FrmSelectInvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmNewInvoiceReturnH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmSelectInvoiceReturnH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectAccDocPatternType_InvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmSelectAccDocPatternType_InvoiceH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnSL_FrmSelectAccDocPatternType_InvoiceReturnH As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolMenues_SL As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReport_SL As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmReportStock As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmReportKardexKala As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmReportInputDocD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmReportOutputDocD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuWH_FrmReportRequestFromWarehouseD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmReportRequestForPurchaseD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmReportPurchaseOrderD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmReportBeforeInvoiceD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmReportOrderToBuyD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmReportInvoiceD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuPR_FrmReportInvoiceReturnD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmReportPriceListD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmReportBeforeInvoiceD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmReportInvoiceD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSL_FrmReportInvoiceReturnD As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuRestartApplication As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuChangePassword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAC_FrmCloseFinancialYear As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnWebsite As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnHelpOnline As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuIxbeliaNews As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnIxbeliaNews As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Timer_SiteView As System.Windows.Forms.Timer
    Friend WithEvents Timer_StartInternetCommunication As System.Windows.Forms.Timer
    Friend WithEvents btnFroum As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Timer_NewVersion As System.Windows.Forms.Timer
    Friend WithEvents Timer_InfoRahkar As System.Windows.Forms.Timer
    Friend WithEvents Panel_Ads As DevComponents.DotNetBar.PanelEx
    Friend WithEvents lblAdds As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnHideAdds As DevComponents.DotNetBar.ButtonX
    Friend WithEvents WebBrowser_Ads As System.Windows.Forms.WebBrowser
End Class
