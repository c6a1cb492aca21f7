<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0")> _
Friend NotInheritable Class Settings_Accounting
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As Settings_Accounting = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings_Accounting), Settings_Accounting)

    Public Shared ReadOnly Property [Default]() As Settings_Accounting
        Get
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property ShowDocHInfoInUserControlAutoDoc() As Boolean
        Get
            Return CType(Me("ShowDocHInfoInUserControlAutoDoc"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("ShowDocHInfoInUserControlAutoDoc") = value
        End Set
    End Property
End Class
