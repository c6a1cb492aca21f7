' Designer-generated half of a Windows Forms user control whose fields are DotNetBar buttons, tab
' items and tab panels, mostly paired as "New" and "Select" buttons, some with Pay and Rec
' variants. The constructor runs InitializeComponent, and Dispose releases the designer's
' component container before handing off to the base control. The other half of this partial class
' shares the fields declared here.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GN_ucMenueTreasury
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the controls behind the fields below;
    ''' any code that touches them before this call would find Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally ensures that MyBase.Dispose still runs, so the control and its child
        ' windows are released even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing is True), not
            ' during finalization. It is skipped when no component was ever registered, which
            ' leaves components as Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach through Handles clauses, and Friend makes the controls
    ''' reachable from elsewhere in the assembly. Renaming a field breaks every Handles clause that
    ''' names it.
    ''' </summary>
    Friend WithEvents btnTR_FrmSelectCash_Pay As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem9 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel10 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents btnTR_FrmNewCash_Rec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectCash_Rec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem10 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel12 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents btnTR_FrmNewRecPayH_Rec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectRecPayH_Rec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem12 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel11 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents btnTR_FrmNewRecPayH_Pay As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectRecPayH_Pay As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem11 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel13 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem13 As DevComponents.DotNetBar.TabItem
    Friend WithEvents btnTR_FrmNewBankTransaction_Pay As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectBankTransaction_Pay As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmNewBankTransaction_Rec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectBankTransaction_Rec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmNewBankToBank As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectBankToBank As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmNewCofferToCoffer As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectCofferToCoffer As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabControlPanel14 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents btnTR_FrmNewDraft As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectDraft As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem14 As DevComponents.DotNetBar.TabItem
    Friend WithEvents btnTR_FrmSelectBankTransactionType_2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectBankTransactionType_1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabControlPanel15 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem15 As DevComponents.DotNetBar.TabItem
    Friend WithEvents btnTR_FrmNewBankTransaction_2_Pay As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectBankTransaction_2_Pay As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmNewBankTransaction_2_Rec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectBankTransaction_2_Rec As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabControlPanel16 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents btnTR_FrmSelectBankBill As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectBankBillContrast As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem16 As DevComponents.DotNetBar.TabItem
    Friend WithEvents btnTR_FrmSelectBankBillContrast_2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTR_FrmSelectBankBillContrast_3 As DevComponents.DotNetBar.ButtonX

    ''' <summary>
    ''' A class-level Dim is Private, so this Form reference is visible only inside this class. Both
    ''' partial halves can read and assign it.
    ''' </summary>
    Dim CalledForm_ As Form

End Class
