' Declares the designer part of a Windows form: its buttons and labels, a foreign-key selector
' control, public fields a caller sets before showing the form (edit mode, row ID, calling form,
' workflow settings), private working state, a constructor that builds the controls, and disposal
' of the component container.
Imports ERP_Common.Codes
Imports ERP_DatabaseLayer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PR_FrmNewInvoiceH
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnTR_RecPayH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX20 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX22 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX23 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfPR_AccDocPatternType_InvoiceH As MelriRia.ucFKSelector2
    Friend WithEvents btnAC_Doc As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblWH_InputDocH_SelectionMode As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblStartWH_InputDocH As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblWH_InputDocH As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnWH_InputDocH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnViewWH_InputDocH As DevComponents.DotNetBar.ButtonX

   ''' <summary>
   ''' Starts as Undefined, so a caller must assign a real mode before the form's logic relies on
   ''' it.
   ''' </summary>
   Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Undefined
   ''' <summary>
   ''' Starts at -1 until a caller assigns a row ID.
   ''' </summary>
   Public RowID_ As Int64 = -1
   Public CalledForm_ As Form = Nothing

   Dim CancelMode_ As Boolean = False

   Dim current_RowID As Int64 = -1

   Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
   Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

   Dim WH_InputDocH_INFO_ As Warehouse.WH_InputDocH.WH_InputDocH_INFO

#Region "Workflow"
   ''' <summary>
   ''' Defaults to False, so the form runs outside workflow unless a caller sets it.
   ''' </summary>
   Public WorkflowMode As Boolean = False
   ' in halati k az workflow farakhani shode bashad in meghadir por mishavand
   Public WF_WorkParams_ As New Workflow.WF_WorkParams
#End Region

    ''' <summary>
    ''' InitializeComponent runs first so the WithEvents controls exist before any handler or caller
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the container
        ' throws.
        Try
            ' The container is released only on explicit disposal, not during finalization, and
            ' only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
