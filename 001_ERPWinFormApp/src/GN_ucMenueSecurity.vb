' Menu control whose buttons open the user-info and roles security screens through GN_FormManager,
' then hide the form held in CalledForm. The host sets CalledForm beforehand, and each screen is
' shown before hiding runs, so it opens even if hiding is skipped.
Imports ERP_WinFormApp.General
Imports ERP_WinFormApp.SecurityCenter
Imports ERP_WinFormApp.SecurityCenter.UControls
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports ERP_Common.Security

Public Class GN_ucMenueSecurity

    Private CalledForm_ As System.Windows.Forms.Form
    Public Property CalledForm() As System.Windows.Forms.Form
        Get
            Return CalledForm_
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            CalledForm_ = value
        End Set
    End Property

    Private Sub btnSC_FrmSelectUserInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnSC_FrmSelectUserInfo.Click
        GN_FormManager.SC_FrmSelectUserInfo_Show()
        HideCalledForm()
    End Sub

    Private Sub btnSC_FrmSelectRoles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnSC_FrmSelectRoles.Click
        GN_FormManager.SC_FrmSelectRoles_Show()
        HideCalledForm()
    End Sub
    ''' <summary>
    ''' When CalledForm was never set, the click still opens its screen and leaves every form
    ''' visible.
    ''' </summary>
    Private Sub HideCalledForm()
        If CalledForm_ IsNot Nothing Then
            CalledForm_.Hide()
        End If
    End Sub

    Public Sub UserControl_Load()

    End Sub


End Class
