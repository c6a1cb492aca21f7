' Declares a Windows Forms dialog's controls and public state: header text boxes, a Farsi date
' picker, type combo boxes, foreign-key selectors for source and destination coffers, bank
' accounts and a person, a detail grid, and header and row buttons. Public fields hold a mode, a
' row ID, a calling form, a record type, four invoice IDs and workflow settings, each starting at
' a fixed default. Dispose frees the components container before the base form.
Imports ERP_Common.Enums
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TR_FrmNewRecPayH
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), not
            ' during finalization, and only when it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtBabat As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblucFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucFDate As MelriRia.ucFarsiDate
    Friend WithEvents ucfGN_Person_ID_To As MelriRia.ucFKSelector
    Friend WithEvents lblFrom As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_Coffer_ID_From As MelriRia.ucFKSelector2
    Friend WithEvents AC_ucAutoDoc1 As AC_ucAutoDoc
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelDetail As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnEditHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtPersonName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblPersonName As DevComponents.DotNetBar.LabelX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnAdd As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnView As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDelete As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnEdit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnNewHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboTR_Fix_RecPayDType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cboTR_Fix_RecPayHType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblTR_Fix_RecPayHType As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccount_ID_From As MelriRia.ucFKSelector
    Friend WithEvents lblTo As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccount_ID_To As MelriRia.ucFKSelector
    Friend WithEvents ucfTR_Coffer_ID_To As MelriRia.ucFKSelector2
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX

    ''' <summary>
    ''' With these defaults a newly constructed form is in FNew mode with RowID_ at -1 and no
    ''' calling form.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.FNew
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' The record type defaults to CoffersRecieve whenever no other value is assigned.
    ''' </summary>
    Public TR_Fix_RecPayType_ID_ As TR_Fix_RecPayType = TR_Fix_RecPayType.CoffersRecieve

    ''' <summary>
    ''' Private flags start cleared, and current_RowID uses the same -1 default as RowID_.
    ''' </summary>
    Dim CancelMode_ As Boolean = False
    Dim current_RowID As Long = -1

    ''' <summary>
    ''' All four invoice header IDs share the -1 default, so one assigned ID can be told apart from
    ''' the three left unset.
    ''' </summary>
    Public PR_InvoiceH_ID_ As Long = -1
    Public PR_InvoiceReturnH_ID_ As Long = -1
    Public SL_InvoiceH_ID_ As Long = -1
    Public SL_InvoiceReturnH_ID_ As Long = -1

    'این دو متغیر برای این استفاده می شوند که از قسمت کاوشگر ورود به این فرم بر گشت نخورد 
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Stays Nothing, alongside WorkflowMode False, unless a value is assigned from outside the
    ''' form.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing

End Class
