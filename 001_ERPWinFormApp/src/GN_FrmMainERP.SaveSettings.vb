Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Rendering
Imports ERP_DatabaseLayer.Audit_TrialBalanceDetDB
Imports ERP_DatabaseLayer.Aud_LeadSchedulePRDB
Imports ERP_DatabaseLayer.Audit_ProfitOrLossDetDB
Imports ERP_DatabaseLayer.Audit_BalanceSheetDB
Imports ERP_DatabaseLayer.Audit_IncomeAndExpanditureStatementDB
Imports ERP_DatabaseLayer.Audit_TrialBalanceDB
Imports ERP_Common.MessageClass
Imports ERP_Common.SubSystem
Imports System.Drawing
Imports ERP_Common


Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Reads the panel's live Visible value at the moment of the call, so it stores whatever state
    ''' the panel has then.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            My.Settings.TreeViewMenueVisible = Panel_TreeView.Visible
            ' Save writes the assigned value to the user's settings store; until it runs, the
            ' assignment above exists only in memory.
            My.Settings.Save()
        Catch ex As Exception

        End Try
    End Sub
End Class
