' Side-bar control whose buttons each open one accounting form through GN_FormManager and then
' hide the form the host assigned to CalledForm. Every click handler keeps the same order: it asks
' the form manager to show the target form first, then calls HideCalledForm. The host therefore
' goes out of view only after the new form has been requested. CalledForm is the only state, and
' when it is unset the buttons still open their forms but nothing is hidden.
Option Strict Off
Option Explicit On
Imports DevComponents.DotNetBar

Public Class GN_ucSideBar_FRM

    ''' <summary>
    ''' Stays Nothing until a host assigns CalledForm, and HideCalledForm reads it on every button
    ''' click.
    ''' </summary>
    Private CalledForm_ As Form

#Region ":: ************************** Public Property "
    ''' <summary>
    ''' Plain pass-through with no checks, so assigning Nothing turns hiding off for all later
    ''' clicks.
    ''' </summary>
    Public Property CalledForm() As Form
        Get
            Return CalledForm_
        End Get
        Set(ByVal value As Form)
            CalledForm_ = value
        End Set
    End Property
#End Region
    Private Sub btnAC_FrmSelectAccountGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAccountGroup.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmSelectAccountGroup_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmSelectAccountTreeKol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAccountTreeKol.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmSelectAccountTreeKol_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmAccountTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmAccountTree.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmAccountTree_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmSelectExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectExpenseCenter.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmSelectExpenseCenter_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmExpenseCenter.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmExpenseCenter_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmSelectProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectProject.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmSelectProject_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmProject.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmProject_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmSelectAccountFloatGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAccountFloatGroup.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmSelectAccountFloatGroup_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmSelectAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAccountFloat.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmSelectAccountFloat_Show()
        HideCalledForm()
    End Sub

    ''' <summary>
    ''' Same show-then-hide pattern as the other handlers, so reordering these two calls would hide
    ''' the host before the target form is requested.
    ''' </summary>
    Private Sub btnAC_FrmSelectAcceptDocLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAcceptDocLevel.Click
        ERP_WinFormApp.General.GN_FormManager.AC_FrmSelectAcceptDocLevel_Show()
        HideCalledForm()

    End Sub

    ''' <summary>
    ''' Hide only makes the form invisible without closing or disposing it, so the host keeps its
    ''' state and can be shown again through any reference to it.
    ''' </summary>
    Private Sub HideCalledForm()
        ' This guard lets the side bar be used before, or without, a host being assigned.
        If CalledForm_ IsNot Nothing Then
            CalledForm_.Hide()
        End If
    End Sub
    Public Sub UserControl_Load()

    End Sub

End Class
