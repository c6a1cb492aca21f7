Imports DevComponents.DotNetBar
Partial Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'mnuWH_FrmNewRequestFromWarehouseH
        '
        Me.mnuWH_FrmNewRequestFromWarehouseH.Name = "mnuWH_FrmNewRequestFromWarehouseH"
        Me.mnuWH_FrmNewRequestFromWarehouseH.Text = "افزودن درخواست کالا از انبار"
        '
        'mnuWH_FrmSelectRequestFromWarehouseH
        '
        Me.mnuWH_FrmSelectRequestFromWarehouseH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuWH_FrmSelectRequestFromWarehouseH.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmSelectRequestFromWarehouseH.Name = "mnuWH_FrmSelectRequestFromWarehouseH"
        Me.mnuWH_FrmSelectRequestFromWarehouseH.Text = "ویرایش درخواست کالا از انبار"
        '
        'mnuOperation_PR
        '
        Me.mnuOperation_PR.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuOperation_PR.ImagePaddingHorizontal = 8
        Me.mnuOperation_PR.Name = "mnuOperation_PR"
        Me.mnuOperation_PR.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuPR_FrmNewRequestForPurchaseH, Me.mnuPR_FrmSelectRequestForPurchaseH, Me.mnuPR_FrmNewRequestForPurchaseD_Accept, Me.mnuPR_FrmNewPurchaseOrderH, Me.mnuPR_FrmSelectPurchaseOrderH, Me.mnuPR_FrmNewBeforeInvoiceH, Me.mnuPR_FrmSelectBeforeInvoiceH, Me.mnuPR_FrmNewOrderToBuyH, Me.mnuPR_FrmSelectOrderToBuyH, Me.mnuPR_FrmNewInvoiceH, Me.mnuPR_FrmSelectInvoiceH, Me.mnuPR_FrmNewInvoiceReturnH, Me.mnuPR_FrmSelectInvoiceReturnH})
        Me.mnuOperation_PR.Text = "تدارکات و خرید"
        '
        'mnuPR_FrmNewRequestForPurchaseH
        '
        Me.mnuPR_FrmNewRequestForPurchaseH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmNewRequestForPurchaseH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewRequestForPurchaseH.Name = "mnuPR_FrmNewRequestForPurchaseH"
        Me.mnuPR_FrmNewRequestForPurchaseH.Text = "افزودن درخواست خرید"
        '
        'mnuPR_FrmSelectRequestForPurchaseH
        '
        Me.mnuPR_FrmSelectRequestForPurchaseH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmSelectRequestForPurchaseH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectRequestForPurchaseH.Name = "mnuPR_FrmSelectRequestForPurchaseH"
        Me.mnuPR_FrmSelectRequestForPurchaseH.Text = "ویرایش درخواست خرید"
        '
        'mnuPR_FrmNewRequestForPurchaseD_Accept
        '
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept.Name = "mnuPR_FrmNewRequestForPurchaseD_Accept"
        Me.mnuPR_FrmNewRequestForPurchaseD_Accept.Text = "تایید درخواستهای خرید"
        '
        'mnuPR_FrmNewPurchaseOrderH
        '
        Me.mnuPR_FrmNewPurchaseOrderH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmNewPurchaseOrderH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewPurchaseOrderH.Name = "mnuPR_FrmNewPurchaseOrderH"
        Me.mnuPR_FrmNewPurchaseOrderH.Text = "افزودن سفارش خرید"
        '
        'mnuPR_FrmSelectPurchaseOrderH
        '
        Me.mnuPR_FrmSelectPurchaseOrderH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmSelectPurchaseOrderH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectPurchaseOrderH.Name = "mnuPR_FrmSelectPurchaseOrderH"
        Me.mnuPR_FrmSelectPurchaseOrderH.Text = "ویرایش سفارش خرید"
        '
        'mnuPR_FrmNewBeforeInvoiceH
        '
        Me.mnuPR_FrmNewBeforeInvoiceH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmNewBeforeInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewBeforeInvoiceH.Name = "mnuPR_FrmNewBeforeInvoiceH"
        Me.mnuPR_FrmNewBeforeInvoiceH.Text = "افزودن پیش فاکتور خرید"
        '
        'mnuPR_FrmSelectBeforeInvoiceH
        '
        Me.mnuPR_FrmSelectBeforeInvoiceH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmSelectBeforeInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectBeforeInvoiceH.Name = "mnuPR_FrmSelectBeforeInvoiceH"
        Me.mnuPR_FrmSelectBeforeInvoiceH.Text = "ویرایش پیش فاکتور خرید"
        '
        'mnuPR_FrmNewOrderToBuyH
        '
        Me.mnuPR_FrmNewOrderToBuyH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmNewOrderToBuyH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewOrderToBuyH.Name = "mnuPR_FrmNewOrderToBuyH"
        Me.mnuPR_FrmNewOrderToBuyH.Text = "افزودن دستور خرید"
        '
        'mnuPR_FrmSelectOrderToBuyH
        '
        Me.mnuPR_FrmSelectOrderToBuyH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmSelectOrderToBuyH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectOrderToBuyH.Name = "mnuPR_FrmSelectOrderToBuyH"
        Me.mnuPR_FrmSelectOrderToBuyH.Text = "ویرایش دستور خرید"
        '
        'mnuPR_FrmNewInvoiceH
        '
        Me.mnuPR_FrmNewInvoiceH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmNewInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewInvoiceH.Name = "mnuPR_FrmNewInvoiceH"
        Me.mnuPR_FrmNewInvoiceH.Text = "افزودن فاکتور خرید"
        '
        'mnuPR_FrmSelectInvoiceH
        '
        Me.mnuPR_FrmSelectInvoiceH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmSelectInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectInvoiceH.Name = "mnuPR_FrmSelectInvoiceH"
        Me.mnuPR_FrmSelectInvoiceH.Text = "ویرایش فاکتور خرید"
        '
        'mnuPR_FrmNewInvoiceReturnH
        '
        Me.mnuPR_FrmNewInvoiceReturnH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmNewInvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmNewInvoiceReturnH.Name = "mnuPR_FrmNewInvoiceReturnH"
        Me.mnuPR_FrmNewInvoiceReturnH.Text = "افزودن فاکتور برگشت از خرید"
        '
        'mnuPR_FrmSelectInvoiceReturnH
        '
        Me.mnuPR_FrmSelectInvoiceReturnH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmSelectInvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmSelectInvoiceReturnH.Name = "mnuPR_FrmSelectInvoiceReturnH"
        Me.mnuPR_FrmSelectInvoiceReturnH.Text = "ویرایش فاکتور برگشت از خرید"
        '
        'mnuOperation_SL
        '
        Me.mnuOperation_SL.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuOperation_SL.ImagePaddingHorizontal = 8
        Me.mnuOperation_SL.Name = "mnuOperation_SL"
        Me.mnuOperation_SL.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuSL_FrmNewPriceListH, Me.mnuSL_FrmSelectPriceListH, Me.mnuSL_FrmNewBeforeInvoiceH, Me.mnuSL_FrmSelectBeforeInvoiceH, Me.mnuSL_FrmNewInvoiceH, Me.mnuSL_FrmSelectInvoiceH, Me.mnuSL_FrmNewInvoiceReturnH, Me.mnuSL_FrmSelectInvoiceReturnH})
        Me.mnuOperation_SL.Text = "فروش"
        '
        'mnuSL_FrmNewPriceListH
        '
        Me.mnuSL_FrmNewPriceListH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmNewPriceListH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmNewPriceListH.Name = "mnuSL_FrmNewPriceListH"
        Me.mnuSL_FrmNewPriceListH.Text = "افزودن اعلامیه قیمت فروش"
        '
        'mnuSL_FrmSelectPriceListH
        '
        Me.mnuSL_FrmSelectPriceListH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmSelectPriceListH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectPriceListH.Name = "mnuSL_FrmSelectPriceListH"
        Me.mnuSL_FrmSelectPriceListH.Text = "ویرایش اعلامیه قیمت فروش"
        '
        'mnuSL_FrmNewBeforeInvoiceH
        '
        Me.mnuSL_FrmNewBeforeInvoiceH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmNewBeforeInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmNewBeforeInvoiceH.Name = "mnuSL_FrmNewBeforeInvoiceH"
        Me.mnuSL_FrmNewBeforeInvoiceH.Text = "افزودن پیش فاکتور فروش"
        '
        'mnuSL_FrmSelectBeforeInvoiceH
        '
        Me.mnuSL_FrmSelectBeforeInvoiceH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmSelectBeforeInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectBeforeInvoiceH.Name = "mnuSL_FrmSelectBeforeInvoiceH"
        Me.mnuSL_FrmSelectBeforeInvoiceH.Text = "ویرایش پیش فاکتور فروش"
        '
        'mnuSL_FrmNewInvoiceH
        '
        Me.mnuSL_FrmNewInvoiceH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmNewInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmNewInvoiceH.Name = "mnuSL_FrmNewInvoiceH"
        Me.mnuSL_FrmNewInvoiceH.Text = "افزودن فاکتور فروش"
        '
        'mnuSL_FrmSelectInvoiceH
        '
        Me.mnuSL_FrmSelectInvoiceH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmSelectInvoiceH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectInvoiceH.Name = "mnuSL_FrmSelectInvoiceH"
        Me.mnuSL_FrmSelectInvoiceH.Text = "ویرایش فاکتور فروش"
        '
        'mnuSL_FrmNewInvoiceReturnH
        '
        Me.mnuSL_FrmNewInvoiceReturnH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmNewInvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmNewInvoiceReturnH.Name = "mnuSL_FrmNewInvoiceReturnH"
        Me.mnuSL_FrmNewInvoiceReturnH.Text = "افزودن فاکتور برگشت از فروش"
        '
        'mnuSL_FrmSelectInvoiceReturnH
        '
        Me.mnuSL_FrmSelectInvoiceReturnH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmSelectInvoiceReturnH.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmSelectInvoiceReturnH.Name = "mnuSL_FrmSelectInvoiceReturnH"
        Me.mnuSL_FrmSelectInvoiceReturnH.Text = "ویرایش فاکتور برگشت از فروش"
        '
        'mnuOperation_Banking
        '
        Me.mnuOperation_Banking.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuOperation_Banking.ImagePaddingHorizontal = 8
        Me.mnuOperation_Banking.Name = "mnuOperation_Banking"
        Me.mnuOperation_Banking.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBN_FrmNewCustomer_1, Me.mnuBN_FrmNewAccountTransaction_1, Me.mnuBN_FrmSelectChequeRecH_1, Me.mnuBN_FrmSelectCustomersRelations, Me.mnuBN_FrmSelectLoanRequestH})
        Me.mnuOperation_Banking.Text = "بانکداری"
        '
        'mnuBN_FrmNewCustomer_1
        '
        Me.mnuBN_FrmNewCustomer_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmNewCustomer_1.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmNewCustomer_1.Name = "mnuBN_FrmNewCustomer_1"
        Me.mnuBN_FrmNewCustomer_1.Text = "افتتاح حساب"
        '
        'mnuBN_FrmNewAccountTransaction_1
        '
        Me.mnuBN_FrmNewAccountTransaction_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmNewAccountTransaction_1.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmNewAccountTransaction_1.Name = "mnuBN_FrmNewAccountTransaction_1"
        Me.mnuBN_FrmNewAccountTransaction_1.Text = "عملیات صندوقدار"
        '
        'mnuBN_FrmSelectChequeRecH_1
        '
        Me.mnuBN_FrmSelectChequeRecH_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmSelectChequeRecH_1.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmSelectChequeRecH_1.Name = "mnuBN_FrmSelectChequeRecH_1"
        Me.mnuBN_FrmSelectChequeRecH_1.Text = "چکهای دریافتی حسابهای پس انداز"
        '
        'mnuBN_FrmSelectCustomersRelations
        '
        Me.mnuBN_FrmSelectCustomersRelations.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmSelectCustomersRelations.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmSelectCustomersRelations.Name = "mnuBN_FrmSelectCustomersRelations"
        Me.mnuBN_FrmSelectCustomersRelations.Text = "نسبت بین مشتریان"
        '
        'mnuBN_FrmSelectLoanRequestH
        '
        Me.mnuBN_FrmSelectLoanRequestH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmSelectLoanRequestH.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmSelectLoanRequestH.Name = "mnuBN_FrmSelectLoanRequestH"
        Me.mnuBN_FrmSelectLoanRequestH.Text = "تایید درخواستهای وام"
        '
        'mnuReport
        '
        Me.mnuReport.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport.ImagePaddingHorizontal = 8
        Me.mnuReport.Name = "mnuReport"
        Me.mnuReport.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuReport_FRM, Me.mnuReport_Commerce, Me.mnuReport_Banking})
        Me.mnuReport.Text = "گزارش"
        '
        'mnuReport_FRM
        '
        Me.mnuReport_FRM.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport_FRM.ImagePaddingHorizontal = 8
        Me.mnuReport_FRM.Name = "mnuReport_FRM"
        Me.mnuReport_FRM.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuReport_AC, Me.mnuReport_TR})
        Me.mnuReport_FRM.Text = "مالی"
        '
        'mnuReport_AC
        '
        Me.mnuReport_AC.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport_AC.ImagePaddingHorizontal = 8
        Me.mnuReport_AC.Name = "mnuReport_AC"
        Me.mnuReport_AC.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuDaftarha, Me.mnuTarazha, Me.mnuGardeshReports})
        Me.mnuReport_AC.Text = "حسابداری مالی"
        '
        'mnuDaftarha
        '
        Me.mnuDaftarha.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuDaftarha.ImagePaddingHorizontal = 8
        Me.mnuDaftarha.Name = "mnuDaftarha"
        Me.mnuDaftarha.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuDaftarRozname, Me.mnuAC_FrmReportDaftarHesab})
        Me.mnuDaftarha.Text = "دفاتر حسابداری"
        '
        'mnuDaftarRozname
        '
        Me.mnuDaftarRozname.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuDaftarRozname.ImagePaddingHorizontal = 8
        Me.mnuDaftarRozname.Name = "mnuDaftarRozname"
        Me.mnuDaftarRozname.Text = "دفتر روزنامه"
        '
        'mnuAC_FrmReportDaftarHesab
        '
        Me.mnuAC_FrmReportDaftarHesab.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuAC_FrmReportDaftarHesab.ImagePaddingHorizontal = 8
        Me.mnuAC_FrmReportDaftarHesab.Name = "mnuAC_FrmReportDaftarHesab"
        Me.mnuAC_FrmReportDaftarHesab.Text = "دفتر حساب"
        '
        'mnuTarazha
        '
        Me.mnuTarazha.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTarazha.ImagePaddingHorizontal = 8
        Me.mnuTarazha.Name = "mnuTarazha"
        Me.mnuTarazha.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTarazAccountGroup, Me.mnuTarazHesabha, Me.mnuTarazAccountFloat, Me.mnuTarazProject, Me.mnuTarazExpenseCenter, Me.mnuTaraz8Sotoni})
        Me.mnuTarazha.Text = "ترازها"
        '
        'mnuTarazAccountGroup
        '
        Me.mnuTarazAccountGroup.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTarazAccountGroup.ImagePaddingHorizontal = 8
        Me.mnuTarazAccountGroup.Name = "mnuTarazAccountGroup"
        Me.mnuTarazAccountGroup.Text = "تراز گروه حسابها"
        '
        'mnuTarazHesabha
        '
        Me.mnuTarazHesabha.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTarazHesabha.ImagePaddingHorizontal = 8
        Me.mnuTarazHesabha.Name = "mnuTarazHesabha"
        Me.mnuTarazHesabha.Text = "تراز حسابها"
        '
        'mnuTarazAccountFloat
        '
        Me.mnuTarazAccountFloat.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTarazAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuTarazAccountFloat.Name = "mnuTarazAccountFloat"
        Me.mnuTarazAccountFloat.Text = "تراز حسابهای شناور"
        '
        'mnuTarazProject
        '
        Me.mnuTarazProject.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTarazProject.ImagePaddingHorizontal = 8
        Me.mnuTarazProject.Name = "mnuTarazProject"
        Me.mnuTarazProject.Text = "تراز پروژه ها"
        '
        'mnuTarazExpenseCenter
        '
        Me.mnuTarazExpenseCenter.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTarazExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuTarazExpenseCenter.Name = "mnuTarazExpenseCenter"
        Me.mnuTarazExpenseCenter.Text = "تراز مرکز هزینه ها"
        '
        'mnuTaraz8Sotoni
        '
        Me.mnuTaraz8Sotoni.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTaraz8Sotoni.ImagePaddingHorizontal = 8
        Me.mnuTaraz8Sotoni.Name = "mnuTaraz8Sotoni"
        Me.mnuTaraz8Sotoni.Text = "تراز آزمایشی"
        '
        'mnuGardeshReports
        '
        Me.mnuGardeshReports.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshReports.ImagePaddingHorizontal = 8
        Me.mnuGardeshReports.Name = "mnuGardeshReports"
        Me.mnuGardeshReports.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.lblAccountMnu, Me.mnuGardeshProjectsForOneAccount, Me.mnuGardeshExpenseCenterInOneAccount, Me.mnuGardeshAccountFloatInOneAccount, Me.lblProjectMnu, Me.mnuGardeshAccountsForOneProject, Me.mnuGardeshExpenseCentersForOneProject, Me.mnuGardeshAccountFloatsForOneProject, Me.lblExpenseCenterMnu, Me.mnuGardeshAccountsForOneExpenseCenter, Me.mnuGardeshProjectsForOneExpenseCenter, Me.mnuGardeshAccountFloatsForOneExpenseCenter, Me.lblAccountFloatMnu, Me.mnuGardeshAccountsForOneAccountFloat, Me.mnuGardeshProjectsForOneAccountFloat, Me.mnuGardeshExpenseCentersForOneAccountFloat})
        Me.mnuGardeshReports.Text = "گزارشات گردش و مانده حسابها"
        '
        'lblAccountMnu
        '
        Me.lblAccountMnu.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.lblAccountMnu.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.lblAccountMnu.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.lblAccountMnu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lblAccountMnu.Name = "lblAccountMnu"
        Me.lblAccountMnu.PaddingBottom = 1
        Me.lblAccountMnu.PaddingLeft = 10
        Me.lblAccountMnu.PaddingTop = 1
        Me.lblAccountMnu.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblAccountMnu.Text = "حسابها"
        '
        'mnuGardeshProjectsForOneAccount
        '
        Me.mnuGardeshProjectsForOneAccount.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshProjectsForOneAccount.ImagePaddingHorizontal = 8
        Me.mnuGardeshProjectsForOneAccount.Name = "mnuGardeshProjectsForOneAccount"
        Me.mnuGardeshProjectsForOneAccount.Text = "گردش و مانده یک حساب به تفکیک پروژه ها"
        '
        'mnuGardeshExpenseCenterInOneAccount
        '
        Me.mnuGardeshExpenseCenterInOneAccount.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshExpenseCenterInOneAccount.ImagePaddingHorizontal = 8
        Me.mnuGardeshExpenseCenterInOneAccount.Name = "mnuGardeshExpenseCenterInOneAccount"
        Me.mnuGardeshExpenseCenterInOneAccount.Text = "گردش و مانده یک حساب به تفکیک مراکز هزینه"
        '
        'mnuGardeshAccountFloatInOneAccount
        '
        Me.mnuGardeshAccountFloatInOneAccount.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshAccountFloatInOneAccount.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountFloatInOneAccount.Name = "mnuGardeshAccountFloatInOneAccount"
        Me.mnuGardeshAccountFloatInOneAccount.Text = "گردش و مانده یک حساب به تفکیک حسابهای شناور"
        '
        'lblProjectMnu
        '
        Me.lblProjectMnu.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.lblProjectMnu.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.lblProjectMnu.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.lblProjectMnu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lblProjectMnu.Name = "lblProjectMnu"
        Me.lblProjectMnu.PaddingBottom = 1
        Me.lblProjectMnu.PaddingLeft = 10
        Me.lblProjectMnu.PaddingTop = 1
        Me.lblProjectMnu.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblProjectMnu.Text = "پروژه ها"
        '
        'mnuGardeshAccountsForOneProject
        '
        Me.mnuGardeshAccountsForOneProject.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshAccountsForOneProject.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountsForOneProject.Name = "mnuGardeshAccountsForOneProject"
        Me.mnuGardeshAccountsForOneProject.Text = "گردش و مانده یک پروژه به تفکیک حسابها"
        '
        'mnuGardeshExpenseCentersForOneProject
        '
        Me.mnuGardeshExpenseCentersForOneProject.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshExpenseCentersForOneProject.ImagePaddingHorizontal = 8
        Me.mnuGardeshExpenseCentersForOneProject.Name = "mnuGardeshExpenseCentersForOneProject"
        Me.mnuGardeshExpenseCentersForOneProject.Text = "گردش و مانده یک پروژه به تفکیک مراکز هزینه"
        '
        'mnuGardeshAccountFloatsForOneProject
        '
        Me.mnuGardeshAccountFloatsForOneProject.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshAccountFloatsForOneProject.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountFloatsForOneProject.Name = "mnuGardeshAccountFloatsForOneProject"
        Me.mnuGardeshAccountFloatsForOneProject.Text = "گردش و مانده یک پروژه به تفکیک حسابهای شناور"
        '
        'lblExpenseCenterMnu
        '
        Me.lblExpenseCenterMnu.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.lblExpenseCenterMnu.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.lblExpenseCenterMnu.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.lblExpenseCenterMnu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lblExpenseCenterMnu.Name = "lblExpenseCenterMnu"
        Me.lblExpenseCenterMnu.PaddingBottom = 1
        Me.lblExpenseCenterMnu.PaddingLeft = 10
        Me.lblExpenseCenterMnu.PaddingTop = 1
        Me.lblExpenseCenterMnu.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblExpenseCenterMnu.Text = "مراکز هزینه"
        '
        'mnuGardeshAccountsForOneExpenseCenter
        '
        Me.mnuGardeshAccountsForOneExpenseCenter.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshAccountsForOneExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountsForOneExpenseCenter.Name = "mnuGardeshAccountsForOneExpenseCenter"
        Me.mnuGardeshAccountsForOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک حسابها"
        '
        'mnuGardeshProjectsForOneExpenseCenter
        '
        Me.mnuGardeshProjectsForOneExpenseCenter.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshProjectsForOneExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuGardeshProjectsForOneExpenseCenter.Name = "mnuGardeshProjectsForOneExpenseCenter"
        Me.mnuGardeshProjectsForOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک پروژه ها"
        '
        'mnuGardeshAccountFloatsForOneExpenseCenter
        '
        Me.mnuGardeshAccountFloatsForOneExpenseCenter.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshAccountFloatsForOneExpenseCenter.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountFloatsForOneExpenseCenter.Name = "mnuGardeshAccountFloatsForOneExpenseCenter"
        Me.mnuGardeshAccountFloatsForOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک حسابهای شناور"
        '
        'lblAccountFloatMnu
        '
        Me.lblAccountFloatMnu.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.lblAccountFloatMnu.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.lblAccountFloatMnu.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.lblAccountFloatMnu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lblAccountFloatMnu.Name = "lblAccountFloatMnu"
        Me.lblAccountFloatMnu.PaddingBottom = 1
        Me.lblAccountFloatMnu.PaddingLeft = 10
        Me.lblAccountFloatMnu.PaddingTop = 1
        Me.lblAccountFloatMnu.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblAccountFloatMnu.Text = "حسابهای شناور"
        '
        'mnuGardeshAccountsForOneAccountFloat
        '
        Me.mnuGardeshAccountsForOneAccountFloat.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshAccountsForOneAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuGardeshAccountsForOneAccountFloat.Name = "mnuGardeshAccountsForOneAccountFloat"
        Me.mnuGardeshAccountsForOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک حسابها"
        '
        'mnuGardeshProjectsForOneAccountFloat
        '
        Me.mnuGardeshProjectsForOneAccountFloat.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshProjectsForOneAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuGardeshProjectsForOneAccountFloat.Name = "mnuGardeshProjectsForOneAccountFloat"
        Me.mnuGardeshProjectsForOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک پروژه ها"
        '
        'mnuGardeshExpenseCentersForOneAccountFloat
        '
        Me.mnuGardeshExpenseCentersForOneAccountFloat.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuGardeshExpenseCentersForOneAccountFloat.ImagePaddingHorizontal = 8
        Me.mnuGardeshExpenseCentersForOneAccountFloat.Name = "mnuGardeshExpenseCentersForOneAccountFloat"
        Me.mnuGardeshExpenseCentersForOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک مراکز هزینه"
        '
        'mnuReport_TR
        '
        Me.mnuReport_TR.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport_TR.ImagePaddingHorizontal = 8
        Me.mnuReport_TR.Name = "mnuReport_TR"
        Me.mnuReport_TR.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuTR_FrmReportMojodiBank, Me.mnuTR_FrmReportMojodiCoffer, Me.mnuTR_FrmReportBillPerson})
        Me.mnuReport_TR.Text = "خزانه داری"
        '
        'mnuTR_FrmReportMojodiBank
        '
        Me.mnuTR_FrmReportMojodiBank.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTR_FrmReportMojodiBank.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmReportMojodiBank.Name = "mnuTR_FrmReportMojodiBank"
        Me.mnuTR_FrmReportMojodiBank.Text = "موجودی حساب بانکی"
        '
        'mnuTR_FrmReportMojodiCoffer
        '
        Me.mnuTR_FrmReportMojodiCoffer.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTR_FrmReportMojodiCoffer.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmReportMojodiCoffer.Name = "mnuTR_FrmReportMojodiCoffer"
        Me.mnuTR_FrmReportMojodiCoffer.Text = "موجودی صندوق"
        '
        'mnuTR_FrmReportBillPerson
        '
        Me.mnuTR_FrmReportBillPerson.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuTR_FrmReportBillPerson.ImagePaddingHorizontal = 8
        Me.mnuTR_FrmReportBillPerson.Name = "mnuTR_FrmReportBillPerson"
        Me.mnuTR_FrmReportBillPerson.Text = "صورتحساب اشخاص و شرکتها"
        '
        'mnuReport_Commerce
        '
        Me.mnuReport_Commerce.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport_Commerce.ImagePaddingHorizontal = 8
        Me.mnuReport_Commerce.Name = "mnuReport_Commerce"
        Me.mnuReport_Commerce.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuReport_WH, Me.mnuReport_PR, Me.mnuReport_SL})
        Me.mnuReport_Commerce.Text = "بازرگانی"
        '
        'mnuReport_WH
        '
        Me.mnuReport_WH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport_WH.ImagePaddingHorizontal = 8
        Me.mnuReport_WH.Name = "mnuReport_WH"
        Me.mnuReport_WH.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuWH_FrmReportStock, Me.mnuWH_FrmReportKardexKala, Me.mnuWH_FrmReportInputDocD, Me.mnuWH_FrmReportOutputDocD, Me.mnuWH_FrmReportRequestFromWarehouseD})
        Me.mnuReport_WH.Text = "انبار"
        '
        'mnuWH_FrmReportStock
        '
        Me.mnuWH_FrmReportStock.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuWH_FrmReportStock.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportStock.Name = "mnuWH_FrmReportStock"
        Me.mnuWH_FrmReportStock.Text = "موجودی کالا"
        '
        'mnuWH_FrmReportKardexKala
        '
        Me.mnuWH_FrmReportKardexKala.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuWH_FrmReportKardexKala.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportKardexKala.Name = "mnuWH_FrmReportKardexKala"
        Me.mnuWH_FrmReportKardexKala.Text = "کاردکس کالا"
        '
        'mnuWH_FrmReportInputDocD
        '
        Me.mnuWH_FrmReportInputDocD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuWH_FrmReportInputDocD.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportInputDocD.Name = "mnuWH_FrmReportInputDocD"
        Me.mnuWH_FrmReportInputDocD.Text = "اقلام رسیدهای انبار"
        '
        'mnuWH_FrmReportOutputDocD
        '
        Me.mnuWH_FrmReportOutputDocD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuWH_FrmReportOutputDocD.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportOutputDocD.Name = "mnuWH_FrmReportOutputDocD"
        Me.mnuWH_FrmReportOutputDocD.Text = "اقلام حواله های انبار"
        '
        'mnuWH_FrmReportRequestFromWarehouseD
        '
        Me.mnuWH_FrmReportRequestFromWarehouseD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuWH_FrmReportRequestFromWarehouseD.ImagePaddingHorizontal = 8
        Me.mnuWH_FrmReportRequestFromWarehouseD.Name = "mnuWH_FrmReportRequestFromWarehouseD"
        Me.mnuWH_FrmReportRequestFromWarehouseD.Text = "اقلام درخواستهای کالا از انبار"
        '
        'mnuReport_PR
        '
        Me.mnuReport_PR.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport_PR.ImagePaddingHorizontal = 8
        Me.mnuReport_PR.Name = "mnuReport_PR"
        Me.mnuReport_PR.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuPR_FrmReportRequestForPurchaseD, Me.mnuPR_FrmReportPurchaseOrderD, Me.mnuPR_FrmReportBeforeInvoiceD, Me.mnuPR_FrmReportOrderToBuyD, Me.mnuPR_FrmReportInvoiceD, Me.mnuPR_FrmReportInvoiceReturnD})
        Me.mnuReport_PR.Text = "تدارکات و خرید"
        '
        'mnuPR_FrmReportRequestForPurchaseD
        '
        Me.mnuPR_FrmReportRequestForPurchaseD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmReportRequestForPurchaseD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportRequestForPurchaseD.Name = "mnuPR_FrmReportRequestForPurchaseD"
        Me.mnuPR_FrmReportRequestForPurchaseD.Text = "اقلام درخواستهای خرید"
        '
        'mnuPR_FrmReportPurchaseOrderD
        '
        Me.mnuPR_FrmReportPurchaseOrderD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmReportPurchaseOrderD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportPurchaseOrderD.Name = "mnuPR_FrmReportPurchaseOrderD"
        Me.mnuPR_FrmReportPurchaseOrderD.Text = "اقلام سفارشهای خرید"
        '
        'mnuPR_FrmReportBeforeInvoiceD
        '
        Me.mnuPR_FrmReportBeforeInvoiceD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmReportBeforeInvoiceD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportBeforeInvoiceD.Name = "mnuPR_FrmReportBeforeInvoiceD"
        Me.mnuPR_FrmReportBeforeInvoiceD.Text = "اقلام پیش فاکتورهای خرید"
        '
        'mnuPR_FrmReportOrderToBuyD
        '
        Me.mnuPR_FrmReportOrderToBuyD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmReportOrderToBuyD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportOrderToBuyD.Name = "mnuPR_FrmReportOrderToBuyD"
        Me.mnuPR_FrmReportOrderToBuyD.Text = "اقلام دستورهای خرید"
        '
        'mnuPR_FrmReportInvoiceD
        '
        Me.mnuPR_FrmReportInvoiceD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmReportInvoiceD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportInvoiceD.Name = "mnuPR_FrmReportInvoiceD"
        Me.mnuPR_FrmReportInvoiceD.Text = "اقلام فاکتورهای خرید"
        '
        'mnuPR_FrmReportInvoiceReturnD
        '
        Me.mnuPR_FrmReportInvoiceReturnD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPR_FrmReportInvoiceReturnD.ImagePaddingHorizontal = 8
        Me.mnuPR_FrmReportInvoiceReturnD.Name = "mnuPR_FrmReportInvoiceReturnD"
        Me.mnuPR_FrmReportInvoiceReturnD.Text = "اقلام فاکتورهای برگشت از خرید"
        '
        'mnuReport_SL
        '
        Me.mnuReport_SL.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport_SL.ImagePaddingHorizontal = 8
        Me.mnuReport_SL.Name = "mnuReport_SL"
        Me.mnuReport_SL.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuSL_FrmReportPriceListD, Me.mnuSL_FrmReportBeforeInvoiceD, Me.mnuSL_FrmReportInvoiceD, Me.mnuSL_FrmReportInvoiceReturnD})
        Me.mnuReport_SL.Text = "فروش"
        '
        'mnuSL_FrmReportPriceListD
        '
        Me.mnuSL_FrmReportPriceListD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmReportPriceListD.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmReportPriceListD.Name = "mnuSL_FrmReportPriceListD"
        Me.mnuSL_FrmReportPriceListD.Text = "اقلام اعلامیه های قیمت فروش"
        '
        'mnuSL_FrmReportBeforeInvoiceD
        '
        Me.mnuSL_FrmReportBeforeInvoiceD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmReportBeforeInvoiceD.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmReportBeforeInvoiceD.Name = "mnuSL_FrmReportBeforeInvoiceD"
        Me.mnuSL_FrmReportBeforeInvoiceD.Text = "اقلام پیش فاکتورهای فروش"
        '
        'mnuSL_FrmReportInvoiceD
        '
        Me.mnuSL_FrmReportInvoiceD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmReportInvoiceD.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmReportInvoiceD.Name = "mnuSL_FrmReportInvoiceD"
        Me.mnuSL_FrmReportInvoiceD.Text = "اقلام فاکتورهای فروش"
        '
        'mnuSL_FrmReportInvoiceReturnD
        '
        Me.mnuSL_FrmReportInvoiceReturnD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuSL_FrmReportInvoiceReturnD.ImagePaddingHorizontal = 8
        Me.mnuSL_FrmReportInvoiceReturnD.Name = "mnuSL_FrmReportInvoiceReturnD"
        Me.mnuSL_FrmReportInvoiceReturnD.Text = "اقلام فاکتورهای برگشت از فروش"
        '
        'mnuReport_Banking
        '
        Me.mnuReport_Banking.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuReport_Banking.ImagePaddingHorizontal = 8
        Me.mnuReport_Banking.Name = "mnuReport_Banking"
        Me.mnuReport_Banking.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuBN_FrmReportAccountTransaction, Me.mnuBN_FrmReportAccountTransactionRozname, Me.mnuBN_FrmSelectCustomer, Me.mnuBN_FrmReportAccount_1, Me.mnuBN_FrmReportAccount_2, Me.mnuBN_MojodiSandoghCurrentUser})
        Me.mnuReport_Banking.Text = "بانکداری"
        '
        'mnuBN_FrmReportAccountTransaction
        '
        Me.mnuBN_FrmReportAccountTransaction.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmReportAccountTransaction.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmReportAccountTransaction.Name = "mnuBN_FrmReportAccountTransaction"
        Me.mnuBN_FrmReportAccountTransaction.Text = "دفتر معین حساب"
        '
        'mnuBN_FrmReportAccountTransactionRozname
        '
        Me.mnuBN_FrmReportAccountTransactionRozname.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmReportAccountTransactionRozname.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmReportAccountTransactionRozname.Name = "mnuBN_FrmReportAccountTransactionRozname"
        Me.mnuBN_FrmReportAccountTransactionRozname.Text = "دفتر روزنامه"
        '
        'mnuBN_FrmSelectCustomer
        '
        Me.mnuBN_FrmSelectCustomer.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmSelectCustomer.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmSelectCustomer.Name = "mnuBN_FrmSelectCustomer"
        Me.mnuBN_FrmSelectCustomer.Text = "لیست مشتریان بانکداری"
        '
        'mnuBN_FrmReportAccount_1
        '
        Me.mnuBN_FrmReportAccount_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmReportAccount_1.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmReportAccount_1.Name = "mnuBN_FrmReportAccount_1"
        Me.mnuBN_FrmReportAccount_1.Text = "گزارش موجودی حسابها"
        '
        'mnuBN_FrmReportAccount_2
        '
        Me.mnuBN_FrmReportAccount_2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_FrmReportAccount_2.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmReportAccount_2.Name = "mnuBN_FrmReportAccount_2"
        Me.mnuBN_FrmReportAccount_2.Text = "آمار افتتاح حسابها"
        '
        'mnuBN_MojodiSandoghCurrentUser
        '
        Me.mnuBN_MojodiSandoghCurrentUser.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuBN_MojodiSandoghCurrentUser.ImagePaddingHorizontal = 8
        Me.mnuBN_MojodiSandoghCurrentUser.Name = "mnuBN_MojodiSandoghCurrentUser"
        Me.mnuBN_MojodiSandoghCurrentUser.Text = "موجودی صندوق کاربر جاری"
        '
        'mnuPossibilities
        '
        Me.mnuPossibilities.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuPossibilities.ImagePaddingHorizontal = 8
        Me.mnuPossibilities.Name = "mnuPossibilities"
        Me.mnuPossibilities.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuRestartApplication, Me.mnuChangePassword, Me.mnuIxbeliaNews})
        Me.mnuPossibilities.Text = "امکانات"
        '
        'mnuRestartApplication
        '
        Me.mnuRestartApplication.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuRestartApplication.ImagePaddingHorizontal = 8
        Me.mnuRestartApplication.Name = "mnuRestartApplication"
        Me.mnuRestartApplication.Text = "راه اندازی مجدد نرم افزار"
        '
        'mnuChangePassword
        '
        Me.mnuChangePassword.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuChangePassword.ImagePaddingHorizontal = 8
        Me.mnuChangePassword.Name = "mnuChangePassword"
        Me.mnuChangePassword.Text = "تغییر کلمه عبور"
        '
        'mnuIxbeliaNews
        '
        Me.mnuIxbeliaNews.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.mnuIxbeliaNews.ImagePaddingHorizontal = 8
        Me.mnuIxbeliaNews.Name = "mnuIxbeliaNews"
        Me.mnuIxbeliaNews.Text = "نمایش آخرین اخبار"
        '
        'mnuExit
        '
        Me.mnuExit.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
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
        Me.Bar3.DockSide = DevComponents.DotNetBar.eDockSide.Bottom
        Me.Bar3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar3.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.DoubleLine
        Me.Bar3.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.tolWindows, Me.tolAppGraphicalSetting, Me.tolCalculator, Me.tolOnScreenKeyboard, Me.tolMagnifier, Me.tolShowDockBar, Me.tolCartable, Me.btnHelpOnline, Me.btnIxbeliaNews, Me.btnFroum, Me.tolMenues, Me.tolMenues_AC, Me.tolMenues_TR, Me.tolMenues_CM, Me.tolMenues_WH, Me.tolMenues_PR, Me.tolMenues_SL, Me.tolMenues_WF, Me.tolMenues_GN, Me.tolMenues_HO, Me.tolMenues_SC, Me.tolMenues_BN, Me.btnSoftwareName, Me.btnSoftwareVersion, Me.ProgressBarItem1})
        Me.Bar3.Location = New System.Drawing.Point(0, 27)
        Me.Bar3.Name = "Bar3"
        Me.Bar3.Size = New System.Drawing.Size(1081, 25)
        Me.Bar3.Stretch = True
        Me.Bar3.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005
        Me.Bar3.TabIndex = 2
        Me.Bar3.TabStop = False
        Me.Bar3.Text = "Bar3"
        '
        'tolWindows
        '
        Me.tolWindows.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolWindows.Image = My.Resources.Resources.window
        Me.tolWindows.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolWindows.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolWindows.ImagePaddingHorizontal = 8
        Me.tolWindows.Name = "tolWindows"
        Me.tolWindows.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.tolArrangeIcons, Me.tolTileVertical, Me.tolTileHorizontal, Me.tolCascade, Me.tolCloseAll})
        Me.tolWindows.Tooltip = "نحوه نمایش فرمهای برنامه"
        '
        'tolArrangeIcons
        '
        Me.tolArrangeIcons.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolArrangeIcons.Image = My.Resources.Resources.window
        Me.tolArrangeIcons.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolArrangeIcons.ImagePaddingHorizontal = 8
        Me.tolArrangeIcons.Name = "tolArrangeIcons"
        Me.tolArrangeIcons.Text = "مرتب سازی"
        '
        'tolTileVertical
        '
        Me.tolTileVertical.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolTileVertical.Image = My.Resources.Resources.window_split_hor
        Me.tolTileVertical.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolTileVertical.ImagePaddingHorizontal = 8
        Me.tolTileVertical.Name = "tolTileVertical"
        Me.tolTileVertical.Text = "عمودی"
        '
        'tolTileHorizontal
        '
        Me.tolTileHorizontal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolTileHorizontal.Image = My.Resources.Resources.window_split_ver
        Me.tolTileHorizontal.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolTileHorizontal.ImagePaddingHorizontal = 8
        Me.tolTileHorizontal.Name = "tolTileHorizontal"
        Me.tolTileHorizontal.Text = "افقی"
        '
        'tolCascade
        '
        Me.tolCascade.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolCascade.Image = My.Resources.Resources.windows
        Me.tolCascade.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolCascade.ImagePaddingHorizontal = 8
        Me.tolCascade.Name = "tolCascade"
        Me.tolCascade.Text = "آبشاری"
        '
        'tolCloseAll
        '
        Me.tolCloseAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolCloseAll.Image = My.Resources.Resources.window_delete
        Me.tolCloseAll.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolCloseAll.ImagePaddingHorizontal = 8
        Me.tolCloseAll.Name = "tolCloseAll"
        Me.tolCloseAll.Text = "بستن همه"
        '
        'tolAppGraphicalSetting
        '
        Me.tolAppGraphicalSetting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolAppGraphicalSetting.Image = My.Resources.Resources.monitor_brush
        Me.tolAppGraphicalSetting.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolAppGraphicalSetting.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolAppGraphicalSetting.ImagePaddingHorizontal = 8
        Me.tolAppGraphicalSetting.Name = "tolAppGraphicalSetting"
        Me.tolAppGraphicalSetting.Tooltip = "تنظیمات ظاهر گرافیکی برنامه"
        '
        'tolCalculator
        '
        Me.tolCalculator.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolCalculator.Image = My.Resources.Resources.calculator
        Me.tolCalculator.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolCalculator.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolCalculator.ImagePaddingHorizontal = 8
        Me.tolCalculator.Name = "tolCalculator"
        Me.tolCalculator.Tooltip = "ماشین حساب"
        '
        'tolOnScreenKeyboard
        '
        Me.tolOnScreenKeyboard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolOnScreenKeyboard.Image = My.Resources.Resources.keyboard
        Me.tolOnScreenKeyboard.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolOnScreenKeyboard.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolOnScreenKeyboard.ImagePaddingHorizontal = 8
        Me.tolOnScreenKeyboard.Name = "tolOnScreenKeyboard"
        Me.tolOnScreenKeyboard.Tooltip = "صفحه کلید مجازی"
        '
        'tolMagnifier
        '
        Me.tolMagnifier.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMagnifier.Image = My.Resources.Resources.zoom_in
        Me.tolMagnifier.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMagnifier.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMagnifier.ImagePaddingHorizontal = 8
        Me.tolMagnifier.Name = "tolMagnifier"
        Me.tolMagnifier.Tooltip = "ذره بین"
        '
        'tolShowDockBar
        '
        Me.tolShowDockBar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolShowDockBar.Image = My.Resources.Resources.window_sidebar
        Me.tolShowDockBar.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolShowDockBar.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolShowDockBar.ImagePaddingHorizontal = 8
        Me.tolShowDockBar.Name = "tolShowDockBar"
        Me.tolShowDockBar.Tooltip = "نمایش منوهای شناور"
        '
        'tolCartable
        '
        Me.tolCartable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolCartable.Image = My.Resources.Resources.index
        Me.tolCartable.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolCartable.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolCartable.ImagePaddingHorizontal = 8
        Me.tolCartable.Name = "tolCartable"
        Me.tolCartable.Tooltip = "کارتابل"
        '
        'btnHelpOnline
        '
        Me.btnHelpOnline.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHelpOnline.Image = My.Resources.Resources.help
        Me.btnHelpOnline.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnHelpOnline.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnHelpOnline.ImagePaddingHorizontal = 8
        Me.btnHelpOnline.Name = "btnHelpOnline"
        Me.btnHelpOnline.Tooltip = "راهنمای سیستم"
        '
        'btnIxbeliaNews
        '
        Me.btnIxbeliaNews.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIxbeliaNews.Image = My.Resources.Resources.earth
        Me.btnIxbeliaNews.ImageFixedSize = New System.Drawing.Size(16, 16)
    End Sub

End Class
