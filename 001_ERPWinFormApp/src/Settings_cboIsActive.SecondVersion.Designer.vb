Option Strict On
Option Explicit On



<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
Friend NotInheritable Class Settings_cboIsActive
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As Settings_cboIsActive = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings_cboIsActive()),Settings_cboIsActive)
    
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
Private Shared addedHandler As Boolean

Private Shared addedHandlerLockObject As New Object

<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
    If My.Application.SaveMySettingsOnExit Then
        My.Settings.Save()
    End If
End Sub
#End If
#End Region
    
    Public Shared ReadOnly Property [Default]() As Settings_cboIsActive
        Get
            
#If _MyType = "WindowsForms" Then
           If Not addedHandler Then
                SyncLock addedHandlerLockObject
                    If Not addedHandler Then
                        AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                        addedHandler = True
                    End If
                End SyncLock
            End If
#End If
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_Company() As Integer
        Get
            Return CType(Me("cboIsActive_GN_Company"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_Company") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_AC_FinancialYear() As Integer
        Get
            Return CType(Me("cboIsActive_AC_FinancialYear"),Integer)
        End Get
        Set
            Me("cboIsActive_AC_FinancialYear") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_AC_AccountGroup() As Integer
        Get
            Return CType(Me("cboIsActive_AC_AccountGroup"),Integer)
        End Get
        Set
            Me("cboIsActive_AC_AccountGroup") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_AC_AccountTree() As Integer
        Get
            Return CType(Me("cboIsActive_AC_AccountTree"),Integer)
        End Get
        Set
            Me("cboIsActive_AC_AccountTree") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_AC_ExpenseCenter() As Integer
        Get
            Return CType(Me("cboIsActive_AC_ExpenseCenter"),Integer)
        End Get
        Set
            Me("cboIsActive_AC_ExpenseCenter") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_AC_Project() As Integer
        Get
            Return CType(Me("cboIsActive_AC_Project"),Integer)
        End Get
        Set
            Me("cboIsActive_AC_Project") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_AC_AccountFloatGroup() As Integer
        Get
            Return CType(Me("cboIsActive_AC_AccountFloatGroup"),Integer)
        End Get
        Set
            Me("cboIsActive_AC_AccountFloatGroup") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_AC_AccountFloat() As Integer
        Get
            Return CType(Me("cboIsActive_AC_AccountFloat"),Integer)
        End Get
        Set
            Me("cboIsActive_AC_AccountFloat") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_TR_BankAccount() As Integer
        Get
            Return CType(Me("cboIsActive_TR_BankAccount"),Integer)
        End Get
        Set
            Me("cboIsActive_TR_BankAccount") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_Person() As Integer
        Get
            Return CType(Me("cboIsActive_GN_Person"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_Person") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_TR_Coffer() As Integer
        Get
            Return CType(Me("cboIsActive_TR_Coffer"),Integer)
        End Get
        Set
            Me("cboIsActive_TR_Coffer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_WF_Workflow() As Integer
        Get
            Return CType(Me("cboIsActive_WF_Workflow"),Integer)
        End Get
        Set
            Me("cboIsActive_WF_Workflow") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_SC_Roles() As Integer
        Get
            Return CType(Me("cboIsActive_SC_Roles"),Integer)
        End Get
        Set
            Me("cboIsActive_SC_Roles") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_SC_UserInfo() As Integer
        Get
            Return CType(Me("cboIsActive_SC_UserInfo"),Integer)
        End Get
        Set
            Me("cboIsActive_SC_UserInfo") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_TR_GuarantyType() As Integer
        Get
            Return CType(Me("cboIsActive_TR_GuarantyType"),Integer)
        End Get
        Set
            Me("cboIsActive_TR_GuarantyType") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_TR_GuarantyTypeObverse() As Integer
        Get
            Return CType(Me("cboIsActive_TR_GuarantyTypeObverse"),Integer)
        End Get
        Set
            Me("cboIsActive_TR_GuarantyTypeObverse") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_TR_BankTransactionType_1() As Integer
        Get
            Return CType(Me("cboIsActive_TR_BankTransactionType_1"),Integer)
        End Get
        Set
            Me("cboIsActive_TR_BankTransactionType_1") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_TR_BankTransactionType_2() As Integer
        Get
            Return CType(Me("cboIsActive_TR_BankTransactionType_2"),Integer)
        End Get
        Set
            Me("cboIsActive_TR_BankTransactionType_2") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_TR_ChequePrintPattern() As Integer
        Get
            Return CType(Me("cboIsActive_TR_ChequePrintPattern"),Integer)
        End Get
        Set
            Me("cboIsActive_TR_ChequePrintPattern") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_CM_MeasureGroup() As Integer
        Get
            Return CType(Me("cboIsActive_CM_MeasureGroup"),Integer)
        End Get
        Set
            Me("cboIsActive_CM_MeasureGroup") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_CM_MeasureUnit() As Integer
        Get
            Return CType(Me("cboIsActive_CM_MeasureUnit"),Integer)
        End Get
        Set
            Me("cboIsActive_CM_MeasureUnit") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_CM_CodingSystems() As Integer
        Get
            Return CType(Me("cboIsActive_CM_CodingSystems"),Integer)
        End Get
        Set
            Me("cboIsActive_CM_CodingSystems") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_CM_GoodCategory() As Integer
        Get
            Return CType(Me("cboIsActive_CM_GoodCategory"),Integer)
        End Get
        Set
            Me("cboIsActive_CM_GoodCategory") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_CM_Good() As Integer
        Get
            Return CType(Me("cboIsActive_CM_Good"),Integer)
        End Get
        Set
            Me("cboIsActive_CM_Good") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_CM_FrmReturnGood() As Integer
        Get
            Return CType(Me("cboIsActive_CM_FrmReturnGood"),Integer)
        End Get
        Set
            Me("cboIsActive_CM_FrmReturnGood") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_WH_WarehouseType() As Integer
        Get
            Return CType(Me("cboIsActive_WH_WarehouseType"),Integer)
        End Get
        Set
            Me("cboIsActive_WH_WarehouseType") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_WH_Warehouse() As Integer
        Get
            Return CType(Me("cboIsActive_WH_Warehouse"),Integer)
        End Get
        Set
            Me("cboIsActive_WH_Warehouse") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_WH_StockClerk() As Integer
        Get
            Return CType(Me("cboIsActive_WH_StockClerk"),Integer)
        End Get
        Set
            Me("cboIsActive_WH_StockClerk") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_Person_GN_Fix_PersonType_Personal() As Integer
        Get
            Return CType(Me("cboIsActive_GN_Person_GN_Fix_PersonType_Personal"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_Person_GN_Fix_PersonType_Personal") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_Person_GN_Fix_PersonType_Vendor() As Integer
        Get
            Return CType(Me("cboIsActive_GN_Person_GN_Fix_PersonType_Vendor"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_Person_GN_Fix_PersonType_Vendor") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_HO_OrganizationChart() As Integer
        Get
            Return CType(Me("cboIsActive_HO_OrganizationChart"),Integer)
        End Get
        Set
            Me("cboIsActive_HO_OrganizationChart") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_HO_Post() As Integer
        Get
            Return CType(Me("cboIsActive_HO_Post"),Integer)
        End Get
        Set
            Me("cboIsActive_HO_Post") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_HO_PersonnelPost() As Integer
        Get
            Return CType(Me("cboIsActive_HO_PersonnelPost"),Integer)
        End Get
        Set
            Me("cboIsActive_HO_PersonnelPost") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_Person_GN_Fix_PersonType_Supplier() As Integer
        Get
            Return CType(Me("cboIsActive_GN_Person_GN_Fix_PersonType_Supplier"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_Person_GN_Fix_PersonType_Supplier") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_PR_InvoiceIncreaseType() As Integer
        Get
            Return CType(Me("cboIsActive_PR_InvoiceIncreaseType"),Integer)
        End Get
        Set
            Me("cboIsActive_PR_InvoiceIncreaseType") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_PR_InvoiceDecreaseType() As Integer
        Get
            Return CType(Me("cboIsActive_PR_InvoiceDecreaseType"),Integer)
        End Get
        Set
            Me("cboIsActive_PR_InvoiceDecreaseType") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_Person_GN_Fix_PersonType_Customer() As Integer
        Get
            Return CType(Me("cboIsActive_GN_Person_GN_Fix_PersonType_Customer"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_Person_GN_Fix_PersonType_Customer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_PersonCategoryType() As Integer
        Get
            Return CType(Me("cboIsActive_GN_PersonCategoryType"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_PersonCategoryType") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_PersonCategory() As Integer
        Get
            Return CType(Me("cboIsActive_GN_PersonCategory"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_PersonCategory") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_GN_Person_GN_Fix_PersonType_Marketer() As Integer
        Get
            Return CType(Me("cboIsActive_GN_Person_GN_Fix_PersonType_Marketer"),Integer)
        End Get
        Set
            Me("cboIsActive_GN_Person_GN_Fix_PersonType_Marketer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_SL_SaleCenter() As Integer
        Get
            Return CType(Me("cboIsActive_SL_SaleCenter"),Integer)
        End Get
        Set
            Me("cboIsActive_SL_SaleCenter") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_SL_DeliveryPlace() As Integer
        Get
            Return CType(Me("cboIsActive_SL_DeliveryPlace"),Integer)
        End Get
        Set
            Me("cboIsActive_SL_DeliveryPlace") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_SL_InvoiceIncreaseType() As Integer
        Get
            Return CType(Me("cboIsActive_SL_InvoiceIncreaseType"),Integer)
        End Get
        Set
            Me("cboIsActive_SL_InvoiceIncreaseType") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_SL_InvoiceDecreaseType() As Integer
        Get
            Return CType(Me("cboIsActive_SL_InvoiceDecreaseType"),Integer)
        End Get
        Set
            Me("cboIsActive_SL_InvoiceDecreaseType") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_PR_AccDocPatternType_InvoiceH() As Integer
        Get
            Return CType(Me("cboIsActive_PR_AccDocPatternType_InvoiceH"),Integer)
        End Get
        Set
            Me("cboIsActive_PR_AccDocPatternType_InvoiceH") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_PR_AccDocPatternType_InvoiceReturnH() As Integer
        Get
            Return CType(Me("cboIsActive_PR_AccDocPatternType_InvoiceReturnH"),Integer)
        End Get
        Set
            Me("cboIsActive_PR_AccDocPatternType_InvoiceReturnH") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_SL_AccDocPatternType_InvoiceH() As Integer
        Get
            Return CType(Me("cboIsActive_SL_AccDocPatternType_InvoiceH"),Integer)
        End Get
        Set
            Me("cboIsActive_SL_AccDocPatternType_InvoiceH") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property cboIsActive_SL_AccDocPatternType_InvoiceReturnH() As Integer
        Get
            Return CType(Me("cboIsActive_SL_AccDocPatternType_InvoiceReturnH"),Integer)
        End Get
        Set
            Me("cboIsActive_SL_AccDocPatternType_InvoiceReturnH") = value
        End Set
    End Property
End Class
