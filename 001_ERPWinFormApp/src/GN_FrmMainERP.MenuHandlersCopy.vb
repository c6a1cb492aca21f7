' Routes clicks on the main form's menu items to screens. Each Click handler ignores sender and e
' and makes one parameterless call to a GN_FormManager method whose name ends in _Show. No handler
' keeps or reads state of its own, so handlers can fire in any order and any number of times, and
' what a repeated click does is decided inside GN_FormManager. The handlers are grouped by module
' prefix: setup lists first, then New and Select screens for accounting, treasury, warehouse,
' purchase and sale documents, then reports in the same module order.
Imports TSNC.Forms
Imports TSNC.Labels
Imports TSNC.EchoChart.ECharts
Imports System.Data.SqlClient
Imports TSNC.CBaseClass
Imports TSNC.DAL
Imports ERP_WinFormApp.General


Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region "Menu Handlers"

    ''' <summary>
    ''' Each handler here is tied to its menu item by its Handles clause, not by its own name. The
    ''' field it names must stay declared WithEvents under that exact name, or the build fails.
    ''' </summary>
    Private Sub mnuSC_FrmSelectRoles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSC_FrmSelectRoles.Click
        ' No Try block wraps the call, so an exception thrown while the manager opens the screen
        ' leaves this Click handler unhandled and reaches WinForms' own thread exception handling.
        ' The same holds for every handler in this class, since none of them catches anything.
        GN_FormManager.SC_FrmSelectRoles_Show()
    End Sub

    ''' <summary>
    ''' The item name leaves out the word Select that the manager method has, so search by the
    ''' method name when tracing this screen.
    ''' </summary>
    Private Sub mnuGN_Fix_Report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_Fix_Report.Click
        ' The call is synchronous, so the click handler returns only when the _Show method
        ' returns. Any work the manager does before showing the screen runs on the UI thread
        ' inside this click.
        GN_FormManager.GN_FrmSelectFix_Report_Show()
    End Sub

    ''' <summary>
    ''' The measure group, unit and convert items are three independent calls. The menu imposes no
    ''' order among them, so nothing in these handlers makes sure groups exist before the unit
    ''' screen is opened.
    ''' </summary>
    Private Sub mnuCM_FrmSelectMeasureGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCM_FrmSelectMeasureGroup.Click
        GN_FormManager.CM_FrmSelectMeasureGroup_Show()
    End Sub

    Private Sub mnuCM_FrmSelectMeasureUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCM_FrmSelectMeasureUnit.Click
        GN_FormManager.CM_FrmSelectMeasureUnit_Show()
    End Sub

    ''' <summary>
    ''' Conversions have their own screen rather than sharing the unit screen. To repoint this item,
    ''' change only the method name on this line, because the Handles clause binds the item.
    ''' </summary>
    Private Sub mnuCM_FrmSelectMeasureConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCM_FrmSelectMeasureConvert.Click
        GN_FormManager.CM_FrmSelectMeasureConvert_Show()
    End Sub

    ''' <summary>
    ''' Coding systems are opened from the same setup block as goods, but this handler has no link
    ''' to the goods handlers below. Each one opens its screen alone.
    ''' </summary>
    Private Sub mnuCM_FrmSelectCodingSystems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCM_FrmSelectCodingSystems.Click
        GN_FormManager.CM_FrmSelectCodingSystems_Show()
    End Sub

    ''' <summary>
    ''' Good categories are reached two ways. This item opens the Select list, and the next opens
    ''' the Tree view through a different method, so a change to one entry point leaves the other
    ''' menu path as it was.
    ''' </summary>
    Private Sub mnuCM_FrmSelectGoodCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCM_FrmSelectGoodCategory.Click
        GN_FormManager.CM_FrmSelectGoodCategory_Show()
    End Sub

    Private Sub mnuCM_FrmGoodCategoryTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCM_FrmGoodCategoryTree.Click
        GN_FormManager.CM_FrmGoodCategoryTree_Show()
    End Sub

    ''' <summary>
    ''' Goods themselves have a single Select item here, and no New item appears in this setup
    ''' block.
    ''' </summary>
    Private Sub mnuCM_FrmSelectGood_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCM_FrmSelectGood.Click
        GN_FormManager.CM_FrmSelectGood_Show()
    End Sub

    ''' <summary>
    ''' These three WH setup items sit in the first block, apart from the WH document and report
    ''' sections further down. Moving them between blocks changes nothing at run time, because the
    ''' Handles clause does the binding.
    ''' </summary>
    Private Sub mnuWH_FrmSelectWarehouseType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectWarehouseType.Click
        GN_FormManager.WH_FrmSelectWarehouseType_Show()
    End Sub

    ''' <summary>
    ''' Warehouses and warehouse types are separate screens with separate methods, in the same way
    ''' as measure groups and units above.
    ''' </summary>
    Private Sub mnuWH_FrmSelectWarehouse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectWarehouse.Click
        GN_FormManager.WH_FrmSelectWarehouse_Show()
    End Sub

    ''' <summary>
    ''' Stock clerks complete the WH setup trio. Like the others, this handler passes no warehouse
    ''' to the screen it opens.
    ''' </summary>
    Private Sub mnuWH_FrmSelectStockClerk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectStockClerk.Click
        GN_FormManager.WH_FrmSelectStockClerk_Show()
    End Sub

    ''' <summary>
    ''' The person type is not passed as an argument. Each type (Personal, Vendor, Supplier,
    ''' Customer, Marketer) has its own item, handler and manager method. A new type needs all
    ''' three, not just a new value.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPersonCategoryType_Personal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Personal.Click
        ' Personal is the first of five person types. Each type pairs a category-type screen
        ' (PersonCategoryType_X) with a person screen (Person_PersonType_X), and both halves of
        ' the pair use the same type suffix.
        GN_FormManager.GN_FrmSelectPersonCategoryType_Personal_Show()
    End Sub

    ''' <summary>
    ''' This is the person half of the Personal pair. Its suffix must match the category-type
    ''' handler above, or the two menu items would open screens for different person types.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPerson_PersonType_Personal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Personal.Click
        GN_FormManager.GN_FrmSelectPerson_PersonType_Personal_Show()
    End Sub

    ''' <summary>
    ''' The organization chart follows the same Select and Tree split as good categories, with two
    ''' methods for two views of one set of records.
    ''' </summary>
    Private Sub mnuHO_FrmSelectOrganizationChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHO_FrmSelectOrganizationChart.Click
        GN_FormManager.HO_FrmSelectOrganizationChart_Show()
    End Sub

    ''' <summary>
    ''' The Tree variant has its own manager method. This handler does not open the Select screen
    ''' first.
    ''' </summary>
    Private Sub mnuHO_FrmOrganizationChartTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHO_FrmOrganizationChartTree.Click
        GN_FormManager.HO_FrmOrganizationChartTree_Show()
    End Sub

    ''' <summary>
    ''' Posts are a separate HO screen from the organization chart, and no argument ties a post to a
    ''' chart node.
    ''' </summary>
    Private Sub mnuHO_FrmSelectPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHO_FrmSelectPost.Click
        GN_FormManager.HO_FrmSelectPost_Show()
    End Sub

    ''' <summary>
    ''' In the source, the Vendor and Supplier category types come before their two person screens,
    ''' unlike Personal, where each category type is directly followed by its person screen. Handler
    ''' order in the class has no effect on the menu.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPersonCategoryType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Vendor.Click
        GN_FormManager.GN_FrmSelectPersonCategoryType_Vendor_Show()
    End Sub

    ''' <summary>
    ''' Supplier and Vendor are separate items that call separate methods. Merging them would send
    ''' one menu label to the other's screen.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPersonCategoryType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Supplier.Click
        GN_FormManager.GN_FrmSelectPersonCategoryType_Supplier_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Vendor.Click
        ' This is the person half of the Vendor pair. Its category-type half is the Vendor handler
        ' above, not the Supplier one just before this.
        GN_FormManager.GN_FrmSelectPerson_PersonType_Vendor_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Supplier.Click
        ' The Supplier person screen has its own method, separate from Vendor's. The category-type
        ' and person handlers for Supplier both carry the Supplier suffix.
        GN_FormManager.GN_FrmSelectPerson_PersonType_Supplier_Show()
    End Sub

    Private Sub mnuPR_FrmSelectInvoiceIncreaseType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectInvoiceIncreaseType.Click
        ' Purchase invoice increase and decrease types are kept on separate screens, with one item
        ' each. Their sale counterparts follow later in this block.
        GN_FormManager.PR_FrmSelectInvoiceIncreaseType_Show()
    End Sub

    Private Sub mnuPR_FrmSelectInvoiceDecreaseType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectInvoiceDecreaseType.Click
        ' This is the decrease-type counterpart of the previous handler. It differs only in the
        ' Decrease part of the method name.
        GN_FormManager.PR_FrmSelectInvoiceDecreaseType_Show()
    End Sub

    Private Sub mnuPR_FrmSelectAccDocPatternType_InvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectAccDocPatternType_InvoiceH.Click
        ' The AccDocPatternType screens are split by document kind through the method suffix:
        ' InvoiceH here and InvoiceReturnH next. The suffix, not an argument, picks the kind.
        GN_FormManager.PR_FrmSelectAccDocPatternType_InvoiceH_Show()
    End Sub

    Private Sub mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH.Click
        ' This is the invoice-return side of the purchase document pattern pair. Swapping its
        ' suffix with the handler above would put each screen under the other's label.
        GN_FormManager.PR_FrmSelectAccDocPatternType_InvoiceReturnH_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPersonCategoryType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Customer.Click
        ' Customer repeats the category-type and person pairing used for Personal, with both calls
        ' carrying the Customer suffix.
        GN_FormManager.GN_FrmSelectPersonCategoryType_Customer_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Customer.Click
        ' This is the person half of the Customer pair.
        GN_FormManager.GN_FrmSelectPerson_PersonType_Customer_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPersonCategoryType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Marketer.Click
        ' Marketer is the last of the five person types, and it follows the same two-handler
        ' pattern.
        GN_FormManager.GN_FrmSelectPersonCategoryType_Marketer_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Marketer.Click
        ' This is the person half of the Marketer pair. A sixth person type would need a pair like
        ' this one plus two new manager methods.
        GN_FormManager.GN_FrmSelectPerson_PersonType_Marketer_Show()
    End Sub

    Private Sub mnuSL_FrmSelectSaleCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectSaleCenter.Click
        ' Sale centers and delivery places are SL setup lists, opened like the other lists, with
        ' no argument.
        GN_FormManager.SL_FrmSelectSaleCenter_Show()
    End Sub

    Private Sub mnuSL_FrmSelectDeliveryPlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectDeliveryPlace.Click
        ' Delivery places have their own Select screen. This handler does not depend on a sale
        ' center being chosen first.
        GN_FormManager.SL_FrmSelectDeliveryPlace_Show()
    End Sub

    ''' <summary>
    ''' These SL items call the Sale module's methods of the same names as the PR items above. The
    ''' prefix of the manager method alone picks the module, so copying a handler between sections
    ''' must change that prefix.
    ''' </summary>
    Private Sub mnuSL_FrmSelectInvoiceIncreaseType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectInvoiceIncreaseType.Click
        GN_FormManager.SL_FrmSelectInvoiceIncreaseType_Show()
    End Sub

    Private Sub mnuSL_FrmSelectInvoiceDecreaseType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectInvoiceDecreaseType.Click
        ' This is the sale decrease-type screen, which mirrors the PR decrease handler except for
        ' the module prefix.
        GN_FormManager.SL_FrmSelectInvoiceDecreaseType_Show()
    End Sub

    Private Sub mnuSL_FrmSelectAccDocPatternType_InvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectAccDocPatternType_InvoiceH.Click
        ' This is the sale invoice document pattern. Its return counterpart is the next handler,
        ' whose item spelling differs.
        GN_FormManager.SL_FrmSelectAccDocPatternType_InvoiceH_Show()
    End Sub

    ''' <summary>
    ''' This handler and its item start with mnSL rather than mnu like the rest. The Handles clause
    ''' must keep that spelling, and a search for mnuSL_ will not find this item.
    ''' </summary>
    Private Sub mnSL_FrmSelectAccDocPatternType_InvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSL_FrmSelectAccDocPatternType_InvoiceReturnH.Click
        GN_FormManager.SL_FrmSelectAccDocPatternType_InvoiceReturnH_Show()
    End Sub

    '-----------------------------------------------------------------------------------------    AC : ACCOUNTING

    Private Sub mnuDocH_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDocH_New.Click
        ' This item and the Edit item below use DocH names with no module prefix, while the
        ' methods they call carry the AC prefix.
        GN_FormManager.AC_FrmNewDocH_Show()
    End Sub

    Private Sub mnuDocH_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDocH_Edit.Click
        ' The Edit item is wired to the Select screen for document headers, not to a separate edit
        ' screen.
        GN_FormManager.AC_FrmSelectDocH_Show()
    End Sub

    ''' <summary>
    ''' This handler opens the automatic document screen with no parameters. Any choice of documents
    ''' to generate is left to the screen itself.
    ''' </summary>
    Private Sub mnuAC_FrmAutoDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAC_FrmAutoDoc.Click
        GN_FormManager.AC_FrmAutoDoc_Show()
    End Sub

    ''' <summary>
    ''' The handler shows no confirmation of its own before opening the financial year close screen.
    ''' It makes the same single call as the list screens do.
    ''' </summary>
    Private Sub mnuAC_FrmCloseFinancialYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAC_FrmCloseFinancialYear.Click
        GN_FormManager.AC_FrmCloseFinancialYear_Show()
    End Sub

    Private Sub mnuChequePayH_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChequePayH_New.Click
        ' The cheque payment header item has no TR prefix in its name, while the method it calls
        ' does. Search by the method name to find this entry.
        GN_FormManager.TR_FrmNewChequePayH_Show()
    End Sub

    ''' <summary>
    ''' The method name carries the suffix PasNashode, but the clause binds it to
    ''' mnuChequePayHSelect. Renaming the method changes nothing at run time, but renaming the item
    ''' without the clause breaks the build.
    ''' </summary>
    Private Sub mnuChequePayHSelectPasNashode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChequePayHSelect.Click
        GN_FormManager.TR_FrmSelectChequePayH_Show()
    End Sub

    ''' <summary>
    ''' The item without a number opens variant _1 of the pay detail screen. Items _2 to _4 below
    ''' map one to one onto variants _2 to _4.
    ''' </summary>
    Private Sub mnuTR_FrmNewChequePayD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequePayD.Click
        GN_FormManager.TR_FrmNewChequePayD_1_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequePayD_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequePayD_2.Click
        ' The numbering gives no loop or table to extend. A fifth pay detail variant would need an
        ' item _5, a handler naming it in Handles, and a TR_FrmNewChequePayD_5_Show method.
        GN_FormManager.TR_FrmNewChequePayD_2_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequePayD_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequePayD_3.Click
        ' Variant _3 is opened from its own item. Nothing here forwards data from variant _2 to
        ' _3.
        GN_FormManager.TR_FrmNewChequePayD_3_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequePayD_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequePayD_4.Click
        ' Variant _4 is the last pay detail variant in this class.
        GN_FormManager.TR_FrmNewChequePayD_4_Show()
    End Sub

    Private Sub mnuTR_FrmSelectChequeRecH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectChequeRecH.Click
        ' For received cheques, the Select handler comes before New, which is the reverse of the
        ' pay side. The order of handlers in the class does not affect menu order.
        GN_FormManager.TR_FrmSelectChequeRecH_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecH.Click
        ' This is the receipt header New screen. The receipt detail variants follow, one handler
        ' each.
        GN_FormManager.TR_FrmNewChequeRecH_Show()
    End Sub

    ''' <summary>
    ''' The receipt side has nine detail variants, _1 to _9, each on its own item. Unlike the pay
    ''' side, its first item also carries the _1 suffix.
    ''' </summary>
    Private Sub mnuTR_FrmNewChequeRecD_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_1.Click
        GN_FormManager.TR_FrmNewChequeRecD_1_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_2.Click
        ' Each receipt detail variant from _2 on keeps the same digit in the item, the handler and
        ' the method. Only the Handles clause decides which item fires it.
        GN_FormManager.TR_FrmNewChequeRecD_2_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_3.Click
        GN_FormManager.TR_FrmNewChequeRecD_3_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_4.Click
        ' Variant _4 is not the last here, as it is on the pay side. The receipt series runs on to
        ' _9.
        GN_FormManager.TR_FrmNewChequeRecD_4_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_5.Click
        ' From variant _5 on, there is no matching pay-side variant.
        GN_FormManager.TR_FrmNewChequeRecD_5_Show()
    End Sub
    Private Sub mnuTR_FrmNewChequeRecD_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_6.Click
        GN_FormManager.TR_FrmNewChequeRecD_6_Show()
    End Sub
    Private Sub mnuTR_FrmNewChequeRecD_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_7.Click
        ' Variant _7 follows the same one-to-one mapping as the variants before it.
        GN_FormManager.TR_FrmNewChequeRecD_7_Show()
    End Sub
    Private Sub mnuTR_FrmNewChequeRecD_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_8.Click
        GN_FormManager.TR_FrmNewChequeRecD_8_Show()
    End Sub
    Private Sub mnuTR_FrmNewChequeRecD_9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_9.Click
        ' Variant _9 is the last receipt detail variant. Adding a tenth would take a new item,
        ' handler and manager method.
        GN_FormManager.TR_FrmNewChequeRecD_9_Show()
    End Sub

    ''' <summary>
    ''' Each treasury screen has Pay and Rec forms reached through separate items and methods.
    ''' Swapping the two calls would put each screen under the other's menu label.
    ''' </summary>
    Private Sub mnuTR_FrmSelectSafteH_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectSafteH_Pay.Click
        GN_FormManager.TR_FrmSelectSafteH_Pay_Show()
    End Sub

    Private Sub mnuTR_FrmSelectSafteH_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectSafteH_Rec.Click
        ' This is the Rec half of the SafteH Select pair.
        GN_FormManager.TR_FrmSelectSafteH_Rec_Show()
    End Sub

    Private Sub mnuTR_FrmNewSafteH_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewSafteH_Pay.Click
        ' New and Select for SafteH are separate methods for each of Pay and Rec, so there are
        ' four in total.
        GN_FormManager.TR_FrmNewSafteH_Pay_Show()
    End Sub

    Private Sub mnuTR_FrmNewSafteH_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewSafteH_Rec.Click
        ' This is the Rec half of the SafteH New pair.
        GN_FormManager.TR_FrmNewSafteH_Rec_Show()
    End Sub

    ''' <summary>
    ''' Only two SafteD variants exist, and neither is tied to Pay or Rec in its name.
    ''' </summary>
    Private Sub mnuTR_FrmNewSafteD_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewSafteD_1.Click
        GN_FormManager.TR_FrmNewSafteD_1_Show()
    End Sub

    Private Sub mnuTR_FrmNewSafteD_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewSafteD_2.Click
        ' The second SafteD variant is reached only through its own item.
        GN_FormManager.TR_FrmNewSafteD_2_Show()
    End Sub

    ''' <summary>
    ''' Cash uses the same four-way split as SafteH: Select and New, each in Pay and Rec. That gives
    ''' four items and four methods.
    ''' </summary>
    Private Sub mnuTR_FrmSelectCash_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectCash_Pay.Click
        GN_FormManager.TR_FrmSelectCash_Pay_Show()
    End Sub

    ''' <summary>
    ''' This is Cash Select for receipts. Only the Pay or Rec suffix separates it from the handler
    ''' above.
    ''' </summary>
    Private Sub mnuTR_FrmSelectCash_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectCash_Rec.Click
        GN_FormManager.TR_FrmSelectCash_Rec_Show()
    End Sub

    ''' <summary>
    ''' This is Cash New for payments.
    ''' </summary>
    Private Sub mnuTR_FrmNewCash_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewCash_Pay.Click
        GN_FormManager.TR_FrmNewCash_Pay_Show()
    End Sub

    ''' <summary>
    ''' This is Cash New for receipts, the last of the four cash handlers.
    ''' </summary>
    Private Sub mnuTR_FrmNewCash_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewCash_Rec.Click
        GN_FormManager.TR_FrmNewCash_Rec_Show()
    End Sub

    ''' <summary>
    ''' RecPayH repeats the four-way Pay and Rec, Select and New split, with one method per
    ''' combination.
    ''' </summary>
    Private Sub mnuTR_FrmSelectRecPayH_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectRecPayH_Pay.Click
        GN_FormManager.TR_FrmSelectRecPayH_Pay_Show()
    End Sub

    ''' <summary>
    ''' This is the Rec side of the RecPayH Select pair.
    ''' </summary>
    Private Sub mnuTR_FrmSelectRecPayH_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectRecPayH_Rec.Click
        GN_FormManager.TR_FrmSelectRecPayH_Rec_Show()
    End Sub

    ''' <summary>
    ''' This is the Pay side of the RecPayH New pair.
    ''' </summary>
    Private Sub mnuTR_FrmNewRecPayH_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewRecPayH_Pay.Click
        GN_FormManager.TR_FrmNewRecPayH_Pay_Show()
    End Sub

    ''' <summary>
    ''' This is the Rec side of the RecPayH New pair.
    ''' </summary>
    Private Sub mnuTR_FrmNewRecPayH_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewRecPayH_Rec.Click
        GN_FormManager.TR_FrmNewRecPayH_Rec_Show()
    End Sub


    ''' <summary>
    ''' Bank transactions list Rec before Pay, which is the reverse of Cash and RecPayH. The method
    ''' suffix, not the order in the source, decides which screen opens.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankTransaction_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransaction_Rec.Click
        GN_FormManager.TR_FrmSelectBankTransaction_Rec_Show()
    End Sub

    ''' <summary>
    ''' This is the Pay side of the plain bank transaction Select pair.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankTransaction_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransaction_Pay.Click
        GN_FormManager.TR_FrmSelectBankTransaction_Pay_Show()
    End Sub

    ''' <summary>
    ''' This is the Rec side of the plain bank transaction New pair.
    ''' </summary>
    Private Sub mnuTR_FrmNewBankTransaction_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankTransaction_Rec.Click
        GN_FormManager.TR_FrmNewBankTransaction_Rec_Show()
    End Sub


    ''' <summary>
    ''' This is the Pay side of the plain bank transaction New pair. It is the last of the four
    ''' unnumbered bank transaction handlers.
    ''' </summary>
    Private Sub mnuTR_FrmNewBankTransaction_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankTransaction_Pay.Click
        GN_FormManager.TR_FrmNewBankTransaction_Pay_Show()
    End Sub

    ''' <summary>
    ''' BankToBank, CofferToCoffer and Draft each have only a Select and a New item, with no Pay and
    ''' Rec split.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankToBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankToBank.Click
        GN_FormManager.TR_FrmSelectBankToBank_Show()
    End Sub

    ''' <summary>
    ''' This is the BankToBank New screen.
    ''' </summary>
    Private Sub mnuTR_FrmNewBankToBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankToBank.Click
        GN_FormManager.TR_FrmNewBankToBank_Show()
    End Sub

    ''' <summary>
    ''' This is the CofferToCoffer Select screen. It is separate from the Cash screens above.
    ''' </summary>
    Private Sub mnuTR_FrmSelectCofferToCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectCofferToCoffer.Click
        GN_FormManager.TR_FrmSelectCofferToCoffer_Show()
    End Sub

    ''' <summary>
    ''' This is the CofferToCoffer New screen.
    ''' </summary>
    Private Sub mnuTR_FrmNewCofferToCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewCofferToCoffer.Click
        GN_FormManager.TR_FrmNewCofferToCoffer_Show()
    End Sub

    ''' <summary>
    ''' This is the Draft Select screen.
    ''' </summary>
    Private Sub mnuTR_FrmSelectDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectDraft.Click
        GN_FormManager.TR_FrmSelectDraft_Show()
    End Sub

    ''' <summary>
    ''' This is the Draft New screen, the last of the three two-screen families.
    ''' </summary>
    Private Sub mnuTR_FrmNewDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewDraft.Click
        GN_FormManager.TR_FrmNewDraft_Show()
    End Sub

    ''' <summary>
    ''' The _2 bank transaction screens are separate from the plain BankTransaction screens above,
    ''' with their own Pay, Rec, New and Select methods. An item must call the variant its name
    ''' carries.
    ''' </summary>
    Private Sub mnuTR_FrmNewBankTransaction_2_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankTransaction_2_Pay.Click
        GN_FormManager.TR_FrmNewBankTransaction_2_Pay_Show()
    End Sub

    ''' <summary>
    ''' This is variant _2 New for receipts.
    ''' </summary>
    Private Sub mnuTR_FrmNewBankTransaction_2_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankTransaction_2_Rec.Click
        GN_FormManager.TR_FrmNewBankTransaction_2_Rec_Show()
    End Sub

    ''' <summary>
    ''' This is variant _2 Select for receipts. Here Rec comes before Pay, while the New pair above
    ''' has Pay first.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankTransaction_2_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransaction_2_Rec.Click
        GN_FormManager.TR_FrmSelectBankTransaction_2_Rec_Show()
    End Sub

    ''' <summary>
    ''' This is variant _2 Select for payments.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankTransaction_2_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransaction_2_Pay.Click
        GN_FormManager.TR_FrmSelectBankTransaction_2_Pay_Show()
    End Sub
    ''' <summary>
    ''' The plain BankBill screen and the three BankBillContrast screens are four separate methods.
    ''' The unnumbered Contrast item is not variant _1 of a series.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankBill.Click
        GN_FormManager.TR_FrmSelectBankBill_Show()
    End Sub

    Private Sub mnuTR_FrmSelectBankBillContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankBillContrast.Click
        ' This is the unnumbered BankBillContrast screen.
        GN_FormManager.TR_FrmSelectBankBillContrast_Show()
    End Sub

    Private Sub mnuTR_FrmSelectBankBillContrast_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankBillContrast_2.Click
        ' This is BankBillContrast variant _2.
        GN_FormManager.TR_FrmSelectBankBillContrast_2_Show()
    End Sub

    Private Sub mnuTR_FrmSelectBankBillContrast_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankBillContrast_3.Click
        ' BankBillContrast variant _3 is the last bank bill screen in the treasury block.
        GN_FormManager.TR_FrmSelectBankBillContrast_3_Show()
    End Sub

    '------------------------------------------------------------------------------------  WH : WareHouse

    Private Sub mnuWH_FrmNewInputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmNewInputDocH.Click
        ' Each warehouse document type comes in a New and a Select pair, and both sides of a pair
        ' call methods with matching names.
        GN_FormManager.WH_FrmNewInputDocH_Show()
    End Sub


    ''' <summary>
    ''' This is the Select half of the input document pair.
    ''' </summary>
    Private Sub mnuWH_FrmSelectInputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectInputDocH.Click
        GN_FormManager.WH_FrmSelectInputDocH_Show()
    End Sub

    ''' <summary>
    ''' Output documents have the same New and Select pairing as input documents.
    ''' </summary>
    Private Sub mnuWH_FrmNewOutputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmNewOutputDocH.Click
        GN_FormManager.WH_FrmNewOutputDocH_Show()
    End Sub


    ''' <summary>
    ''' This is the Select half of the output document pair.
    ''' </summary>
    Private Sub mnuWH_FrmSelectOutputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectOutputDocH.Click
        GN_FormManager.WH_FrmSelectOutputDocH_Show()
    End Sub

    ''' <summary>
    ''' Requests from the warehouse are the third WH document type. Its detail report appears in the
    ''' WH report block below.
    ''' </summary>
    Private Sub mnuWH_FrmNewRequestFromWarehouseH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmNewRequestFromWarehouseH.Click
        GN_FormManager.WH_FrmNewRequestFromWarehouseH_Show()
    End Sub


    ''' <summary>
    ''' This is the Select half of the warehouse request pair.
    ''' </summary>
    Private Sub mnuWH_FrmSelectRequestFromWarehouseH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectRequestFromWarehouseH.Click
        GN_FormManager.WH_FrmSelectRequestFromWarehouseH_Show()
    End Sub

    '------------------------------------------------------------------------------------- PR : Purchase

    Private Sub mnuPR_FrmNewRequestForPurchaseH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewRequestForPurchaseH.Click
        ' The purchase documents each have a New and Select pair. The report block further down
        ' gives each of them a detail report.
        GN_FormManager.PR_FrmNewRequestForPurchaseH_Show()
    End Sub

    Private Sub mnuPR_FrmSelectRequestForPurchaseH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectRequestForPurchaseH.Click
        ' This is the Select half of the purchase request pair.
        GN_FormManager.PR_FrmSelectRequestForPurchaseH_Show()
    End Sub

    ''' <summary>
    ''' This item opens a detail screen, named with D, straight from the menu. The other purchase
    ''' items here open header screens, named with H.
    ''' </summary>
    Private Sub mnuPR_FrmNewRequestForPurchaseD_Accept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewRequestForPurchaseD_Accept.Click
        GN_FormManager.PR_FrmNewRequestForPurchaseD_Accept_Show()
    End Sub

    Private Sub mnuPR_FrmNewPurchaseOrderH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewPurchaseOrderH.Click
        ' Purchase orders have their own New and Select pair.
        GN_FormManager.PR_FrmNewPurchaseOrderH_Show()
    End Sub

    Private Sub mnuPR_FrmSelectPurchaseOrderH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectPurchaseOrderH.Click
        ' This is the Select half of the purchase order pair.
        GN_FormManager.PR_FrmSelectPurchaseOrderH_Show()
    End Sub

    Private Sub mnuPR_FrmNewBeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewBeforeInvoiceH.Click
        ' BeforeInvoice exists in both PR and SL. This PR-prefixed call opens the purchase one.
        GN_FormManager.PR_FrmNewBeforeInvoiceH_Show()
    End Sub

    Private Sub mnuPR_FrmSelectBeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectBeforeInvoiceH.Click
        ' This is the Select half of the purchase BeforeInvoice pair.
        GN_FormManager.PR_FrmSelectBeforeInvoiceH_Show()
    End Sub

    Private Sub mnuPR_FrmNewOrderToBuyH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewOrderToBuyH.Click
        ' OrderToBuy is separate from PurchaseOrder, with its own pair of methods.
        GN_FormManager.PR_FrmNewOrderToBuyH_Show()
    End Sub

    Private Sub mnuPR_FrmSelectOrderToBuyH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectOrderToBuyH.Click
        ' This is the Select half of the OrderToBuy pair.
        GN_FormManager.PR_FrmSelectOrderToBuyH_Show()
    End Sub

    Private Sub mnuPR_FrmNewInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewInvoiceH.Click
        ' This is the purchase invoice New screen. Its increase and decrease type lists are the PR
        ' setup items above.
        GN_FormManager.PR_FrmNewInvoiceH_Show()
    End Sub

    Private Sub mnuPR_FrmSelectInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectInvoiceH.Click
        ' This is the purchase invoice Select screen.
        GN_FormManager.PR_FrmSelectInvoiceH_Show()
    End Sub


    Private Sub mnuPR_FrmNewInvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewInvoiceReturnH.Click
        ' This is the purchase invoice return New screen.
        GN_FormManager.PR_FrmNewInvoiceReturnH_Show()
    End Sub

    Private Sub mnuPR_FrmSelectInvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectInvoiceReturnH.Click
        ' This is the purchase invoice return Select screen.
        GN_FormManager.PR_FrmSelectInvoiceReturnH_Show()
    End Sub


    '-------------------------------------------------------------------------------------------------  SL : Sale

    Private Sub mnuSL_FrmNewPriceListH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmNewPriceListH.Click
        ' The sale document section starts with price lists, which have no purchase counterpart
        ' here.
        GN_FormManager.SL_FrmNewPriceListH_Show()
    End Sub

    Private Sub mnuSL_FrmSelectPriceListH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectPriceListH.Click
        ' This is the Select half of the price list pair.
        GN_FormManager.SL_FrmSelectPriceListH_Show()
    End Sub

    Private Sub mnuSL_FrmNewBeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmNewBeforeInvoiceH.Click
        ' This is the sale BeforeInvoice New screen. It has the same name as the purchase one,
        ' apart from the SL prefix.
        GN_FormManager.SL_FrmNewBeforeInvoiceH_Show()
    End Sub

    Private Sub mnuSL_FrmSelectBeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectBeforeInvoiceH.Click
        ' This is the sale BeforeInvoice Select screen.
        GN_FormManager.SL_FrmSelectBeforeInvoiceH_Show()
    End Sub

    Private Sub mnuSL_FrmNewInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmNewInvoiceH.Click
        ' This is the sale invoice New screen.
        GN_FormManager.SL_FrmNewInvoiceH_Show()
    End Sub

    Private Sub mnuSL_FrmSelectInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectInvoiceH.Click
        ' This is the sale invoice Select screen.
        GN_FormManager.SL_FrmSelectInvoiceH_Show()
    End Sub

    Private Sub mnuSL_FrmNewInvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmNewInvoiceReturnH.Click
        ' This is the sale invoice return New screen.
        GN_FormManager.SL_FrmNewInvoiceReturnH_Show()
    End Sub

    Private Sub mnuSL_FrmSelectInvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectInvoiceReturnH.Click
        ' This is the sale invoice return Select screen, the last sale document handler.
        GN_FormManager.SL_FrmSelectInvoiceReturnH_Show()
    End Sub


    '----------------------------------------------------------------------------------------------------  AC : Accounting

    Private Sub mnuTarazHesabha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazHesabha.Click
        ' Several report items differ in wording from the methods they call. Keep each pairing as
        ' written, because a search for one name may not find the other.
        GN_FormManager.AC_FrmReportTarazHesabha_Show()
    End Sub

    ''' <summary>
    ''' Account group totals have a report of their own, separate from the TarazHesabha one.
    ''' </summary>
    Private Sub mnuTarazAccountGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazAccountGroup.Click
        GN_FormManager.AC_FrmReportTarazAccountGroup_Show()
    End Sub

    ''' <summary>
    ''' The DaftarRozname item calls the method with the same name, with only the AC_FrmReport
    ''' prefix added.
    ''' </summary>
    Private Sub mnuDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDaftarRozname.Click
        GN_FormManager.AC_FrmReportDaftarRozname_Show()
    End Sub

    Private Sub mnuTarazAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazAccountFloat.Click
        ' The item says AccountFloat but the method says TarazShenavar, so neither name finds the
        ' other in a search.
        GN_FormManager.AC_FrmReportTarazShenavar_Show()
    End Sub

    ''' <summary>
    ''' The Project and ExpenseCenter Taraz reports keep the item name inside the method name.
    ''' </summary>
    Private Sub mnuTarazProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazProject.Click
        GN_FormManager.AC_FrmReportTarazProject_Show()
    End Sub

    ''' <summary>
    ''' This is the ExpenseCenter Taraz report.
    ''' </summary>
    Private Sub mnuTarazExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazExpenseCenter.Click
        GN_FormManager.AC_FrmReportTarazExpenseCenter_Show()
    End Sub

    ''' <summary>
    ''' The Gardesh items say ForOne where the methods they call say InOne. Gardesh items that name
    ''' a single project, expense center or account float call methods with a plural target, for
    ''' example AccountsInOneProject.
    ''' </summary>
    Private Sub mnuGardeshProjectsForOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshProjectsForOneAccount.Click
        ' There are twelve Gardesh items, one for each ordered pair drawn from Account, Project,
        ' ExpenseCenter and AccountFloat. This one is Projects within one Account, whose item is
        ' plural while its method says Project in the singular.
        GN_FormManager.AC_FrmReportGardeshProjectInOneAccount_Show()
    End Sub

    Private Sub mnuGardeshExpenseCenterInOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshExpenseCenterInOneAccount.Click
        ' Here the item already says InOne, as its method does, and both use ExpenseCenter in the
        ' singular.
        GN_FormManager.AC_FrmReportGardeshExpenseCenterInOneAccount_Show()
    End Sub

    Private Sub mnuGardeshAccountFloatInOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountFloatInOneAccount.Click
        ' This is AccountFloat within one Account. The item and the method have the same wording.
        GN_FormManager.AC_FrmReportGardeshAccountFloatInOneAccount_Show()
    End Sub

    Private Sub mnuGardeshAccountsForOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountsForOneProject.Click
        ' This handler starts the group of three reports keyed on one Project.
        GN_FormManager.AC_FrmReportGardeshAccountsInOneProject_Show()
    End Sub

    Private Sub mnuGardeshExpenseCentersForOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshExpenseCentersForOneProject.Click
        ' This is ExpenseCenters within one Project.
        GN_FormManager.AC_FrmReportGardeshExpenseCentersInOneProject_Show()
    End Sub

    Private Sub mnuGardeshAccountFloatsForOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountFloatsForOneProject.Click
        ' This is AccountFloats within one Project.
        GN_FormManager.AC_FrmReportGardeshAccountFloatsInOneProject_Show()
    End Sub

    Private Sub mnuGardeshAccountsForOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountsForOneExpenseCenter.Click
        ' This handler starts the group of three reports keyed on one ExpenseCenter.
        GN_FormManager.AC_FrmReportGardeshAccountsInOneExpenseCenter_Show()
    End Sub

    Private Sub mnuGardeshProjectsForOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshProjectsForOneExpenseCenter.Click
        ' This is Projects within one ExpenseCenter.
        GN_FormManager.AC_FrmReportGardeshProjectsInOneExpenseCenter_Show()
    End Sub

    Private Sub mnuGardeshAccountFloatsForOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountFloatsForOneExpenseCenter.Click
        ' This is AccountFloats within one ExpenseCenter.
        GN_FormManager.AC_FrmReportGardeshAccountFloatsInOneExpenseCenter_Show()
    End Sub

    Private Sub mnuGardeshAccountsForOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountsForOneAccountFloat.Click
        ' This handler starts the group of three reports keyed on one AccountFloat.
        GN_FormManager.AC_FrmReportGardeshAccountsInOneAccountFloat_Show()
    End Sub

    Private Sub mnuGardeshProjectsForOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshProjectsForOneAccountFloat.Click
        ' This is Projects within one AccountFloat.
        GN_FormManager.AC_FrmReportGardeshProjectsInOneAccountFloat_Show()
    End Sub

    Private Sub mnuGardeshExpenseCentersForOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshExpenseCentersForOneAccountFloat.Click
        ' This is ExpenseCenters within one AccountFloat, the last of the twelve Gardesh handlers.
        GN_FormManager.AC_FrmReportGardeshExpenseCentersInOneAccountFloat_Show()
    End Sub

    ''' <summary>
    ''' This item belongs to the TarazHesabha report family but calls its own method,
    ''' AC_FrmReportTarazHesabha8Sotoni, not the one behind mnuTarazHesabha.
    ''' </summary>
    Private Sub mnuTaraz8Sotoni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTaraz8Sotoni.Click
        GN_FormManager.AC_FrmReportTarazHesabha8Sotoni_Show()
    End Sub

    '-----------------------------------------------------------------------------------  TR : Treasury

    Private Sub mnuTR_FrmReportMojodiBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmReportMojodiBank.Click
        ' The treasury report items use the same TR_Frm names as the methods they call, with mnu
        ' in front.
        GN_FormManager.TR_FrmReportMojodiBank_Show()
    End Sub

    ''' <summary>
    ''' This is the Mojodi report for coffers, the counterpart of the bank report above.
    ''' </summary>
    Private Sub mnuTR_FrmReportMojodiCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmReportMojodiCoffer.Click
        GN_FormManager.TR_FrmReportMojodiCoffer_Show()
    End Sub

    ''' <summary>
    ''' BillPerson is the third treasury report. Like the others, it takes no person from the
    ''' handler.
    ''' </summary>
    Private Sub mnuTR_FrmReportBillPerson_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmReportBillPerson.Click
        GN_FormManager.TR_FrmReportBillPerson_Show()
    End Sub

    '-----------------------------------------------------------------------------------  WH : WareHouse

    Private Sub mnuWH_FrmReportStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportStock.Click
        ' The warehouse report screens are named for detail records, with D, except Stock and
        ' KardexKala, which name no document.
        GN_FormManager.WH_FrmReportStock_Show()
    End Sub

    ''' <summary>
    ''' This is KardexKala.
    ''' </summary>
    Private Sub mnuWH_FrmReportKardexKala_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportKardexKala.Click
        GN_FormManager.WH_FrmReportKardexKala_Show()
    End Sub

    ''' <summary>
    ''' This is the detail report for input documents.
    ''' </summary>
    Private Sub mnuWH_FrmReportInputDocD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportInputDocD.Click
        GN_FormManager.WH_FrmReportInputDocD_Show()
    End Sub

    ''' <summary>
    ''' This is the detail report for output documents.
    ''' </summary>
    Private Sub mnuWH_FrmReportOutputDocD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportOutputDocD.Click
        GN_FormManager.WH_FrmReportOutputDocD_Show()
    End Sub

    Private Sub mnuWH_FrmReportRequestFromWarehouseD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportRequestFromWarehouseD.Click
        ' This is the detail report for warehouse requests, the last WH report.
        GN_FormManager.WH_FrmReportRequestFromWarehouseD_Show()
    End Sub

    '------------------------------------------------------------------------------------ PR : Purchase

    Private Sub mnuPR_FrmReportRequestForPurchaseD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportRequestForPurchaseD.Click
        ' Each purchase report opens the detail report of the document type with the same name in
        ' the purchase section above.
        GN_FormManager.PR_FrmReportRequestForPurchaseD_Show()
    End Sub

    ''' <summary>
    ''' This is the purchase order detail report.
    ''' </summary>
    Private Sub mnuPR_FrmReportPurchaseOrderD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportPurchaseOrderD.Click
        GN_FormManager.PR_FrmReportPurchaseOrderD_Show()
    End Sub

    ''' <summary>
    ''' This is the purchase BeforeInvoice detail report. A sale counterpart does not appear in the
    ''' SL report block.
    ''' </summary>
    Private Sub mnuPR_FrmReportBeforeInvoiceD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportBeforeInvoiceD.Click
        GN_FormManager.PR_FrmReportBeforeInvoiceD_Show()
    End Sub

    ''' <summary>
    ''' This is the OrderToBuy detail report.
    ''' </summary>
    Private Sub mnuPR_FrmReportOrderToBuyD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportOrderToBuyD.Click
        GN_FormManager.PR_FrmReportOrderToBuyD_Show()
    End Sub

    ''' <summary>
    ''' This is the purchase invoice detail report.
    ''' </summary>
    Private Sub mnuPR_FrmReportInvoiceD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportInvoiceD.Click
        GN_FormManager.PR_FrmReportInvoiceD_Show()
    End Sub

    Private Sub mnuPR_FrmReportInvoiceReturnD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportInvoiceReturnD.Click
        ' This is the purchase invoice return detail report. It is the sixth and last PR report,
        ' one for each purchase document type with a New item above.
        GN_FormManager.PR_FrmReportInvoiceReturnD_Show()
    End Sub

    '-----------------------------------------------------------------------------------  SL : Sale

    Private Sub mnuSL_FrmReportPriceListD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmReportPriceListD.Click
        ' Sale has only the price list detail report among these items. The other sale documents
        ' above have New and Select items but no report item here.
        GN_FormManager.SL_FrmReportPriceListD_Show()
    End Sub

#End Region

End Class
