Imports System.Windows.Forms
Imports ERP_DatabaseLayer
Imports MelriRia
Imports DevComponents.DotNetBar
Imports DevComponents.Editors
Imports DevComponents.Editors.DateTimeAdv
Imports Janus.Windows.GridEX
Imports ERP_Common
Imports WelmeviaLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BN_FrmNewAccount_1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnDelete2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtCountPage As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblCountPage_Star As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblCountPage As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblFirstSerial_Star As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblFirstSerial As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFirstSerial As DevComponents.DotNetBar.Controls.TextBoxX

    ''' <summary>
    ''' FormMode_ is public and starts as the new mode, which the screens that add an account
    ''' leave it at; the edit callers assign it.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New_0
    ''' <summary>
    ''' RowID_ and CalledForm_ are public and start at -1 and Nothing. Any code that reads
    ''' CalledForm_ has to handle the case where no caller ever set it.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' A Dim at class level is Private, so these three identifiers can only be changed from inside
    ''' the form. Each starts at -1 until code assigns it a value.
    ''' </summary>
    Dim BN_Customer_ID_ As Long = -1
    Dim BN_LegalAccountType_ID_ As Long = -1
    Dim BN_Account_ID__Inserted As Long = -1

    ''' <summary>
    ''' IsShowMaximized_ and WhereCondition_ are private state with fixed starting values, and only
    ''' code inside this class can change them.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Dim WhereCondition_ As String = ""
    ''' <summary>
    ''' This public field is separate from the private BN_Customer_ID_. Outside code can set it, but
    ''' that does not change the private field unless code inside the form copies the value across.
    ''' </summary>
    Public BN_Customer_ID_From_OtherForms As Long = -1

    ''' <summary>
    ''' InitializeComponent creates and lays out every control declared above, so any code in the
    ''' constructor that touches those fields must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base class still cleans up even if disposing the component
        ' container throws an exception.
        Try
            ' components is Nothing when the designer created no container, and disposing is False
            ' on the finalizer path, where other managed objects should not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form.Dispose releases the window handle and the child controls. It runs on
            ' both paths, whether or not disposing is True.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
