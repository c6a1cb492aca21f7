' Declares this form's Dispose override, its public mode, row-ID, caller-name and workflow
' settings, and its private working state, and builds the designer controls in the constructor.
#Region " Imports "
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports ERP_Common.Enums
Imports ERP_Common.StaticClasses.AllSharedMethods
Imports ERP_Common.ModDeclares
Imports ERP_WinFormApp.Users
Imports ERP_WinFormApp.Workflow
Imports Janus.Windows.GridEX

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the component list throws.
        Try
            ' The component list is released only on an explicit Dispose call, not on the
            ' finalizer path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer


    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.None
    Public FormMode_TempDocD_ As FrmNewEditModes = FrmNewEditModes.None
    ''' <summary>
    ''' Stays -1 until a caller assigns a row ID.
    ''' </summary>
    Public RowID_ As Int64 = -1
    Public RowID_DocD_ForFind_ As Int64 = -1
    Public CalledFormName_ As String = ""

    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Field initializers run before the constructor body, so this table exists before
    ''' InitializeComponent runs.
    ''' </summary>
    Dim dt_ As DataTable = New DataTable
    Dim RowID_TempDocD_ As Int64 = -1

    Public WorkflowMode As Boolean = False
    Public WF_WorkParams_ As WF_WorkParams = New WF_WorkParams

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
