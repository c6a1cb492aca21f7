' Partial Windows Form holding state its other parts share: new-or-edit mode, the row ID, the
' calling form, workflow parameters and two person-type IDs; the constructor builds the designer
' controls and Dispose frees them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SL_FrmNewBeforeInvoiceH
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelX25 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfSL_SaleCenter As MelriRia.ucFKSelector
    Friend WithEvents LabelX26 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX

    ''' <summary>
    ''' Callers set these public fields before showing the form; a fresh instance is in new mode
    ''' with RowID_ at -1.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.NewMOD
    Public RowID_ As Long = -1
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    Dim CancelMode_ As Boolean = False

    Dim current_RowID As Int64 = -1

    ''' <summary>
    ''' Both IDs start at -1 until code assigns them.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Customer_ As Long = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long = -1

    Public WorkflowMode As Boolean = False
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose call, and only when the
            ' container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
