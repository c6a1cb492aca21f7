Option Strict Off
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports System.Data.SqlClient
Imports Janus.Windows.Common
Imports Microsoft.VisualBasic.ApplicationServices
Imports DevComponents.DotNetBar
Imports System.Windows.Forms
Imports System
Imports System.Collections.Generic
Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()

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
        'mnuBaseInfo_Banking
        '
        Me.mnuBaseInfo_Banking.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBaseInfo_Banking.ImagePaddingHorizontal = 8
        Me.mnuBaseInfo_Banking.Name = "mnuBaseInfo_Banking"
        Me.mnuBaseInfo_Banking.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuGN_Fix_SpecialAccounts_ForBN, Me.mnuBN_FrmSelectFix_AccountType1})
        Me.mnuBaseInfo_Banking.Text = "بانکداری"
        '
        'mnuGN_Fix_SpecialAccounts_ForBN
        '
        Me.mnuGN_Fix_SpecialAccounts_ForBN.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuGN_Fix_SpecialAccounts_ForBN.ImagePaddingHorizontal = 8
        Me.mnuGN_Fix_SpecialAccounts_ForBN.Name = "mnuGN_Fix_SpecialAccounts_ForBN"
        Me.mnuGN_Fix_SpecialAccounts_ForBN.Text = "ارتباط با حسابداری"
        '
        'mnuBN_FrmSelectFix_AccountType1
        '
        Me.mnuBN_FrmSelectFix_AccountType1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.mnuBN_FrmSelectFix_AccountType1.ImagePaddingHorizontal = 8
        Me.mnuBN_FrmSelectFix_AccountType1.Name = "mnuBN_FrmSelectFix_AccountType1"
        Me.mnuBN_FrmSelectFix_AccountType1.Text = "انواع حسابها"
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
        Me.mnuOperation.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuOperation_FRM, Me.mnuOperation_Commerce, Me.mnuOperation_Banking})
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
    End Sub

End Class
