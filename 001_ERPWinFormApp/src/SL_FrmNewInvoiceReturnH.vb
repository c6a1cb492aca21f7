Imports DevComponents.DotNetBar
Imports ERP_Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SL_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' The disposing flag is False on the finalizer path, where managed objects must not be
            ' touched. The container can be Nothing when no designer component needed one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnRemoveSL_InvoiceH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtSL_InvoiceH_Info As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelectSL_InvoiceH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX23 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfSL_AccDocPatternType_InvoiceReturnH As MelriRia.ucFKSelector2
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX22 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnAC_Doc As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnViewWH_InputDocH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblWH_InputDocH_SelectionMode As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblStartWH_InputDocH As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblWH_InputDocH As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnWH_InputDocH As DevComponents.DotNetBar.ButtonX

    ''' <summary>
    ''' Starts at the enum's zero value, so callers should set the intended mode before the form
    ''' loads.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = 0
    ''' <summary>
    ''' Starts at -1 until a caller assigns the row this form works on. Int64 matches the width of
    ''' the row IDs it holds.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Stays Nothing unless a caller supplies it, so any use of it has to allow for Nothing.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    Dim CancelMode_ As Boolean = False

    ''' <summary>
    ''' This is kept apart from RowID_, so the row being worked on can change without altering what
    ''' the caller passed in.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' The customer and marketer IDs each start at -1 and are held separately from the text boxes
    ''' that show them.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1

    ''' <summary>
    ''' This field has no initializer, so it holds its type's default value until it is assigned.
    ''' </summary>
    Private WH_InputDocH_INFO_ As ERP_DatabaseLayer.Warehouse.WH_InputDocH.WH_InputDocH_INFO

    ''' <summary>
    ''' اگر فرم در حالت گردش کار فراخوانی شده باشد این پراپرتی مقدار درست خواهد داشت
    ''' </summary>
    ''' <remarks></remarks>
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' اگر فرم در طی فرایند گردش کار فراخوانی شده باشد این پراپرتی پر خواهد شد
    ''' </summary>
    ''' <remarks></remarks>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing

    ''' <summary>
    ''' InitializeComponent must run before anything touches a control. Until then every WithEvents
    ''' field is Nothing and no Handles-clause handler is attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
