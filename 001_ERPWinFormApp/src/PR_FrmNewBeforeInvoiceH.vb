' Designer half of a form that holds the controls for choosing, viewing and removing a linked
' purchase order and opening appendices, plus public fields a caller sets before showing the form
' and the Dispose override that releases designer components.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PR_FrmNewBeforeInvoiceH
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnRemovePR_PurchaseOrderH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtPR_PurchaseOrderH_Info As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelectPR_PurchaseOrderH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX25 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnViewPR_PurchaseOrderH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX

    ''' <summary>
    ''' Public so a caller can set the new/edit mode; left unset it holds the enum's zero value.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = 0
    '*******************************************************
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    Private CancelMode_ As Boolean = False
    '*******************************************************
    Private current_RowID As Long = -1
    '*******************************************************
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    ''' <summary>
    ''' Both person-type IDs start at -1 until assigned.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1
    '*******************************************************
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Created with the form, so it is never Nothing even when WorkflowMode stays False.
    ''' </summary>
    Public WF_WorkParams_ As New Workflow.WF_WorkParams

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only an explicit Dispose call touches managed components, and components may be
            ' Nothing if the designer created none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so base cleanup still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
