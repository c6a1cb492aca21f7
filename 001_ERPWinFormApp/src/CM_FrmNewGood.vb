' Designer-side partial of a Windows Form for a good record, holding its purchase checkbox, public
' mode, row ID and calling-form fields, and four per-table current row IDs that all start at -1.
Imports DevComponents.DotNetBar
Imports System.Data.SqlClient
Imports ERP_Common.Enums
Imports ERP_Common.SrvCommon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CM_FrmNewGood
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkCanPurchase As DevComponents.DotNetBar.Controls.CheckBoxX

    ''' <summary>
    ''' Public fields start as new mode, row -1 and no calling form.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.NewMode
    Public RowID_ As Long = -1, CalledForm_ As Form = Nothing

    ''' <summary>
    ''' Each current row ID starts at -1, the same initial value as RowID_.
    ''' </summary>
    Private current_RowID_CM_GoodCodes As Long = -1
    Private current_RowID_CM_GoodComponents As Long = -1
    Private current_RowID_CM_GoodMeasureUnits As Long = -1
    Private current_RowID_CM_GoodTechnicalNoH As Long = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even when disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
