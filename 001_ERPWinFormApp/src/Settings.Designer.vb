Option Strict On
Option Explicit On


<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0")>  _
Friend NotInheritable Class Settings_AC_FrmNewDocH
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As Settings_AC_FrmNewDocH = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings_AC_FrmNewDocH()),Settings_AC_FrmNewDocH)
    
    Public Shared ReadOnly Property [Default]() As Settings_AC_FrmNewDocH
        Get
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property chkAC_Project() As Boolean
        Get
            Return CType(Me("chkAC_Project"),Boolean)
        End Get
        Set
            Me("chkAC_Project") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property chkAC_ExpenseCenter() As Boolean
        Get
            Return CType(Me("chkAC_ExpenseCenter"),Boolean)
        End Get
        Set
            Me("chkAC_ExpenseCenter") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property chkAC_AccountFloat() As Boolean
        Get
            Return CType(Me("chkAC_AccountFloat"),Boolean)
        End Get
        Set
            Me("chkAC_AccountFloat") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
    Public Property FormSize() As Global.System.Drawing.Size
        Get
            Return CType(Me("FormSize"),Global.System.Drawing.Size)
        End Get
        Set
            Me("FormSize") = value
        End Set
    End Property
End Class


<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0")>  _
Friend NotInheritable Class Settings_Accounting
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As Settings_Accounting = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings_Accounting()),Settings_Accounting)
    
    Public Shared ReadOnly Property [Default]() As Settings_Accounting
        Get
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property ShowDocHInfoInUserControlAutoDoc() As Boolean
        Get
            Return CType(Me("ShowDocHInfoInUserControlAutoDoc"),Boolean)
        End Get
        Set
            Me("ShowDocHInfoInUserControlAutoDoc") = value
        End Set
    End Property
End Class
