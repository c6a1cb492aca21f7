Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property cboLanguage() As Integer
            Get
                Return CType(Me("cboLanguage"),Integer)
            End Get
            Set
                Me("cboLanguage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UserLoginName() As String
            Get
                Return CType(Me("UserLoginName"),String)
            End Get
            Set
                Me("UserLoginName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UserLoginPassword() As String
            Get
                Return CType(Me("UserLoginPassword"),String)
            End Get
            Set
                Me("UserLoginPassword") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkRememberUserLoginName() As Boolean
            Get
                Return CType(Me("chkRememberUserLoginName"),Boolean)
            End Get
            Set
                Me("chkRememberUserLoginName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkRememberUserLoginPassword() As Boolean
            Get
                Return CType(Me("chkRememberUserLoginPassword"),Boolean)
            End Get
            Set
                Me("chkRememberUserLoginPassword") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>  _
        Public Property LastLogin_Company_RowID() As Long
            Get
                Return CType(Me("LastLogin_Company_RowID"),Long)
            End Get
            Set
                Me("LastLogin_Company_RowID") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>  _
        Public Property LastLogin_FinancialYear_RowID() As Long
            Get
                Return CType(Me("LastLogin_FinancialYear_RowID"),Long)
            End Get
            Set
                Me("LastLogin_FinancialYear_RowID") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property BackGrnImgPath() As String
            Get
                Return CType(Me("BackGrnImgPath"),String)
            End Get
            Set
                Me("BackGrnImgPath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property BackGrnImgLayout() As Integer
            Get
                Return CType(Me("BackGrnImgLayout"),Integer)
            End Get
            Set
                Me("BackGrnImgLayout") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")>  _
        Public Property Office2007Colortable() As Global.DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme
            Get
                Return CType(Me("Office2007Colortable"),Global.DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme)
            End Get
            Set
                Me("Office2007Colortable") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property DesktopFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("DesktopFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("DesktopFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property MnuCaptionFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("MnuCaptionFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("MnuCaptionFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property DateTimeFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("DateTimeFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("DateTimeFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property TreeViewMenueVisible() As Boolean
            Get
                Return CType(Me("TreeViewMenueVisible"),Boolean)
            End Get
            Set
                Me("TreeViewMenueVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkCM_GoodTechnicalNoH() As Boolean
            Get
                Return CType(Me("chkCM_GoodTechnicalNoH"),Boolean)
            End Get
            Set
                Me("chkCM_GoodTechnicalNoH") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkCM_MeasureUnit() As Boolean
            Get
                Return CType(Me("chkCM_MeasureUnit"),Boolean)
            End Get
            Set
                Me("chkCM_MeasureUnit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property chkShowIxbeliaNewsInStartUp() As Boolean
            Get
                Return CType(Me("chkShowIxbeliaNewsInStartUp"),Boolean)
            End Get
            Set
                Me("chkShowIxbeliaNewsInStartUp") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.ERP_WinFormApp.My.MySettings
            Get
                Return Global.ERP_WinFormApp.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
