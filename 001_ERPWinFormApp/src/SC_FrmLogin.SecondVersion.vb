' Runs the login dialog: it checks the typed name and password through SC_UserInfo, fills the
' shared CurrentUserInfo_ from the matching user row, and then opens the company selection form.
' Remembered name and password are read from My.Settings on load and written back after a
' successful login. The password is kept in settings as Base64 text wrapped with Windows data
' protection for the current user. The IsApplicationExit_ flag decides whether closing this form
' ends the whole application.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Security
Imports WelmeviaLibrary
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports System.Text

Public Class SC_FrmLogin
    ''' <summary>
    ''' Stays True unless a login succeeds, so closing the dialog any other way, including the
    ''' window's close box, ends the application in FormClosed.
    ''' </summary>
    Dim IsApplicationExit_ As Boolean = True
    ''' <summary>
    ''' Counts wrong attempts for the life of the form; it is never reset on success.
    ''' </summary>
    Dim CountFailedLogin_ As Integer = 0

#Region " Form Events "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        IsApplicationExit_ = True
        Me.Close()
    End Sub

    Private Sub SC_FrmLogin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If IsApplicationExit_ Then
            Application.Exit()
        End If
    End Sub

    Private Sub SC_FrmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        If Not CTLS() Then Return
        Dim User_RowID As Int64
        Dim Dt As DataTable

        Dim User As New SC_UserInfo

        ' A result of -1 is treated as a failed name and password match.
        User_RowID = User.Get_RowID(txtUserLoginName.Text, txtUserLoginPassword.Text)
        If User_RowID = -1 Then
            Msg.Err("نام کاربری یا کلمه عبور صحیح نمی باشد", "خطا")
            CountFailedLogin_ = CountFailedLogin_ + 1
            ' Example: the first two wrong attempts raise the count to 1 and 2 and return focus to
            ' the password box; the third raises it to 3 and exits the application.
            If CountFailedLogin_ >= 3 Then
                Msg.Info("شما مجوز استفاده از سیستم را ندارید")
                Application.Exit()
            End If
            txtUserLoginPassword.Focus()
            User = Nothing
            Exit Sub
        Else
            Dt = User.Select_By_RowID(User_RowID)
            ' With no row returned, CurrentUserInfo_ is left untouched but the login still goes on
            ' to the company form.
            If Dt.Rows.Count > 0 Then
                CurrentUserInfo_.RowID = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("RowID"), -1)
                CurrentUserInfo_.RowName = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0).Item("RowName"), "")
                CurrentUserInfo_.RowDesc = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0).Item("RowDesc"), "")
                CurrentUserInfo_.UserLoginName = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0).Item("UserLoginName"), "")
                CurrentUserInfo_.IsAdmin = WelmeviaValidation.Validating.GetBooleanValue(Dt.Rows(0).Item("IsAdmin"), False)
                CurrentUserInfo_.IsActive = WelmeviaValidation.Validating.GetBooleanValue(Dt.Rows(0).Item("IsActive"), False)
            End If
            Dt = Nothing
            User = Nothing
        End If
        ' Settings are saved only on this successful path, so failed attempts never change what is
        ' remembered.
        SaveSettings()
        My.Forms.GN_FrmCompanySelect.Show()
        ' Cleared before Close so that FormClosed does not call Application.Exit while the company
        ' form is open.
        IsApplicationExit_ = False
        Me.Close()

    End Sub

    Private Sub txtUserLoginPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserLoginPassword.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter in the password box submits the login; suppressing the key stops the
                ' default beep and a second handling.
                btnLogin.PerformClick()
        End Select
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserLoginName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter in the name box moves focus on to the next control instead of submitting.
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region " private Method "

    Private Sub FormLoadEvents()
        LoadSettings()

        txtUserLoginName.MaxLength = 50
        txtUserLoginPassword.MaxLength = 50

        ' Fields filled from remembered settings are taken out of the tab order so that Tab skips
        ' them.
        If (txtUserLoginName.Text.Trim.Length > 0) Then txtUserLoginName.TabStop = False

        If (txtUserLoginPassword.Text.Trim.Length > 0) Then txtUserLoginPassword.TabStop = False

    End Sub

    Private Function CTLS() As Boolean
        Return True
    End Function

    Private Sub LoadSettings()
        Try
            chkRememberUserLoginName.Checked = My.Settings.chkRememberUserLoginName
            If chkRememberUserLoginName.Checked Then txtUserLoginName.Text = My.Settings.UserLoginName

            chkRememberUserLoginPassword.Checked = My.Settings.chkRememberUserLoginPassword
            ' The stored password is protected text and must be unwrapped before it is shown.
            If chkRememberUserLoginPassword.Checked Then txtUserLoginPassword.Text = UnprotectSetting(My.Settings.UserLoginPassword)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()

        Try
            My.Settings.chkRememberUserLoginName = chkRememberUserLoginName.Checked
            If chkRememberUserLoginName.Checked Then
                My.Settings.UserLoginName = txtUserLoginName.Text
            Else
                My.Settings.UserLoginName = ""
            End If

            My.Settings.chkRememberUserLoginPassword = chkRememberUserLoginPassword.Checked
            If chkRememberUserLoginPassword.Checked Then
                ' Only the protected form is stored; clearing the checkbox blanks the stored value
                ' on the next successful login.
                My.Settings.UserLoginPassword = ProtectSetting(txtUserLoginPassword.Text)
            Else
                My.Settings.UserLoginPassword = ""
            End If

            My.Settings.Save()
        Catch ex As Exception
        End Try

    End Sub

    Private Shared Function ProtectSetting(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return ""
        ' UTF-8 bytes are protected in CurrentUser scope and then Base64-encoded, so only the same
        ' Windows account can read them back and the result fits a string setting.
        Dim data As Byte() = ProtectedData.Protect(Encoding.UTF8.GetBytes(value), Nothing, DataProtectionScope.CurrentUser)
        Return Convert.ToBase64String(data)
    End Function

    Private Shared Function UnprotectSetting(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return ""
        Try
            Dim data As Byte() = ProtectedData.Unprotect(Convert.FromBase64String(value), Nothing, DataProtectionScope.CurrentUser)
            Return Encoding.UTF8.GetString(data)
        Catch ex As FormatException
            ' Text that is not valid Base64, or that cannot be unprotected for this user, comes
            ' back unchanged instead of raising an error.
            Return value
        Catch ex As CryptographicException
            Return value
        End Try
    End Function
#End Region

End Class
