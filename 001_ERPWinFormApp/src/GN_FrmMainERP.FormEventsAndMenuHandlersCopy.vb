' Handles the main window's lifecycle events and its menu clicks. Loading hands all setup to
' FormLoadEvents. Closing first saves the last user settings, then asks the user to confirm and
' cancels the close on No; once the form has really closed, the whole application exits. Each menu
' click does no work of its own and forwards to a matching show method on General.GN_FormManager,
' so which form opens, and how, is decided there.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaToolkit

Imports DevComponents.DotNetBar
Imports ERP_CommonClasses

Imports ERP_DatabaseLayer.GN_DatabaseObjectLayer
Imports ERP_DatabaseLayer.SC_DatabaseObjectLayer
Imports ERP_CommonClasses.SC_UserAccess

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region "Form Events"

    Private Sub GN_FrmMainERP_Activated(sender As Object, e As EventArgs) Handles Me.Activated

    End Sub

    Private Sub GN_FrmMainERP_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate

    End Sub

    ''' <summary>
    ''' Application.Exit ends the message loop for every open form, so closing this main window
    ''' shuts down the whole program, not just this window. It only runs once FormClosing has let
    ''' the close go ahead.
    ''' </summary>
    Private Sub FrmMain_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        System.Windows.Forms.Application.Exit()
    End Sub

    ''' <summary>
    ''' SaveSettings runs before the confirmation prompt, so settings are written on every close
    ''' attempt, even when the user answers No and the window stays open.
    ''' </summary>
    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ''Save Last User Settings
        SaveSettings()

        ' MsgBoxRight right-aligns the prompt to suit its right-to-left wording. Answering Yes
        ' falls through and lets the close proceed; answering No sets e.Cancel, so FormClosed
        ' never fires and the application keeps running.
        If MsgBox("آیا از برنامه خارج می شوید", MsgBoxStyle.YesNo Or MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.Question, "خروج از برنامه") = MsgBoxResult.No Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All startup work is delegated to FormLoadEvents, so changes to the initial setup belong
        ' there rather than in this handler.
        FormLoadEvents()
    End Sub

#End Region

    ''' <summary>
    ''' The menu handlers below share one pattern: each makes a single GN_FormManager show call and
    ''' nothing else. Adding a menu item therefore means a Handles clause on a new handler that
    ''' calls the matching manager method.
    ''' </summary>
    Private Sub mnuAccountGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccountGroup.Click
        Call General.GN_FormManager.AC_FrmSelectAccountGroup_Show()
    End Sub

    Private Sub mnuAccountTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccountTree.Click
        Call General.GN_FormManager.AC_FrmSelectAccountTreeKol_Show()
    End Sub

    ''' <summary>
    ''' mnuAccountTree and mnuAccountTree2 reach different manager methods: the first calls the
    ''' select-form show method and this one calls AC_FrmAccountTree_Show. The expense center and
    ''' project items are paired the same way.
    ''' </summary>
    Private Sub mnuAccountTree2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccountTree2.Click
        Call General.GN_FormManager.AC_FrmAccountTree_Show()
    End Sub

    Private Sub mnuExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExpenseCenter.Click
        Call General.GN_FormManager.AC_FrmSelectExpenseCenter_Show()
    End Sub

    Private Sub mnuExpenseCenter2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExpenseCenter2.Click
        Call General.GN_FormManager.AC_FrmExpenseCenter_Show()
    End Sub

    Private Sub mnuProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProject.Click
        Call General.GN_FormManager.AC_FrmSelectProject_Show()
    End Sub

    Private Sub mnuProject2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProject2.Click
        Call General.GN_FormManager.AC_FrmProject_Show()
    End Sub

    Private Sub mnuAccountFloatGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccountFloatGroup.Click
        Call General.GN_FormManager.AC_FrmSelectAccountFloatGroup_Show()
    End Sub
    Private Sub mnuAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccountFloat.Click
        Call General.GN_FormManager.AC_FrmSelectAccountFloat_Show()
    End Sub
    Private Sub mnuAC_FrmSelectAcceptDocLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAC_FrmSelectAcceptDocLevel.Click
        Call General.GN_FormManager.AC_FrmSelectAcceptDocLevel_Show()
    End Sub
    Private Sub mnuBankAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBankAccount.Click
        Call General.GN_FormManager.TR_FrmSelectBankAccount_Show()
    End Sub
    Private Sub mnuChequeBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChequeBook.Click
        Call General.GN_FormManager.TR_FrmSelectChequeBook_Show()
    End Sub

    Private Sub mnuTR_FrmSelectCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectCoffer.Click
        Call General.GN_FormManager.TR_FrmSelectCoffer_Show()
    End Sub

    Private Sub mnuTR_FrmSelectGuarantyType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectGuarantyType.Click
        Call General.GN_FormManager.TR_FrmSelectGuarantyType_Show()
    End Sub

    Private Sub mnuTR_FrmSelectGuarantyTypeObverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectGuarantyTypeObverse.Click
        Call General.GN_FormManager.TR_FrmSelectGuarantyTypeObverse_Show()
    End Sub

    ''' <summary>
    ''' The _1 and _2 items call separate manager methods, so each bank transaction type entry opens
    ''' its own form, independently of the other.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankTransactionType_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransactionType_1.Click
        Call General.GN_FormManager.TR_FrmSelectBankTransactionType_1_Show()
    End Sub

    Private Sub mnuTR_FrmSelectBankTransactionType_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransactionType_2.Click
        Call General.GN_FormManager.TR_FrmSelectBankTransactionType_2_Show()
    End Sub
    Private Sub mnuTR_FrmSelectChequePrintPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectChequePrintPattern.Click
        Call General.GN_FormManager.TR_FrmSelectChequePrintPattern_Show()
    End Sub

    ''' <summary>
    ''' Forms with GN_, WF_ and SC_ prefixes go through the same manager as the AC_ and TR_ ones, so
    ''' GN_FormManager is the one place where every form reached from this menu is shown.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPerson_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectPerson.Click
        Call General.GN_FormManager.GN_FrmSelectPerson_Show()
    End Sub

    Private Sub mnuWF_FrmSelectWorkflow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWF_FrmSelectWorkflow.Click
        Call General.GN_FormManager.WF_FrmSelectWorkflow_Show()
    End Sub

    Private Sub mnuSC_FrmSelectUserInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSC_FrmSelectUserInfo.Click
        Call General.GN_FormManager.SC_FrmSelectUserInfo_Show()
    End Sub

End Class
