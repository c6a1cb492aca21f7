' Declares the controls, the state fields and the constructor for a partial Windows Forms form
' class, plus its Dispose override. Every control field is declared WithEvents, so handlers
' elsewhere in the class attach when the field is assigned. The public fields let a caller set
' mode, row and workflow values on an instance before it is shown. The private fields hold state
' that only the class itself reads and changes.
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Imports ERP_Common.SharedSubs
Imports ERP_WinFormApp.DLayerBase
Imports ERP_Common.Structures
Imports ERP_WinFormApp.SharedSubs
Imports WelmeviaLibrary.WelmeviaLib
Imports ERP_WinFormApp.Controls
Imports ERP_WinFormApp.Workflow
Imports ERP_Common.Structures.WorkflowStructures

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WH_FrmNewOutputDocH
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class disposes the form even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, so other managed objects
            ' such as the container are left alone. The Nothing check covers a form whose
            ' container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block runs in every case, so base disposal happens exactly once per call
            ' whatever the outcome above.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field is Nothing until assigned. Assigning it wires up any Handles clauses
    ''' for that control, and replacing it moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblucFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucFDate As MelriRia.ucFarsiDate
    Friend WithEvents ucfGN_Person As MelriRia.ucFKSelector
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelDetail As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnEditHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnAdd As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnView As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDelete As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnEdit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnNewHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblTo As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfWH_Fix_OutputDocHType As MelriRia.ucFKSelector2
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfWH_Warehouse As MelriRia.ucFKSelector2
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboWH_StockClerk As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents cboWH_Fix_OutputDocHDestination As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnRemove_GN_Person_GN_Fix_PersonType As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtGN_Person_GN_Fix_PersonType_RowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelect_GN_Person_GN_Fix_PersonType As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ucfHO_OrganizationChart As MelriRia.ucFKSelector
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblStar_ucfHO_OrganizationChart As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnAdd_Batch As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnViewAutoDocID As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnRemoveAutoDocID As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtAutoDocID_Info As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelectAutoDocID As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblStartWH_Warehouse_ID_To As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblWH_Warehouse_ID_To As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfWH_Warehouse_ID_To As MelriRia.ucFKSelector2

    ''' <summary>
    ''' Starts as FRM_UNDEFINED, so a caller that never sets it leaves the form in that mode.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.FRM_UNDEFINED
    ''' <summary>
    ''' Starts at -1 and is public, so the caller can supply a row before the form is shown.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Holds a reference to another form supplied by the caller. It stays Nothing if none is given.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Private flag that starts False and can only change from inside this class.
    ''' </summary>
    Private CancelMode_ As Boolean = False
    ''' <summary>
    ''' Kept apart from the public RowID_. It also starts at -1 and only this class can change it.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Private, starts at -1 and is changed only within this class.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_ As Long = -1
    ''' <summary>
    ''' Public flag, False by default, so workflow behaviour has to be switched on by the caller.
    ''' </summary>
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Created with New when the form instance is built, so it is not Nothing unless someone
    ''' reassigns it.
    ''' </summary>
    Public WF_WorkParams_ As New Workflow.WF_WorkParams

    ''' <summary>
    ''' InitializeComponent runs first, so no control field can be relied on before construction
    ''' finishes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
