Imports ERP_Common
Imports System.Windows.Forms
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.Security
Imports ERP_WinFormApp.General
Imports WelmeviaLibrary

Namespace General
''' <summary>
''' Opens the application's screens and, for most of them, makes them child windows of the main
''' window GN_FrmMainERP. Three patterns recur. List and report screens use Visual Basic's default
''' form instance, so repeated calls reuse one object and show and focus it again. Entry screens are
''' created with New on every call and get no MDI parent here, so any number can be open. Screens
''' that one class serves in several variants first ask ClsGeneral.IsFormOpen about a fixed name and
''' return if it answers True; otherwise they create a new instance carrying that Name and set its
''' type property (person type, pay or receive, bank transaction type) before Show. Every member is
''' Shared and holds no state of its own, and BN_MojodiSandoghCurrentUser_Show chains settings and
''' account-tree lookups before it opens a preset, locked ledger view.
''' </summary>
Public Class GN_FormManager
#Region "AC"
    ''' <summary>
    ''' Default-instance pattern used throughout this class: the class name stands for the project's
    ''' default form object. My.Forms recreates that object after it has been closed and disposed.
    ''' So a call while the form is open reuses the same window, and a call after closing gets a
    ''' fresh one. ApplyLanguage runs before the form is attached or shown.
    ''' </summary>
    Public Shared Sub AC_FrmSelectAccountGroup_Show()
        With AC_FrmSelectAccountGroup
            .ApplyLanguage()
            ' Setting MdiParent makes the form a child window inside GN_FrmMainERP. Windows Forms
            ' throws if the target is not an MDI container, so the main form must already be one
            ' whenever any of these subs run.
            .MdiParent = GN_FrmMainERP
            .Show()
            ' Focus follows Show because a control can only take focus once it is visible and
            ' enabled; called before Show, Focus would do nothing.
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same default-instance steps as the account-group selector: prepare language, attach, show,
    ''' focus.
    ''' </summary>
    Public Shared Sub AC_FrmSelectAccountTreeKol_Show()
        With AC_FrmSelectAccountTreeKol
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The account tree screen uses the same reuse-or-recreate behaviour of the default instance,
    ''' so there is only ever one tree window at a time.
    ''' </summary>
    Public Shared Sub AC_FrmAccountTree_Show()
        With AC_FrmAccountTree
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Unlike the neighbouring selectors, this one overrides the caption after ApplyLanguage.
    ''' </summary>
    Public Shared Sub AC_FrmSelectExpenseCenter_Show()
        With AC_FrmSelectExpenseCenter
            .ApplyLanguage()
            ' The caption is chosen after ApplyLanguage, so for Farsi, English and Arabic this
            ' text is the one that stands. Any other CurrentLanguage value matches no Case and
            ' leaves the caption as it was before this block.
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    .Text = "مرکز هزینه"
                Case Enums.Language.English
                    .Text = "Cost center"
                Case Enums.Language.Arabic
                    .Text = "مركز التكلفة"
            End Select
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Plain default-instance open, with no caption override, unlike the cost-center selector
    ''' above.
    ''' </summary>
    Public Shared Sub AC_FrmExpenseCenter_Show()
        With AC_FrmExpenseCenter
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Same caption step as the cost-center selector, with project captions in the three supported
    ''' languages, applied after ApplyLanguage.
    ''' </summary>
    Public Shared Sub AC_FrmSelectProject_Show()
        With AC_FrmSelectProject
            .ApplyLanguage()
            ' The Select Case compares against Enums.Language values. A language added to that
            ' enum without a Case here keeps whatever caption the form already had.
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    .Text = "پروژه"
                Case Enums.Language.English
                    .Text = "Project"
                Case Enums.Language.Arabic
                    .Text = "مشروع"
            End Select
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Project entry screen opened as a single reused default instance.
    ''' </summary>
    Public Shared Sub AC_FrmProject_Show()
        With AC_FrmProject
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Float-account group and float-account selectors follow the plain default-instance pattern
    ''' with ApplyLanguage.
    ''' </summary>
    Public Shared Sub AC_FrmSelectAccountFloatGroup_Show()
        With AC_FrmSelectAccountFloatGroup
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub AC_FrmSelectAccountFloat_Show()
        With AC_FrmSelectAccountFloat
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Document-acceptance-level selector: plain default-instance open with ApplyLanguage.
    ''' </summary>
    Public Shared Sub AC_FrmSelectAcceptDocLevel_Show()
        With AC_FrmSelectAcceptDocLevel
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "TR"
    ''' <summary>
    ''' The treasury selectors skip ApplyLanguage. They only attach, show and focus the default
    ''' instance, so the caption and texts are whatever the form sets for itself.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankAccount_Show()
        With TR_FrmSelectBankAccount
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmSelectBankAccountPOS_Show()
        With TR_FrmSelectBankAccountPOS
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Cheque-book selector, same treasury default-instance steps.
    ''' </summary>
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
    ''' Guaranty-type selectors: two separate classes, each with its own default instance, so both
    ''' can be open at once.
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
    ''' <summary>
    ''' Cheque print pattern selector, default instance, no language step.
    ''' </summary>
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
    ''' Person selector without a person type. It is a default instance, separate from the guarded,
    ''' per-type person lists further down.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_Show()
        With GN_FrmSelectPerson
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Takes the system whose special accounts are listed, but the guard name is fixed. Only one
    ''' instance opened by this sub exists at a time, whatever the argument. A call while it is open
    ''' returns at once, and the new GN_Fix_Systems_ID_ value is not applied to the open form.
    ''' </summary>
    Public Shared Sub GN_FrmSelectFix_SpecialAccounts_Show(ByVal GN_Fix_Systems_ID_ As Enums.GN_Fix_Systems)
        ' Initialised to an empty string and then overwritten at once; only the second value is
        ' ever used.
        Dim FormName As String = ""

        FormName = "GN_FrmSelectFix_SpecialAccounts"

        ' When the guard answers True, the sub returns without calling Show or Focus, so this call
        ' does not bring the existing window forward.
        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        ' A new instance rather than the default one, so that a Name can be assigned and the guard
        ' above can be asked about it on later calls.
        Dim frm As New GN_FrmSelectFix_SpecialAccounts
        With frm
            ' Set before Show, so the value is already in place when the form's Load event runs on
            ' first display.
            .GN_Fix_Systems_ID = GN_Fix_Systems_ID_
            ' Name carries the same string that the guard checks. That string is what ties this
            ' instance to later calls of this sub.
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "SC"
    ''' <summary>
    ''' Security screens for users and roles: default-instance steps without ApplyLanguage.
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
    ''' Workflow selector, default instance.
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
    ''' The measure group, unit and conversion selectors are three classes, each with one reused
    ''' default instance.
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

    ''' <summary>
    ''' Coding-systems selector, default instance.
    ''' </summary>
    Public Shared Sub CM_FrmSelectCodingSystems_Show()
        With CM_FrmSelectCodingSystems
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' The caption is set to a fixed Farsi text before Show on every call, whatever CurrentLanguage
    ''' holds, because no ApplyLanguage call or language switch is made here.
    ''' </summary>
    Public Shared Sub CM_FrmSelectGoodCategory_Show()
        With CM_FrmSelectGoodCategory
            .Text = "طبقه بندی کالا"
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Good category tree, plain default instance, no caption override.
    ''' </summary>
    Public Shared Sub CM_FrmGoodCategoryTree_Show()
        With CM_FrmGoodCategoryTree
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Good selector, default instance.
    ''' </summary>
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
    ''' The warehouse type, warehouse and stock clerk selectors use plain default instances.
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

#Region "Gn_FrmSelectFix_Report"
    ''' <summary>
    ''' Report-definition selector, default instance.
    ''' </summary>
    Public Shared Sub GN_FrmSelectFix_Report_Show()
        With GN_FrmSelectFix_Report
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "GN PersonCategoryType"
    ''' <summary>
    ''' One class, GN_FrmSelectPersonCategoryType, serves several person types, and each type has
    ''' its own guard name. For example, the Personal and Vendor variants can be open side by side,
    ''' while a second Personal call while the first is open does nothing.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Personal_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPersonCategoryType_Personal"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPersonCategoryType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            ' The person type is set after MdiParent but before Show, so it is in place before the
            ' form loads.
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Personal
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same scheme for the person-list class GN_FrmSelectPerson_PersonType. Its names differ from
    ''' the category-type names, so a person list and a category list of the same type do not block
    ''' each other.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Personal_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPerson_PersonType_Personal"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPerson_PersonType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            ' Personal is the type this variant passes. The Vendor, Supplier, Customer and
            ' Marketer subs differ from this one only in the guard name and this value.
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Personal
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "HO"
    ''' <summary>
    ''' A fixed Farsi caption is set before Show on every call, with no language switch, like the
    ''' good-category selector.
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
    ''' Organization chart tree: default instance, no caption override.
    ''' </summary>
    Public Shared Sub HO_FrmOrganizationChartTree_Show()
        With HO_FrmOrganizationChartTree
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Post selector, default instance.
    ''' </summary>
    Public Shared Sub HO_FrmSelectPost_Show()
        With HO_FrmSelectPost
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "GN Vendor"
    ''' <summary>
    ''' Vendor variant of the category-type screen, guarded under its own name.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Vendor_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPersonCategoryType_Vendor"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPersonCategoryType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Supplier variant. Its guard name differs from Vendor's, so both can be open at once even
    ''' though they share a class.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Supplier_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPersonCategoryType_Supplier"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPersonCategoryType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Vendor person list, guarded separately from the Vendor category-type screen above.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Vendor_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPerson_PersonType_Vendor"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPerson_PersonType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Supplier person list, its own guard name and type value.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Supplier_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPerson_PersonType_Supplier"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPerson_PersonType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "PR"
    ''' <summary>
    ''' Purchasing invoice increase and decrease type selectors: plain default instances. They are
    ''' separate classes from the sales ones below, so the purchasing and sales variants do not
    ''' share windows.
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

#Region "GN Customer"
    ''' <summary>
    ''' Customer person list, guarded under its own name.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Customer_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPerson_PersonType_Customer"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPerson_PersonType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
            .Show()
            .Focus()
        End With
    End Sub


    ''' <summary>
    ''' Customer category-type screen. Its guard string differs from the person list's, so both can
    ''' be open together.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Customer_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPersonCategoryType_Customer"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPersonCategoryType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "GN Marketer"
    ''' <summary>
    ''' Marketer person list, same guarded pattern.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPerson_PersonType_Marketer_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPerson_PersonType_Marketer"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPerson_PersonType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
            .Show()
            .Focus()
        End With
    End Sub


    ''' <summary>
    ''' Marketer category-type screen, same guarded pattern with its own name.
    ''' </summary>
    Public Shared Sub GN_FrmSelectPersonCategoryType_Marketer_Show()
        Dim FormName As String = ""

        FormName = "GN_FrmSelectPersonCategoryType_Marketer"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New GN_FrmSelectPersonCategoryType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "SL"
    ''' <summary>
    ''' Sales-center and delivery-place selectors, plain default instances.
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
    ''' Sales invoice increase and decrease type selectors, default instances distinct from the
    ''' purchasing ones.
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
    ''' Entry pattern: a new instance on every call, with no MdiParent set here. Each call adds
    ''' another separate top-level window, and nothing in this sub limits how many are open. The
    ''' With block holds the only reference this sub keeps.
    ''' </summary>
    Public Shared Sub SL_FrmNewPriceListH_Show()
        With New SL_FrmNewPriceListH
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The matching list screen is a single MDI child default instance, in contrast to the
    ''' unlimited entry windows opened by the sub above.
    ''' </summary>
    Public Shared Sub SL_FrmSelectPriceListH_Show()
        With SL_FrmSelectPriceListH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' New pre-invoice entry: a fresh top-level instance per call, with no settings passed.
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
    ''' New sales invoice: a fresh top-level instance per call.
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
    ''' New sales return invoice: a fresh top-level instance per call.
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
    ''' Accounting-document pattern selectors for sales invoices and returns: two classes, each one
    ''' default instance.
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

#Region "BN FrmSelectFix_AccountType1"
    ''' <summary>
    ''' Guarded even though only one variant exists. Repeated calls neither create a second copy nor
    ''' refocus the first one.
    ''' </summary>
    Public Shared Sub BN_FrmSelectFix_AccountType1_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmSelectFix_AccountType1"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmSelectFix_AccountType1
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "AC"
    ''' <summary>
    ''' New accounting document: ApplyLanguage, then the mode, then Show. Each call opens another
    ''' independent top-level window, not an MDI child.
    ''' </summary>
    Public Shared Sub AC_FrmNewDocH_Show()
        With New AC_FrmNewDocH
            .ApplyLanguage()
            ' The NewForm mode is set before Show, so it is already in place when the form's Load
            ' handler runs.
            .FormMode_ = Enums.FrmNewEditModes.NewForm
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The document list is the default instance with ApplyLanguage, attached as an MDI child.
    ''' </summary>
    Public Shared Sub AC_FrmSelectDocH_Show()
        With AC_FrmSelectDocH
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Default instance without MdiParent. One shared window exists, reused on repeated calls, but
    ''' this sub does not make it a child of the main window.
    ''' </summary>
    Public Shared Sub AC_FrmAutoDoc_Show()
        With AC_FrmAutoDoc
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Year-closing screen: same default-instance, non-child handling as the automatic-document
    ''' screen.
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
    ''' Hands the main form in as CalledForm_ instead of making it the MDI parent. No Focus follows
    ''' Show, unlike the cheque-receipt counterpart.
    ''' </summary>
    Public Shared Sub TR_FrmNewChequePayH_Show()
        With New TR_FrmNewChequePayH
            .CalledForm_ = GN_FrmMainERP
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Paid-cheque list, default instance as an MDI child.
    ''' </summary>
    Public Shared Sub TR_FrmSelectChequePayH_Show()
        With TR_FrmSelectChequePayH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The numbered detail entry screens _1 to _4 are separate classes. Each call opens a fresh
    ''' top-level instance with nothing passed in.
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
    ''' Received-cheque list, default instance as an MDI child.
    ''' </summary>
    Public Shared Sub TR_FrmSelectChequeRecH_Show()
        With TR_FrmSelectChequeRecH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same CalledForm_ hand-over as the paid-cheque entry, but followed by Focus.
    ''' </summary>
    Public Shared Sub TR_FrmNewChequeRecH_Show()
        With New TR_FrmNewChequeRecH
            .CalledForm_ = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Received-cheque detail screens _1 to _9: separate classes, each opened as a new top-level
    ''' instance per call.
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
    ''' One class, TR_FrmSelectSafteH, under two guard names. A Pay call while the Pay copy is open
    ''' returns, while a Rec call still opens its own copy.
    ''' </summary>
    Public Shared Sub TR_FrmSelectSafteH_Pay_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectSafteH_Pay"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectSafteH
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            ' The Pay/Rec type is set before Show so the form sees it on load. Rec is the only
            ' other value passed in this class.
            .TR_Fix_SafteType_ID_ = Enums.TR_Fix_SafteType.Pay
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Receive variant of the list above, guarded as TR_FrmSelectSafteH_Rec.
    ''' </summary>
    Public Shared Sub TR_FrmSelectSafteH_Rec_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectSafteH_Rec"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectSafteH
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_SafteType_ID_ = Enums.TR_Fix_SafteType.Rec
            .Show()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Unguarded entry: each call opens another Pay entry window as a top-level form.
    ''' </summary>
    Public Shared Sub TR_FrmNewSafteH_Pay_Show()
        With New TR_FrmNewSafteH
            .TR_Fix_SafteType_ID_ = Enums.TR_Fix_SafteType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Receive entry: the same class as Pay with the other type value, also unguarded.
    ''' </summary>
    Public Shared Sub TR_FrmNewSafteH_Rec_Show()
        With New TR_FrmNewSafteH
            .TR_Fix_SafteType_ID_ = Enums.TR_Fix_SafteType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The Safte detail screens _1 and _2 open as fresh instances per call.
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
    ''' Cash list, receive variant. Both cash variants share TR_FrmSelectCash and differ only in the
    ''' guard name and the TR_Fix_CashType_ID_ value.
    ''' </summary>
    Public Shared Sub TR_FrmSelectCash_Rec_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectCash_Rec"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectCash
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_CashType_ID_ = Enums.TR_Fix_CashType.Rec
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Pay variant of the cash list, guarded separately from Rec.
    ''' </summary>
    Public Shared Sub TR_FrmSelectCash_Pay_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectCash_Pay"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectCash
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_CashType_ID_ = Enums.TR_Fix_CashType.Pay
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Cash entry windows, Pay here and Rec below: new top-level instances on every call, with the
    ''' type set before Show.
    ''' </summary>
    Public Shared Sub TR_FrmNewCash_Pay_Show()
        With New TR_FrmNewCash
            .TR_Fix_CashType_ID_ = Enums.TR_Fix_CashType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewCash_Rec_Show()
        With New TR_FrmNewCash
            .TR_Fix_CashType_ID_ = Enums.TR_Fix_CashType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Receipt/payment list, receive variant, guarded as TR_FrmSelectRecPayH_Rec.
    ''' </summary>
    Public Shared Sub TR_FrmSelectRecPayH_Rec_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectRecPayH_Rec"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectRecPayH
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_RecPayType_ID_ = Enums.TR_Fix_RecPayType.Rec
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Payment variant, same class, different name and type.
    ''' </summary>
    Public Shared Sub TR_FrmSelectRecPayH_Pay_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectRecPayH_Pay"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectRecPayH
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_RecPayType_ID_ = Enums.TR_Fix_RecPayType.Pay
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Receipt/payment entry windows: unguarded new instances, with the type set before Show.
    ''' </summary>
    Public Shared Sub TR_FrmNewRecPayH_Pay_Show()
        With New TR_FrmNewRecPayH
            .TR_Fix_RecPayType_ID_ = Enums.TR_Fix_RecPayType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewRecPayH_Rec_Show()
        With New TR_FrmNewRecPayH
            .TR_Fix_RecPayType_ID_ = Enums.TR_Fix_RecPayType.Rec
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Bank transaction list, receive variant, guarded under its own name.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransaction_Rec_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectBankTransaction_Rec"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectBankTransaction
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Bank transaction list, pay variant.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransaction_Pay_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectBankTransaction_Pay"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectBankTransaction
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Bank transaction entry windows: new instances per call, Pay here and Rec below.
    ''' </summary>
    Public Shared Sub TR_FrmNewBankTransaction_Pay_Show()
        With New TR_FrmNewBankTransaction
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub TR_FrmNewBankTransaction_Rec_Show()
        With New TR_FrmNewBankTransaction
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Bank-to-bank list, default instance as an MDI child.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankToBank_Show()
        With TR_FrmSelectBankToBank
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Bank-to-bank entry: a fresh top-level instance per call.
    ''' </summary>
    Public Shared Sub TR_FrmNewBankToBank_Show()
        With New TR_FrmNewBankToBank
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The coffer-to-coffer list and entry follow the same list/entry split as bank-to-bank.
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
    ''' The draft list is the default instance; the draft entry below is a new instance per call.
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





    ''' <summary>
    ''' The guard names carry a numeric suffix instead of Rec/Pay. _1 maps to Rec and _2 to Pay, so
    ''' the suffix in the name keeps the two copies apart.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransactionType_1_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectBankTransactionType_1"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectBankTransactionType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            ' Rec is the value for the _1 name; the _2 sub passes Pay.
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Pay variant of the transaction-type list, guarded as TR_FrmSelectBankTransactionType_2.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransactionType_2_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectBankTransactionType_2"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectBankTransactionType
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With

    End Sub


    ''' <summary>
    ''' A second bank transaction family, with its own class and guard names. Its names do not
    ''' collide with TR_FrmSelectBankTransaction_Rec, so a list from each family can be open
    ''' together.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransaction_2_Rec_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectBankTransaction_2_Rec"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectBankTransaction_2
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Pay variant of the second family, guarded separately from its Rec variant.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankTransaction_2_Pay_Show()
        Dim FormName As String = ""

        FormName = "TR_FrmSelectBankTransaction_2_Pay"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New TR_FrmSelectBankTransaction_2
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Entry windows of the second family: unguarded, new per call, with the type set before Show.
    ''' </summary>
    Public Shared Sub TR_FrmNewBankTransaction_2_Pay_Show()
        With New TR_FrmNewBankTransaction_2
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Pay
            .Show()
            .Focus()
        End With
    End Sub


    Public Shared Sub TR_FrmNewBankTransaction_2_Rec_Show()
        With New TR_FrmNewBankTransaction_2
            .TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Rec
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Bank bill list, default instance.
    ''' </summary>
    Public Shared Sub TR_FrmSelectBankBill_Show()
        With TR_FrmSelectBankBill
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The bank bill reconciliation screens (plain, _2 and _3) are three classes, each with one
    ''' reused default instance.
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
    ''' Warehouse input document entry: a new top-level instance per call.
    ''' </summary>
    Public Shared Sub WH_FrmNewInputDocH_Show()
        With New WH_FrmNewInputDocH
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Input document list, default MDI child instance.
    ''' </summary>
    Public Shared Sub WH_FrmSelectInputDocH_Show()
        With WH_FrmSelectInputDocH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Output document entry and list follow the same split.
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
    ''' Warehouse request entry is new per call, and its list below is a single default instance.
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
    ''' Purchase request entry: a fresh top-level instance per call.
    ''' </summary>
    Public Shared Sub PR_FrmNewRequestForPurchaseH_Show()
        With New PR_FrmNewRequestForPurchaseH
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Purchase request list, default MDI child instance.
    ''' </summary>
    Public Shared Sub PR_FrmSelectRequestForPurchaseH_Show()
        With PR_FrmSelectRequestForPurchaseH
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Unlike the other purchasing entry screens, the acceptance screen uses the default instance
    ''' as an MDI child. Only one exists, and a repeated call reuses it.
    ''' </summary>
    Public Shared Sub PR_FrmNewRequestForPurchaseD_Accept_Show()
        With PR_FrmNewRequestForPurchaseD_Accept
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Purchase order entry is new per call, and its list is a single default instance.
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
    ''' Purchasing pre-invoice entry and list, same entry/list split.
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
    ''' Order-to-buy entry and list, same entry/list split.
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
    ''' Purchase invoice entry and list, same entry/list split.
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
    ''' Purchase return entry and list, same entry/list split.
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
    ''' Accounting-document pattern selectors for purchase invoices and returns, separate from the
    ''' sales pattern selectors.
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

#Region "BN FrmNewCustomer_1"
    ''' <summary>
    ''' Banking customer entry, guarded so that only one copy opened by this sub exists.
    ''' </summary>
    Public Shared Sub BN_FrmNewCustomer_1_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmNewCustomer_1"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmNewCustomer_1
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "BN FrmNewAccountTransaction_1"
    ''' <summary>
    ''' Account transaction entry, guarded under its own name.
    ''' </summary>
    Public Shared Sub BN_FrmNewAccountTransaction_1_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmNewAccountTransaction_1"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmNewAccountTransaction_1
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "BN FrmSelectChequeRecH_1"
    ''' <summary>
    ''' Received-cheque list for banking, guarded. It is a different class from the treasury
    ''' received-cheque list.
    ''' </summary>
    Public Shared Sub BN_FrmSelectChequeRecH_1_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmSelectChequeRecH_1"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmSelectChequeRecH_1
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "BN FrmSelectCustomersRelations"
    ''' <summary>
    ''' Customer relations list, guarded.
    ''' </summary>
    Public Shared Sub BN_FrmSelectCustomersRelations_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmSelectCustomersRelations"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmSelectCustomersRelations
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "BN FrmSelectLoanRequestH"
    ''' <summary>
    ''' Loan request list, guarded.
    ''' </summary>
    Public Shared Sub BN_FrmSelectLoanRequestH_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmSelectLoanRequestH"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmSelectLoanRequestH
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "گزارشات و مستندات"

#Region "گزارشات و مستندات - حسابداری"

    ''' <summary>
    ''' The first accounting report screens in this region call ApplyLanguage before attaching; the
    ''' Gardesh screens further down do not.
    ''' </summary>
    Public Shared Sub AC_FrmReportTarazHesabha_Show()
        With AC_FrmReportTarazHesabha
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub AC_FrmReportTarazAccountGroup_Show()
        With AC_FrmReportTarazAccountGroup
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Ledger-style report opened as the default instance. BN_MojodiSandoghCurrentUser_Show opens a
    ''' separate new instance of the ledger class instead.
    ''' </summary>
    Public Shared Sub AC_FrmReportDaftarRozname_Show()
        With AC_FrmReportDaftarRozname
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Default instance of the account ledger report, with ApplyLanguage. It is unrelated to the
    ''' preset instance that the current-user coffer shortcut creates.
    ''' </summary>
    Public Shared Sub AC_FrmReportDaftarHesab_Show()
        With AC_FrmReportDaftarHesab
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub AC_FrmReportTarazShenavar_Show()
        With AC_FrmReportTarazShenavar
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub AC_FrmReportTarazProject_Show()
        With AC_FrmReportTarazProject
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    Public Shared Sub AC_FrmReportTarazExpenseCenter_Show()
        With AC_FrmReportTarazExpenseCenter
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Gardesh report screens: plain default instances with no ApplyLanguage call, each a separate
    ''' class.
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
    ''' Project-centred Gardesh reports follow the same default-instance steps.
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
    ''' Expense-center-centred Gardesh reports, same steps.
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
    ''' Float-account-centred Gardesh reports, same steps.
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

    ''' <summary>
    ''' This report goes back to calling ApplyLanguage, like the other Taraz reports.
    ''' </summary>
    Public Shared Sub AC_FrmReportTarazHesabha8Sotoni_Show()
        With AC_FrmReportTarazHesabha8Sotoni
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "گزارشات و مستندات - خزانه"

    ''' <summary>
    ''' Treasury reports: default instances with no language step.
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

    Public Shared Sub TR_FrmReportBillPerson_Show()
        With TR_FrmReportBillPerson
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "گزارشات و مستندات - انبارداری"

    ''' <summary>
    ''' Warehouse reports, default instances.
    ''' </summary>
    Public Shared Sub WH_FrmReportStock_Show()
        With WH_FrmReportStock
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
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

    Public Shared Sub WH_FrmReportRequestFromWarehouseD_Show()
        With WH_FrmReportRequestFromWarehouseD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "گزارشات و مستندات - خرید"

    ''' <summary>
    ''' Purchasing reports, default instances.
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

#Region "گزارشات و مستندات - فروش"

    ''' <summary>
    ''' Sales reports, default instances.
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

    Public Shared Sub SL_FrmReportInvoiceReturnD_Show()
        With SL_FrmReportInvoiceReturnD
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "گزارشات و مستندات - بازرگانی"

    ''' <summary>
    ''' Banking reports are guarded, new named instances, unlike the default-instance reports above.
    ''' </summary>
    Public Shared Sub BN_FrmReportAccountTransaction_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmReportAccountTransaction"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmReportAccountTransaction
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Account-transaction report, guarded under its own name.
    ''' </summary>
    Public Shared Sub BN_FrmReportAccountTransactionRozname_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmReportAccountTransactionRozname"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmReportAccountTransactionRozname
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Customer selector for banking, guarded.
    ''' </summary>
    Public Shared Sub BN_FrmSelectCustomer_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmSelectCustomer"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmSelectCustomer
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub


    ''' <summary>
    ''' The numbered account reports are two classes with two guard names, so both can be open
    ''' together.
    ''' </summary>
    Public Shared Sub BN_FrmReportAccount_1_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmReportAccount_1"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmReportAccount_1
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    Public Shared Sub BN_FrmReportAccount_2_Show()
        Dim FormName As String = ""

        FormName = "BN_FrmReportAccount_2"

        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        Dim frm As New BN_FrmReportAccount_2
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Five steps: coffer of the signed-in user, the account-tree row for that coffer, that row's
    ''' full code and name, the open-window guard, then a preset ledger window. Any lookup that
    ''' returns -1 reports an error and opens nothing. The guard comes after all lookups, so the
    ''' database work and any error message still happen when the window is already open.
    ''' </summary>
    Public Shared Sub BN_MojodiSandoghCurrentUser_Show()
        Dim FormName As String

        ' The current user's RowID from ERP_Common.PublicVariables.CurrentUserInfo_ is the key, so
        ' that object must describe the signed-in user before this runs.
        Dim SC_AppUserSettings_ As New SC_AppUserSettings
        Dim TR_Coffer_ID_ As Long
        TR_Coffer_ID_ = SC_AppUserSettings_.Get_TR_Coffer_ID(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
        ' -1 is the only value treated as not found; any other value, including 0, goes on to the
        ' account lookup as a coffer ID.
        If TR_Coffer_ID_ = -1 Then
            ' Reports through Msg.Err and returns before any account-tree lookup is made.
            Msg.Err("صندوق پیش فرض کاربر جاری یافت نشد", "خطا")
            Exit Sub
        End If

        Dim AC_AccountTree_ForOtherParts_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts
        Dim AC_AccountTree_ID_ As Long
        ' The account-tree row comes from a fixed first argument and the coffer ID. For coffer ID
        ' 12, the call is Get_AC_AccountTree_ID(5, 12).
        AC_AccountTree_ID_ = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(5, TR_Coffer_ID_) 'موجودی صندوق
        ' -1 again means not found, and nothing after this point runs.
        If AC_AccountTree_ID_ = -1 Then
            Msg.Err("سر فصل حسابداری مربوط به موجودی صندوق یافت نشد", "خطا")
            Exit Sub
        End If

        Dim AC_AccountTree As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        ' The full code and name are read only for display in the form's text boxes. The report
        ' itself receives the ID through AC_AccountTree_ID_.
        Dim AC_AccountTree_ID_C As String = AC_AccountTree.Get_FullRowCode(AC_AccountTree_ID_)
        Dim AC_AccountTree_N As String = AC_AccountTree.Get_FullRowName(AC_AccountTree_ID_)

        FormName = ""

        FormName = "BN_MojodiSandoghCurrentUser"

        ' Named guard: a second call while this preset window is open returns here, after the
        ' lookups above have already run.
        If ClsGeneral.IsFormOpen(FormName) Then Exit Sub

        ' A new instance of the ledger report class, not its default instance. This preset view
        ' and the ledger opened by AC_FrmReportDaftarHesab_Show can be open at the same time
        ' without sharing filters.
        Dim frm As New AC_FrmReportDaftarHesab
        With frm
            .Name = FormName
            .MdiParent = GN_FrmMainERP
            ' The ID is what selects the account, while the two text boxes below only show its
            ' code and name.
            .AC_AccountTree_ID_ = AC_AccountTree_ID_
            .txtAC_AccountTree_ID_C.Text = AC_AccountTree_ID_C
            .txtAC_AccountTree_ID_N.Text = AC_AccountTree_N
            ' Both account buttons are disabled, so the account can be neither swapped nor cleared
            ' and the view stays on this coffer's account.
            .btnSelect_Account.Enabled = False
            .btnRemove_Account.Enabled = False
            ' The date filter is switched on with date mode chosen. Both bounds get the same
            ' WelmeviaLibrary.FarsiDate.strFarsiDate value, so the range starts and ends on a single
            ' day.
            .chkFilter_FDateOrDocNo.Checked = True
            .optFDate.Checked = True
            .FarsiDate_1 = WelmeviaLibrary.FarsiDate.strFarsiDate
            .FarsiDate_2 = WelmeviaLibrary.FarsiDate.strFarsiDate
            ' The whole filter panel is disabled after presetting, so the user cannot change the
            ' account, mode or dates in this window.
            .PanelFilter.Enabled = False

            ' GridEX columns are looked up by key in CurrentTable, so these keys must exist in the
            ' form's grid layout.
            .GridEX1.CurrentTable.Columns("AC_DocH_RowDesc").Visible = False
            .GridEX1.CurrentTable.Columns("FullRowCode").Visible = False
            .GridEX1.CurrentTable.Columns("FullRowName").Visible = False
            ' RowDesc is given a width of 500 after three columns are hidden.
            .GridEX1.CurrentTable.Columns("RowDesc").Width = 500
            ' Set to True before Show, so the flag is already in place when the form's Load
            ' handler runs on first display.
            .IsLoadData_On_FormLoad_ = True
            ' The caption is a fixed Farsi text, and ApplyLanguage is not called for this
            ' instance, unlike AC_FrmReportDaftarHesab_Show.
            .Text = "موجودی صندوق کاربر جاری"
            .Show()
            .Focus()
        End With

    End Sub

#End Region

#Region "جستجو - SearchResults"

    ''' <summary>
    ''' Locked-records list: default instance with ApplyLanguage, attached as an MDI child.
    ''' </summary>
    Public Shared Sub GN_FrmSelectLockedRecords_Show()
        With GN_FrmSelectLockedRecords
            .ApplyLanguage()
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "کارتابل - Cartable"

    ''' <summary>
    ''' Workflow cartable, default MDI child instance.
    ''' </summary>
    Public Shared Sub WF_FrmCartable_Show()
        With WF_FrmCartable
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' FrmIxbeliaNews is opened as its default instance inside the main window, like the cartable.
    ''' </summary>
    Public Shared Sub FrmIxbeliaNews_Show()
        With FrmIxbeliaNews
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#End Region

End Class
End Namespace
