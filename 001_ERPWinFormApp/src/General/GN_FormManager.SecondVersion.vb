' Opens every screen the main ERP window launches, with one Shared sub per screen, grouped by
' module prefix. Three patterns recur. List, lookup and report screens use the form type's default
' instance, make it an MDI child of GN_FrmMainERP, then show and focus it, so repeated calls reuse
' one window. Variant screens create a new instance, give it a fixed Name and a type value such as
' a person type ID or a Pay/Rec enum, and are skipped when ClsGeneral.IsFormOpen already reports
' that name. Entry screens are created with New on each call and get no MDI parent, so several can
' be open at once. The class keeps no state of its own.
Namespace General
''' <summary>
''' Holds only Shared subs and no fields, so callers use it without an instance and every effect
''' lands on the form being opened.
''' </summary>
Public Class GN_FormManager
#Region "AC"
    ''' <summary>
    ''' Default-instance launcher: the bare form name resolves to the VB default instance, so a
    ''' second call reuses the same window and only re-shows and focuses it. After the user closes
    ''' it, the next access builds a fresh instance.
    ''' </summary>
    Public Shared Sub AC_FrmSelectAccountGroup_Show()
        With AC_FrmSelectAccountGroup
            ' Assigned before Show so the window appears inside the main frame from its first
            ' display; setting MdiParent requires GN_FrmMainERP to be an MDI container.
            .MdiParent = GN_FrmMainERP
            .Show()
            ' Focus follows Show so that a window already open behind others is brought forward by
            ' a repeated call instead of staying hidden.
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same default-instance pattern; the account tree picker and the account tree screen below are
    ''' distinct form types, so each has its own single window.
    ''' </summary>
    Public Shared Sub AC_FrmSelectAccountTreeKol_Show()
        With AC_FrmSelectAccountTreeKol
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub AC_FrmAccountTree_Show()
        With AC_FrmAccountTree
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Only a few launchers in this class set a caption; here it is reassigned on every call,
    ''' overriding the designer Text.
    ''' </summary>
    Public Shared Sub AC_FrmSelectExpenseCenter_Show()
        With AC_FrmSelectExpenseCenter
            ' Set before MdiParent and Show, so the caption is already in place when the window
            ' first appears and is reset on each later call.
            .Text = "مرکز هزینه"
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub AC_FrmExpenseCenter_Show()
        With AC_FrmExpenseCenter
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Mirrors the expense-center picker: fixed caption, then MDI attach, show and focus.
    ''' </summary>
    Public Shared Sub AC_FrmSelectProject_Show()
        With AC_FrmSelectProject
            ' Because this runs on every call, any change made to Text while the window was open
            ' is overwritten the next time the screen is requested.
            .Text = "پروژه"
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub AC_FrmProject_Show()
        With AC_FrmProject
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Float-group and float pickers are separate form types and therefore separate shared windows,
    ''' so both can be open together.
    ''' </summary>
    Public Shared Sub AC_FrmSelectAccountFloatGroup_Show()
        With AC_FrmSelectAccountFloatGroup
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub AC_FrmSelectAccountFloat_Show()
        With AC_FrmSelectAccountFloat
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Uses the same default-instance steps, so at most one such window exists per form type at any
    ''' time.
    ''' </summary>
    Public Shared Sub AC_FrmSelectAcceptDocLevel_Show()
        With AC_FrmSelectAcceptDocLevel
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "TR"
    ''' <summary>
    ''' Treasury lookups use the same pattern. Two menu entries that reach the same launcher land on
    ''' one shared window.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankAccount_Show()
        With TR_FrmSelectBankAccount
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectChequeBook_Show()
        With TR_FrmSelectChequeBook
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectCoffer_Show()
        With TR_FrmSelectCoffer
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The guaranty-type picker and its obverse variant at the next launcher are different types,
    ''' each with its own shared window.
    ''' </summary>
    Public Shared Sub TR_FrmSelectGuarantyType_Show()
        With TR_FrmSelectGuarantyType
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectGuarantyTypeObverse_Show()
        With TR_FrmSelectGuarantyTypeObverse
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectChequePrintPattern_Show()
        With TR_FrmSelectChequePrintPattern
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "GN"
    ''' <summary>
    ''' Plain person list on the default instance; the person-type launchers further down create
    ''' separately named instances, so this window and those can coexist.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_Show()
        With GN_FrmSelectPerson
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "SC"
    ''' <summary>
    ''' Security lookups follow the default-instance pattern; user and role pickers are independent
    ''' windows.
    ''' </summary>
    Public Shared Sub SC_FrmSelectUserInfo_Show()
        With SC_FrmSelectUserInfo
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub SC_FrmSelectRoles_Show()
        With SC_FrmSelectRoles
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "WF"

    ''' <summary>
    ''' Single shared workflow picker inside the main frame.
    ''' </summary>
    Public Shared Sub WF_FrmSelectWorkflow_Show()
        With WF_FrmSelectWorkflow
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "CM"
    ''' <summary>
    ''' Measure group, unit and conversion pickers are three distinct form types, so each keeps its
    ''' own single window.
    ''' </summary>
    Public Shared Sub CM_FrmSelectMeasureGroup_Show()
        With CM_FrmSelectMeasureGroup
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub CM_FrmSelectMeasureUnit_Show()
        With CM_FrmSelectMeasureUnit
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub CM_FrmSelectMeasureConvert_Show()
        With CM_FrmSelectMeasureConvert
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub CM_FrmSelectCodingSystems_Show()
        With CM_FrmSelectCodingSystems
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' One of the launchers that fixes a caption before showing; the category tree launcher that
    ''' follows sets none.
    ''' </summary>
    Public Shared Sub CM_FrmSelectGoodCategory_Show()
        With CM_FrmSelectGoodCategory
            ' Reapplied on every call, like the other fixed captions in this class.
            .Text = "طبقه بندی کالا"
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub CM_FrmGoodCategoryTree_Show()
        With CM_FrmGoodCategoryTree
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub CM_FrmSelectGood_Show()
        With CM_FrmSelectGood
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "WH"
    ''' <summary>
    ''' Warehouse lookups reuse one shared window per form type.
    ''' </summary>
    Public Shared Sub WH_FrmSelectWarehouseType_Show()
        With WH_FrmSelectWarehouseType
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub WH_FrmSelectWarehouse_Show()
        With WH_FrmSelectWarehouse
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub WH_FrmSelectStockClerk_Show()
        With WH_FrmSelectStockClerk
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "GN"
    ''' <summary>
    ''' Same default-instance steps for the fixed report picker.
    ''' </summary>
    Public Shared Sub GN_FrmSelectFix_Report_Show()
        With GN_FrmSelectFix_Report
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Variant launcher: builds a named GN_FrmSelectPersonCategoryType so the same form type can
    ''' run once per person type value, here the value 4.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Personal_Show()
        ' The string is used both as the key for the open-window check and as the new form's Name;
        ' if the two diverged, the check would never find this window and every call would add
        ' another.
        Dim _FormName As String = "GN_FrmSelectPersonCategoryType_Personal"
        ' When a window with this name is reported open, the sub returns without showing or
        ' focusing it, so the existing window keeps its position in the z-order.
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        ' A new instance, not the default one, so category windows for different person type
        ' values can be open side by side under different names.
        Dim FrmSelectPersonCategoryType As New GN_FrmSelectPersonCategoryType
        With FrmSelectPersonCategoryType
            ' Name is set before Show so the window is findable under this key as soon as it is
            ' visible.
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' Passed before Show, so the value is already set when the form's Load runs during the
            ' first display.
            .GN_Fix_PersonType_ID_ = 4
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same named-instance steps for GN_FrmSelectPerson_PersonType with the same value 4; its name
    ''' differs from the category variant, so both can be open at once.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Personal_Show()
        Dim _FormName As String = "GN_FrmSelectPerson_PersonType_Personal"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPerson_PersonType As New GN_FrmSelectPerson_PersonType
        With FrmSelectPerson_PersonType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' The person form receives the same ID as its category counterpart at the preceding
            ' launcher.
            .GN_Fix_PersonType_ID_ = 4
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "HO"
    ''' <summary>
    ''' Organization chart picker with a fixed caption; the chart tree launcher that follows is a
    ''' separate shared window.
    ''' </summary>
    Public Shared Sub HO_FrmSelectOrganizationChart_Show()
        With HO_FrmSelectOrganizationChart
            .Text = "چارت سازمانی"
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Default instance with no caption change, unlike the chart picker above it.
    ''' </summary>
    Public Shared Sub HO_FrmOrganizationChartTree_Show()
        With HO_FrmOrganizationChartTree
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Post picker: same single shared window inside the main frame.
    ''' </summary>
    Public Shared Sub HO_FrmSelectPost_Show()
        With HO_FrmSelectPost
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "GN"
    ''' <summary>
    ''' Example: the first call finds no window named GN_FrmSelectPersonCategoryType_Vendor, creates
    ''' one and passes 3; a second call sees it open and returns; calling the Supplier launcher then
    ''' still opens a separate window, because its name differs, and passes 5.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Vendor_Show()
        Dim _FormName As String = "GN_FrmSelectPersonCategoryType_Vendor"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPersonCategoryType As New GN_FrmSelectPersonCategoryType
        With FrmSelectPersonCategoryType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' Value 3 is shared with the vendor person-list launcher below, pairing the two
            ' screens.
            .GN_Fix_PersonType_ID_ = 3
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Supplier variant of the category form, keyed by its own name and passing 5.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Supplier_Show()
        Dim _FormName As String = "GN_FrmSelectPersonCategoryType_Supplier"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPersonCategoryType As New GN_FrmSelectPersonCategoryType
        With FrmSelectPersonCategoryType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = 5
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Vendor person list: same form type as the other person-type lists but a distinct name, so it
    ''' opens alongside them.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Vendor_Show()
        Dim _FormName As String = "GN_FrmSelectPerson_PersonType_Vendor"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPerson_PersonType As New GN_FrmSelectPerson_PersonType
        With FrmSelectPerson_PersonType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' Same 3 as the vendor category launcher.
            .GN_Fix_PersonType_ID_ = 3
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Supplier person list, passing 5 like the supplier category launcher.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Supplier_Show()
        Dim _FormName As String = "GN_FrmSelectPerson_PersonType_Supplier"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPerson_PersonType As New GN_FrmSelectPerson_PersonType
        With FrmSelectPerson_PersonType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = 5
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "PR"
    ''' <summary>
    ''' Purchase increase and decrease types are separate from the SL counterparts further down,
    ''' since they are different form types with their own shared windows.
    ''' </summary>
    Public Shared Sub PR_FrmSelectInvoiceIncreaseType_Show()
        With PR_FrmSelectInvoiceIncreaseType
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub PR_FrmSelectInvoiceDecreaseType_Show()
        With PR_FrmSelectInvoiceDecreaseType
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "GN"
    ''' <summary>
    ''' Customer person list under its own name, passing 2.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Customer_Show()
        Dim _FormName As String = "GN_FrmSelectPerson_PersonType_Customer"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPerson_PersonType As New GN_FrmSelectPerson_PersonType
        With FrmSelectPerson_PersonType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = 2
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Customer category window; shares value 2 with the customer person list but not its name.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Customer_Show()
        Dim _FormName As String = "GN_FrmSelectPersonCategoryType_Customer"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPersonCategoryType As New GN_FrmSelectPersonCategoryType
        With FrmSelectPersonCategoryType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = 2
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Marketer person list, passing 6; the marketer category launcher that follows uses the same
    ''' value.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Marketer_Show()
        Dim _FormName As String = "GN_FrmSelectPerson_PersonType_Marketer"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPerson_PersonType As New GN_FrmSelectPerson_PersonType
        With FrmSelectPerson_PersonType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = 6
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Marketer category window, keyed by GN_FrmSelectPersonCategoryType_Marketer.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Marketer_Show()
        Dim _FormName As String = "GN_FrmSelectPersonCategoryType_Marketer"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectPersonCategoryType As New GN_FrmSelectPersonCategoryType
        With FrmSelectPersonCategoryType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = 6
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "SL"
    ''' <summary>
    ''' Sales lookups below use the shared-window pattern until the first entry launcher.
    ''' </summary>
    Public Shared Sub SL_FrmSelectSaleCenter_Show()
        With SL_FrmSelectSaleCenter
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub SL_FrmSelectDeliveryPlace_Show()
        With SL_FrmSelectDeliveryPlace
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Sales increase type picker; a separate window from the PR one above.
    ''' </summary>
    Public Shared Sub SL_FrmSelectInvoiceIncreaseType_Show()
        With SL_FrmSelectInvoiceIncreaseType
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub SL_FrmSelectInvoiceDecreaseType_Show()
        With SL_FrmSelectInvoiceDecreaseType
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Entry launcher: With New creates a fresh instance on each call, and with no MdiParent it
    ''' opens as a top-level window, so repeated calls give independent windows, each with its own
    ''' entry.
    ''' </summary>
    Public Shared Sub SL_FrmNewPriceListH_Show()
        ' The instance is referenced only inside the With block; once shown, the open window is
        ' what keeps it in use.
        With New SL_FrmNewPriceListH
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The matching list screen uses the default instance inside the main frame, so there is one
    ''' list window however many entry windows are open.
    ''' </summary>
    Public Shared Sub SL_FrmSelectPriceListH_Show()
        With SL_FrmSelectPriceListH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Fresh top-level entry window per call, like the price-list entry launcher.
    ''' </summary>
    Public Shared Sub SL_FrmNewBeforeInvoiceH_Show()
        With New SL_FrmNewBeforeInvoiceH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub SL_FrmSelectBeforeInvoiceH_Show()
        With SL_FrmSelectBeforeInvoiceH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Sales invoice entry: a new instance on each call, with no duplicate check.
    ''' </summary>
    Public Shared Sub SL_FrmNewInvoiceH_Show()
        With New SL_FrmNewInvoiceH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub SL_FrmSelectInvoiceH_Show()
        With SL_FrmSelectInvoiceH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Return entry follows the same per-call instance rule.
    ''' </summary>
    Public Shared Sub SL_FrmNewInvoiceReturnH_Show()
        With New SL_FrmNewInvoiceReturnH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub SL_FrmSelectInvoiceReturnH_Show()
        With SL_FrmSelectInvoiceReturnH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Accounting-document pattern pickers for invoices and for invoice returns are two form types,
    ''' each with one shared window.
    ''' </summary>
    Public Shared Sub SL_FrmSelectAccDocPatternType_InvoiceH_Show()
        With SL_FrmSelectAccDocPatternType_InvoiceH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub SL_FrmSelectAccDocPatternType_InvoiceReturnH_Show()
        With SL_FrmSelectAccDocPatternType_InvoiceReturnH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "AC"

    ''' <summary>
    ''' The only launcher here that sets FormMode_, to Insert.
    ''' </summary>
    Public Shared Sub AC_FrmNewDocH_Show()
        With New AC_FrmNewDocH
            ' Set before Show so the form's loading code already sees insert mode.
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Document list on the default instance in the main frame, paired with the entry launcher
    ''' above.
    ''' </summary>
    Public Shared Sub AC_FrmSelectDocH_Show()
        With AC_FrmSelectDocH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Uses the default instance but sets no MdiParent, so there is one shared window outside the
    ''' main frame.
    ''' </summary>
    Public Shared Sub AC_FrmAutoDoc_Show()
        With AC_FrmAutoDoc
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same as the automatic-document launcher: single shared window, top-level rather than MDI
    ''' child.
    ''' </summary>
    Public Shared Sub AC_FrmCloseFinancialYear_Show()
        With AC_FrmCloseFinancialYear
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "TR"
    ''' <summary>
    ''' Unlike the received-cheque counterpart further down, no Focus call follows Show here.
    ''' </summary>
    Public Shared Sub TR_FrmNewChequePayH_Show()
        With New TR_FrmNewChequePayH
            ' Passes the main window through CalledForm_ instead of MdiParent, so the form stays
            ' top-level while still holding a reference to GN_FrmMainERP.
            .CalledForm_ = GN_FrmMainERP
            .Show()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectChequePayH_Show()
        With TR_FrmSelectChequePayH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Pay detail forms _1 to _4 are separate form types, each opened as a new top-level window on
    ''' every call.
    ''' </summary>
    Public Shared Sub TR_FrmNewChequePayD_1_Show()
        With New TR_FrmNewChequePayD_1
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequePayD_2_Show()
        With New TR_FrmNewChequePayD_2
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequePayD_3_Show()
        With New TR_FrmNewChequePayD_3
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequePayD_4_Show()
        With New TR_FrmNewChequePayD_4
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Received-cheque list: one shared window inside the main frame.
    ''' </summary>
    Public Shared Sub TR_FrmSelectChequeRecH_Show()
        With TR_FrmSelectChequeRecH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Gives CalledForm_ the main window like the pay header launcher, then shows and focuses.
    ''' </summary>
    Public Shared Sub TR_FrmNewChequeRecH_Show()
        With New TR_FrmNewChequeRecH
            .CalledForm_ = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Receive detail forms _1 to _9 are distinct types, each created fresh per call.
    ''' </summary>
    Public Shared Sub TR_FrmNewChequeRecD_1_Show()
        With New TR_FrmNewChequeRecD_1
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequeRecD_2_Show()
        With New TR_FrmNewChequeRecD_2
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequeRecD_3_Show()
        With New TR_FrmNewChequeRecD_3
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequeRecD_4_Show()
        With New TR_FrmNewChequeRecD_4
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequeRecD_5_Show()
        With New TR_FrmNewChequeRecD_5
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequeRecD_6_Show()
        With New TR_FrmNewChequeRecD_6
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequeRecD_7_Show()
        With New TR_FrmNewChequeRecD_7
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequeRecD_8_Show()
        With New TR_FrmNewChequeRecD_8
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewChequeRecD_9_Show()
        With New TR_FrmNewChequeRecD_9
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Both directions use one form type; the Pay/Rec enum set before Show and the distinct name
    ''' keep the pay and receive lists apart.
    ''' </summary>
    Public Shared Sub TR_FrmSelectSafteH_Pay_Show()
        Dim _FormName As String = "TR_FrmSelectSafteH_Pay"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectSafteH As New TR_FrmSelectSafteH
        With FrmSelectSafteH
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' The only thing besides the name that differs from the Rec variant below.
            .TR_Fix_SafteType_ID_ = ERP_Common.Enums.TR_Fix_SafteType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Receive counterpart under TR_FrmSelectSafteH_Rec, so it can be open alongside the pay list.
    ''' </summary>
    Public Shared Sub TR_FrmSelectSafteH_Rec_Show()
        Dim _FormName As String = "TR_FrmSelectSafteH_Rec"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectSafteH As New TR_FrmSelectSafteH
        With FrmSelectSafteH
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_SafteType_ID_ = ERP_Common.Enums.TR_Fix_SafteType.Rec
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Entry variant of the same idea: the enum picks the direction, but there is no name or
    ''' duplicate check, so any number may be open.
    ''' </summary>
    Public Shared Sub TR_FrmNewSafteH_Pay_Show()
        With New TR_FrmNewSafteH
            .TR_Fix_SafteType_ID_ = ERP_Common.Enums.TR_Fix_SafteType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same entry form type as the pay launcher, with the Rec value.
    ''' </summary>
    Public Shared Sub TR_FrmNewSafteH_Rec_Show()
        With New TR_FrmNewSafteH
            .TR_Fix_SafteType_ID_ = ERP_Common.Enums.TR_Fix_SafteType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Detail forms _1 and _2 are distinct types, each opened fresh per call.
    ''' </summary>
    Public Shared Sub TR_FrmNewSafteD_1_Show()
        With New TR_FrmNewSafteD_1
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewSafteD_2_Show()
        With New TR_FrmNewSafteD_2
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Cash list keyed by TR_FrmSelectCash_Rec; the Pay launcher that follows uses another name, so
    ''' both lists can be open.
    ''' </summary>
    Public Shared Sub TR_FrmSelectCash_Rec_Show()
        Dim _FormName As String = "TR_FrmSelectCash_Rec"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectCash As New TR_FrmSelectCash
        With FrmSelectCash
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' Set before Show so the list is already in receive mode when it loads.
            .TR_Fix_CashType_ID_ = ERP_Common.Enums.TR_Fix_CashType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectCash_Pay_Show()
        Dim _FormName As String = "TR_FrmSelectCash_Pay"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectCash As New TR_FrmSelectCash
        With FrmSelectCash
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_CashType_ID_ = ERP_Common.Enums.TR_Fix_CashType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' New cash entry per call with direction Pay; no duplicate check.
    ''' </summary>
    Public Shared Sub TR_FrmNewCash_Pay_Show()
        With New TR_FrmNewCash
            .TR_Fix_CashType_ID_ = ERP_Common.Enums.TR_Fix_CashType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewCash_Rec_Show()
        With New TR_FrmNewCash
            .TR_Fix_CashType_ID_ = ERP_Common.Enums.TR_Fix_CashType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Receive/pay document list: the direction enum and the distinct name separate the two windows
    ''' of this form type.
    ''' </summary>
    Public Shared Sub TR_FrmSelectRecPayH_Rec_Show()
        Dim _FormName As String = "TR_FrmSelectRecPayH_Rec"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectRecPayH As New TR_FrmSelectRecPayH
        With FrmSelectRecPayH
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Pay variant, named TR_FrmSelectRecPayH_Pay.
    ''' </summary>
    Public Shared Sub TR_FrmSelectRecPayH_Pay_Show()
        Dim _FormName As String = "TR_FrmSelectRecPayH_Pay"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectRecPayH As New TR_FrmSelectRecPayH
        With FrmSelectRecPayH
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Entry form with direction Pay; a fresh top-level window on each call.
    ''' </summary>
    Public Shared Sub TR_FrmNewRecPayH_Pay_Show()
        With New TR_FrmNewRecPayH
            .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewRecPayH_Rec_Show()
        With New TR_FrmNewRecPayH
            .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Bank transaction list for receipts under its own name.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransaction_Rec_Show()
        Dim _FormName As String = "TR_FrmSelectBankTransaction_Rec"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectBankTransaction As New TR_FrmSelectBankTransaction
        With FrmSelectBankTransaction
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Pay variant of the same list; it coexists with the receive window.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransaction_Pay_Show()
        Dim _FormName As String = "TR_FrmSelectBankTransaction_Pay"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectBankTransaction As New TR_FrmSelectBankTransaction
        With FrmSelectBankTransaction
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' New bank transaction entry with the Pay direction; not tracked by name.
    ''' </summary>
    Public Shared Sub TR_FrmNewBankTransaction_Pay_Show()
        With New TR_FrmNewBankTransaction
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewBankTransaction_Rec_Show()
        With New TR_FrmNewBankTransaction
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Bank-to-bank list shared window, paired with a per-call entry launcher.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankToBank_Show()
        With TR_FrmSelectBankToBank
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewBankToBank_Show()
        With New TR_FrmNewBankToBank
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Coffer-to-coffer list on the default instance; its entry launcher creates new instances.
    ''' </summary>
    Public Shared Sub TR_FrmSelectCofferToCoffer_Show()
        With TR_FrmSelectCofferToCoffer
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewCofferToCoffer_Show()
        With New TR_FrmNewCofferToCoffer
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Draft list in the main frame; the entry launcher that follows opens independent windows.
    ''' </summary>
    Public Shared Sub TR_FrmSelectDraft_Show()
        With TR_FrmSelectDraft
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewDraft_Show()
        With New TR_FrmNewDraft
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "TR"
    ''' <summary>
    ''' Numbered variants map to directions: the window named TR_FrmSelectBankTransactionType_1 gets
    ''' Rec, and _2 gets Pay.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransactionType_1_Show()

        ' The suffix carries no meaning to the check beyond keeping the two names distinct.
        Dim _FormName As String = "TR_FrmSelectBankTransactionType_1"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectBankTransactionType As New TR_FrmSelectBankTransactionType
        With FrmSelectBankTransactionType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' Rec for variant 1, set before Show like the other typed launchers.
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectBankTransactionType_2_Show()
        Dim _FormName As String = "TR_FrmSelectBankTransactionType_2"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim FrmSelectBankTransactionType As New TR_FrmSelectBankTransactionType
        With FrmSelectBankTransactionType
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' Pay for variant 2.
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' TR_FrmSelectBankTransaction_2 is a different form type from TR_FrmSelectBankTransaction, and
    ''' its names carry _2, so it never collides with the earlier bank transaction lists.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransaction_2_Rec_Show()
        Dim _FormName As String = "TR_FrmSelectBankTransaction_2_Rec"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim _Frm As New TR_FrmSelectBankTransaction_2
        With _Frm
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' Receive direction for this list.
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectBankTransaction_2_Pay_Show()
        Dim _FormName As String = "TR_FrmSelectBankTransaction_2_Pay"
        If ClsGeneral.IsFormOpen(_FormName) Then
            Exit Sub
        End If
        Dim _Frm As New TR_FrmSelectBankTransaction_2
        With _Frm
            .Name = _FormName
            .MdiParent = GN_FrmMainERP
            ' Pay direction under the name TR_FrmSelectBankTransaction_2_Pay.
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Entry form of the second bank transaction type, created per call with Pay.
    ''' </summary>
    Public Shared Sub TR_FrmNewBankTransaction_2_Pay_Show()
        With New TR_FrmNewBankTransaction_2
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewBankTransaction_2_Rec_Show()
        With New TR_FrmNewBankTransaction_2
            .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Bank bill list: one shared window in the main frame.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankBill_Show()
        With TR_FrmSelectBankBill
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The bank bill contrast forms, plain and _2 and _3, are three distinct types, so each has its
    ''' own shared window.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankBillContrast_Show()
        With TR_FrmSelectBankBillContrast
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub TR_FrmSelectBankBillContrast_2_Show()
        With TR_FrmSelectBankBillContrast_2
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub TR_FrmSelectBankBillContrast_3_Show()
        With TR_FrmSelectBankBillContrast_3
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "WH"
    ''' <summary>
    ''' Warehouse input entry: a new top-level window per call.
    ''' </summary>
    Public Shared Sub WH_FrmNewInputDocH_Show()

        With New WH_FrmNewInputDocH
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Input document list on the default instance, so only one list window is open.
    ''' </summary>
    Public Shared Sub WH_FrmSelectInputDocH_Show()

        With WH_FrmSelectInputDocH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Output entry follows the same per-call rule as input entry.
    ''' </summary>
    Public Shared Sub WH_FrmNewOutputDocH_Show()

        With New WH_FrmNewOutputDocH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub WH_FrmSelectOutputDocH_Show()

        With WH_FrmSelectOutputDocH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Request-from-warehouse entry, a fresh window each time; its list launcher follows.
    ''' </summary>
    Public Shared Sub WH_FrmNewRequestFromWarehouseH_Show()
        With New WH_FrmNewRequestFromWarehouseH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub WH_FrmSelectRequestFromWarehouseH_Show()
        With WH_FrmSelectRequestFromWarehouseH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "PR"
    ''' <summary>
    ''' Purchase request entry opens a new top-level window per call.
    ''' </summary>
    Public Shared Sub PR_FrmNewRequestForPurchaseH_Show()

        With New PR_FrmNewRequestForPurchaseH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub PR_FrmSelectRequestForPurchaseH_Show()

        With PR_FrmSelectRequestForPurchaseH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Despite its New prefix, this uses the default instance inside the main frame, so only one
    ''' such window is open at a time.
    ''' </summary>
    Public Shared Sub PR_FrmNewRequestForPurchaseD_Accept_Show()

        With PR_FrmNewRequestForPurchaseD_Accept
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Purchase order entry: new instance per call; the paired list is the shared window that
    ''' follows.
    ''' </summary>
    Public Shared Sub PR_FrmNewPurchaseOrderH_Show()
        With New PR_FrmNewPurchaseOrderH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub PR_FrmSelectPurchaseOrderH_Show()
        With PR_FrmSelectPurchaseOrderH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Purchase pre-invoice entry, fresh per call.
    ''' </summary>
    Public Shared Sub PR_FrmNewBeforeInvoiceH_Show()
        With New PR_FrmNewBeforeInvoiceH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub PR_FrmSelectBeforeInvoiceH_Show()
        With PR_FrmSelectBeforeInvoiceH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Order-to-buy entry, fresh per call, with a shared list launcher after it.
    ''' </summary>
    Public Shared Sub PR_FrmNewOrderToBuyH_Show()
        With New PR_FrmNewOrderToBuyH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub PR_FrmSelectOrderToBuyH_Show()
        With PR_FrmSelectOrderToBuyH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Purchase invoice entry, fresh per call.
    ''' </summary>
    Public Shared Sub PR_FrmNewInvoiceH_Show()
        With New PR_FrmNewInvoiceH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub PR_FrmSelectInvoiceH_Show()
        With PR_FrmSelectInvoiceH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Purchase invoice return entry, fresh per call.
    ''' </summary>
    Public Shared Sub PR_FrmNewInvoiceReturnH_Show()
        With New PR_FrmNewInvoiceReturnH
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub PR_FrmSelectInvoiceReturnH_Show()
        With PR_FrmSelectInvoiceReturnH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Purchase-side pattern pickers, separate types from the SL ones and each with one window.
    ''' </summary>
    Public Shared Sub PR_FrmSelectAccDocPatternType_InvoiceH_Show()
        With PR_FrmSelectAccDocPatternType_InvoiceH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub PR_FrmSelectAccDocPatternType_InvoiceReturnH_Show()
        With PR_FrmSelectAccDocPatternType_InvoiceReturnH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "Report"

#Region "AC"
#Region "AC_TARAZ"
    ''' <summary>
    ''' Report launchers from here on all use the default instance inside the main frame, so
    ''' reopening a report returns the same window until it is closed.
    ''' </summary>
    Public Shared Sub AC_FrmReportTarazHesabha_Show()

        With AC_FrmReportTarazHesabha
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportTarazAccountGroup_Show()

        With AC_FrmReportTarazAccountGroup
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Journal report: single shared window.
    ''' </summary>
    Public Shared Sub AC_FrmReportDaftarRozname_Show()

        With AC_FrmReportDaftarRozname
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportTarazShenavar_Show()

        With AC_FrmReportTarazShenavar
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Project and expense-center balance reports are separate form types with separate windows.
    ''' </summary>
    Public Shared Sub AC_FrmReportTarazProject_Show()

        With AC_FrmReportTarazProject
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub

    Public Shared Sub AC_FrmReportTarazExpenseCenter_Show()

        With AC_FrmReportTarazExpenseCenter
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
#End Region

#Region "AC_GARDESH"
    ''' <summary>
    ''' Each turnover report in this group is its own form type, so any combination can be open at
    ''' the same time.
    ''' </summary>
    Public Shared Sub AC_FrmReportGardeshProjectInOneAccount_Show()

        With AC_FrmReportGardeshProjectInOneAccount
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportGardeshExpenseCenterInOneAccount_Show()

        With AC_FrmReportGardeshExpenseCenterInOneAccount
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportGardeshAccountFloatInOneAccount_Show()

        With AC_FrmReportGardeshAccountFloatInOneAccount
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Same single-window steps, for the per-project turnover reports.
    ''' </summary>
    Public Shared Sub AC_FrmReportGardeshAccountsInOneProject_Show()

        With AC_FrmReportGardeshAccountsInOneProject
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportGardeshExpenseCentersInOneProject_Show()

        With AC_FrmReportGardeshExpenseCentersInOneProject
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportGardeshAccountFloatsInOneProject_Show()

        With AC_FrmReportGardeshAccountFloatsInOneProject
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Per-expense-center turnover reports, each one shared window.
    ''' </summary>
    Public Shared Sub AC_FrmReportGardeshAccountsInOneExpenseCenter_Show()

        With AC_FrmReportGardeshAccountsInOneExpenseCenter
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportGardeshProjectsInOneExpenseCenter_Show()

        With AC_FrmReportGardeshProjectsInOneExpenseCenter
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportGardeshAccountFloatsInOneExpenseCenter_Show()

        With AC_FrmReportGardeshAccountFloatsInOneExpenseCenter
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Per-float turnover reports, same pattern.
    ''' </summary>
    Public Shared Sub AC_FrmReportGardeshAccountsInOneAccountFloat_Show()

        With AC_FrmReportGardeshAccountsInOneAccountFloat
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportGardeshProjectsInOneAccountFloat_Show()

        With AC_FrmReportGardeshProjectsInOneAccountFloat
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub AC_FrmReportGardeshExpenseCentersInOneAccountFloat_Show()

        With AC_FrmReportGardeshExpenseCentersInOneAccountFloat
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
#End Region

#Region "AC_8Sotoni"
    ''' <summary>
    ''' Single shared window for this balance report.
    ''' </summary>
    Public Shared Sub AC_FrmReportTarazHesabha8Sotoni_Show()

        With AC_FrmReportTarazHesabha8Sotoni
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub

#End Region
#End Region

#Region "TR"
    ''' <summary>
    ''' Treasury reports: one shared window per report type.
    ''' </summary>
    Public Shared Sub TR_FrmReportMojodiBank_Show()

        With TR_FrmReportMojodiBank
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub TR_FrmReportMojodiCoffer_Show()

        With TR_FrmReportMojodiCoffer
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Person bill report, shared window in the main frame.
    ''' </summary>
    Public Shared Sub TR_FrmReportBillPerson_Show()

        With TR_FrmReportBillPerson
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
#End Region

#Region "WH"
    ''' <summary>
    ''' Warehouse reports follow the same default-instance steps.
    ''' </summary>
    Public Shared Sub WH_FrmReportStock_Show()

        With WH_FrmReportStock
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Item card report: single shared window.
    ''' </summary>
    Public Shared Sub WH_FrmReportKardexKala_Show()

        With WH_FrmReportKardexKala
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub WH_FrmReportInputDocD_Show()

        With WH_FrmReportInputDocD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub WH_FrmReportOutputDocD_Show()

        With WH_FrmReportOutputDocD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Request-from-warehouse detail report, one shared window.
    ''' </summary>
    Public Shared Sub WH_FrmReportRequestFromWarehouseD_Show()

        With WH_FrmReportRequestFromWarehouseD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
#End Region

#Region "PR"
    ''' <summary>
    ''' Purchase detail reports: one window per report type.
    ''' </summary>
    Public Shared Sub PR_FrmReportRequestForPurchaseD_Show()

        With PR_FrmReportRequestForPurchaseD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub PR_FrmReportPurchaseOrderD_Show()

        With PR_FrmReportPurchaseOrderD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub PR_FrmReportBeforeInvoiceD_Show()

        With PR_FrmReportBeforeInvoiceD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub PR_FrmReportOrderToBuyD_Show()

        With PR_FrmReportOrderToBuyD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Purchase invoice detail report; the return report that follows is a separate type.
    ''' </summary>
    Public Shared Sub PR_FrmReportInvoiceD_Show()

        With PR_FrmReportInvoiceD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub PR_FrmReportInvoiceReturnD_Show()

        With PR_FrmReportInvoiceReturnD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
#End Region

#Region "SL"
    ''' <summary>
    ''' Sales detail reports follow the same shared-window steps.
    ''' </summary>
    Public Shared Sub SL_FrmReportPriceListD_Show()

        With SL_FrmReportPriceListD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub SL_FrmReportBeforeInvoiceD_Show()

        With SL_FrmReportBeforeInvoiceD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    Public Shared Sub SL_FrmReportInvoiceD_Show()

        With SL_FrmReportInvoiceD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Last sales report: one shared window.
    ''' </summary>
    Public Shared Sub SL_FrmReportInvoiceReturnD_Show()

        With SL_FrmReportInvoiceReturnD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
#End Region

#End Region

#Region "GN"
    ''' <summary>
    ''' Locked-records list on the default instance inside the main frame.
    ''' </summary>
    Public Shared Sub GN_FrmSelectLockedRecords_Show()

        With GN_FrmSelectLockedRecords
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With

    End Sub
#End Region

    ''' <summary>
    ''' Workflow cartable: single shared window inside the main frame.
    ''' </summary>
    Public Shared Sub WF_FrmCartable_Show()
        With WF_FrmCartable
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' News window: default instance made an MDI child, shown and focused like the list screens.
    ''' </summary>
    Public Shared Sub FrmIxbeliaNews_Show()
        With FrmIxbeliaNews
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
End Class
End Namespace
