' Declares a Windows form class with its buttons, labels and selector control, and the state it
' holds: public fields a caller can set, such as edit mode, row ID, calling form and workflow
' parameters, plus private IDs and warehouse output document info. The constructor builds the
' controls through InitializeComponent, and Dispose releases the components container before the
' base form is disposed.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PR_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnTR_RecPayH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX20 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX23 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfPR_AccDocPatternType_InvoiceReturnH As MelriRia.ucFKSelector2
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX22 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnAC_Doc As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnViewWH_OutputDocH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblWH_OutputDocH_SelectionMode As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblStartWH_OutputDocH As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblWH_OutputDocH As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnWH_OutputDocH As DevComponents.DotNetBar.ButtonX

    ''' <summary>
    ''' Stays NotSet until a caller assigns a mode.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.NotSet
    ''' <summary>
    ''' An Int64 row key whose default of -1 is shared by current_RowID and both person-type ID
    ''' fields.
    ''' </summary>
    Public RowID_ As Int64 = -1
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    Private CancelMode_ As Boolean = False

    Private current_RowID As Int64 = -1

    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

    Private WH_OutputDocH_INFO_ As ERP_DatabaseLayer.Warehouse.WH_OutputDocH.WH_OutputDocH_INFO

    Public WorkflowMode As Boolean = False
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' The container is released only on explicit disposal, and a Nothing container is
            ' skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
