' Shows a lock screen that stays open until the current user re-enters their password. The Login
' button, the Enter key in the password box and any attempt to close the form all run the same
' password check. That check asks the database layer for a row ID matching the current user's
' login name and the typed password. The input language is English while the password box has
' focus and Farsi after it loses focus.
Option Explicit On
Option Strict On
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.Common.Common
Imports DevComponents.DotNetBar
Imports System.Resources

Public Class SC_FrmLock
    Private Const ClassFullName_ As String = "ERP_WinFormApp\Public Class FrmLock\"
    Private CountFailedLogin_ As Integer = 0
#Region "Events"

    Private Sub FrmLock_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Closing is cancelled whenever the check fails or throws, so the form can only close
            ' after a correct password; a successful Login click therefore runs the check a second
            ' time here.
            If IsPasswordCorrect() = False Then e.Cancel = True
        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Call FormLoadEvents()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        If IsPasswordCorrect() = False Then Exit Sub
        Me.Close()
    End Sub

#Region "Events KeyPress"

    Private Sub txtUserLoginPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserLoginPassword.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter 'Enter
                e.Handled = True            'Enter key don't send for other control and no DIN
                e.SuppressKeyPress = True   'Enter Key Do not perform any other action
                Me.btnLogin.PerformClick()  'ok
        End Select
    End Sub

#End Region

    Private Sub txtUserLoginPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserLoginPassword.GotFocus
        Try

            Set_Application_CurrentLanguageToEnglish()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtUserLoginPassword_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserLoginPassword.LostFocus
        Try

            Set_Application_CurrentLanguageToFarsi()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FormLoadEvents()
        Try

            Me.txtUserLoginPassword.MaxLength = 20

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Methods"

    Private Function IsPasswordCorrect() As Boolean


        ' Clears any earlier message so that a successful check leaves the label empty.
        lblMsg.Text = ""
        ' A blank or whitespace-only entry is rejected without a database call, but the untrimmed
        ' text is what gets sent for checking.
        If txtUserLoginPassword.Text.Trim = "" Then
            lblMsg.Text = "کلمه عبور را وارد کنید"
            txtUserLoginPassword.Focus()
            Return False
        End If

        Dim ret As Long
        Dim pobj As New ERP_DatabaseLayer.Security.SC_UserInfo
        ret = pobj.Get_RowID(CurrentUserInfo_.UserLoginName, txtUserLoginPassword.Text)
        ' Only -1 counts as a mismatch; any other returned value, including 0, is treated as a
        ' correct password.
        If ret = -1 Then
            lblMsg.Text = "کلمه عبور صحیح نمی باشد"
            ' Empties the box so the user retypes the whole password after a mismatch.
            txtUserLoginPassword.Text = ""
            txtUserLoginPassword.Focus()
            pobj = Nothing
            Return False
        End If


        Return True

    End Function

    Private Sub LoadSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
#End Region


End Class
