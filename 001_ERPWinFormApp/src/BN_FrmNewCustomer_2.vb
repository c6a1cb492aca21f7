Imports ERP_Common
Imports ERP_DatabaseLayer
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BN_FrmNewCustomer_2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelX30 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnCancelEdit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnEdit As DevComponents.DotNetBar.ButtonX
    ''' <summary>
    ''' The job follows the same layout as the referrer, with a text box and select and remove
    ''' buttons, and its id is kept in GN_Jobs_ID_.
    ''' </summary>
    Friend WithEvents txtGN_Jobs_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnRemoveGN_Jobs As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelectGN_Jobs As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtHomePostalCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX33 As DevComponents.DotNetBar.LabelX

    ''' <summary>
    ''' FormMode_ starts as NewMode, so a caller that opens the form without setting it gets that
    ''' mode. It is Public so the opener can change it before the form is shown.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' The person id starts at -1, a negative value kept apart from any id a caller assigns. It is
    ''' Public so the opening code can set it.
    ''' </summary>
    Public GN_Person_ID_ As Int64 = -1
    ''' <summary>
    ''' CalledForm_ starts as Nothing, so any code that reads it must allow for no form having been
    ''' given.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' NationalNumber_ starts as an empty string rather than Nothing, so string operations on it do
    ''' not meet a null reference before a caller sets it.
    ''' </summary>
    Public NationalNumber_ As String = ""
    ''' <summary>
    ''' The referrer and job ids are Private, so only code inside this class can change them. Both
    ''' start at -1, the same initial value as the public person id.
    ''' </summary>
    Private GN_Person_ID_Reagent_ As Int64 = -1
    Private GN_Jobs_ID_ As Int64 = -1

    ''' <summary>
    ''' This id stays at -1 until code in this class assigns it.
    ''' </summary>
    Private BN_Customer_ID__Inserted As Int64 = -1
    ''' <summary>
    ''' This flag defaults to True unless something in this class sets it otherwise.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' The condition text starts empty rather than Nothing, so it can be appended to or compared
    ''' without a null check.
    ''' </summary>
    Private WhereCondition_ As String = ""

    ''' <summary>
    ''' The controls declared above are Nothing until assigned, so InitializeComponent runs first,
    ''' before anything else in the form touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the components throws, so the
        ' base form's own resources are still released.
        Try
            ' disposing is False when the call comes from the finalizer, and then the managed
            ' components are left alone. The Nothing check covers the case where no component was
            ' ever added to the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
