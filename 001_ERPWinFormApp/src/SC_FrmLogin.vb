Imports WelmeviaLibrary
Imports ERP_Common

''' <summary>
''' Authenticates a user at startup and hands control to company selection. On load, saved settings
''' refill the language choice and the remembered name and password, with the password decrypted
''' through Windows data protection; the brand then decides which language and link controls show.
''' Choosing a language writes the shared CurrentLanguage and re-lays out the form through
''' ApplyLanguage. Login asks SC_UserInfo for the user's row ID, copies the user record into
''' PublicVariables.CurrentUserInfo_, saves settings and opens GN_FrmCompanySelect, while three
''' failures end the program. IsApplicationExit_ decides in FormClosed whether closing this form
''' also ends the whole application.
''' </summary>
Public Class SC_FrmLogin

    ''' <summary>
    ''' Set only by the exit button and cleared just before a successful login closes the form;
    ''' FormClosed reads it.
    ''' </summary>
    Private IsApplicationExit_ As Boolean
    ''' <summary>
    ''' Counts failed attempts since the form opened; nothing resets it, and a success closes the
    ''' form anyway.
    ''' </summary>
    Private CountFailedLogin_ As Integer

    ''' <summary>
    ''' Positions ApplyLanguage gives each moved control in the left-to-right layout used for
    ''' English.
    ''' </summary>
    Private lblUserLoginName_Left_Location As Point
    Private lblUserLoginPassword_Left_Location As Point
    Private txtUserLoginName_Left_Location As Point
    Private txtUserLoginPassword_Left_Location As Point
    Private chkRememberUserLoginName_Left_Location As Point
    Private chkRememberUserLoginPassword_Left_Location As Point
    Private ReflectionImage1_Left_Location As Point
    Private btnLogin_Left_Location As Point
    Private btnExit_Left_Location As Point

    ''' <summary>
    ''' Positions ApplyLanguage gives each moved control in the right-to-left layout shared by
    ''' Persian and Arabic.
    ''' </summary>
    Private lblUserLoginName_Right_Location As Point
    Private lblUserLoginPassword_Right_Location As Point
    Private txtUserLoginName_Right_Location As Point
    Private txtUserLoginPassword_Right_Location As Point
    Private chkRememberUserLoginName_Right_Location As Point
    Private chkRememberUserLoginPassword_Right_Location As Point
    Private ReflectionImage1_Right_Location As Point
    Private btnLogin_Right_Location As Point
    Private btnExit_Right_Location As Point


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' The flag is raised before Close because FormClosed runs during Close and reads it there.
        IsApplicationExit_ = True
        Me.Close()
    End Sub

    Private Sub SC_FrmLogin_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Every other close path leaves the flag False, including the title bar close box and a
        ' successful login, so only the exit button reaches Application.Exit here.
        If IsApplicationExit_ Then
            Application.Exit()
        End If
    End Sub

    Private Sub SC_FrmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()

    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click

        If CTLS() = False Then Exit Sub
        Dim RowID_ As Long
        Dim dt As DataTable
        Dim objS As ERP_DatabaseLayer.Security.SC_UserInfo = New ERP_DatabaseLayer.Security.SC_UserInfo
        ' Get_RowID matches the name and password and returns -1 when no user fits; any other
        ' value is the row key used by Select_By_RowID below.
        RowID_ = objS.Get_RowID(txtUserLoginName.Text, txtUserLoginPassword.Text)
        If RowID_ = -1 Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("نام کاربری یا کلمه عبور صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Your Username or password is not correct", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("اسم المستخدم أو كلمة المرور غير صحيحة", "خطأ")
            End Select
            ' Example: the third wrong attempt raises the count from 2 to 3, shows the permission
            ' notice and ends the program; the first two attempts only refocus the password box.
            CountFailedLogin_ = CountFailedLogin_ + 1
            If CountFailedLogin_ >= 3 Then
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian
                        Msg.Info("شما مجوز استفاده از سیستم را ندارید", "توجه")
                    Case Enums.Language.English
                        Msg.Info("You do not have permission to use the system", "Attention")
                    Case Enums.Language.Arabic
                        Msg.Info("لم يكن لديك إذن لاستخدام نظام", "اهتمام")
                End Select
                Application.Exit()

            End If
            txtUserLoginPassword.Focus()
            objS = Nothing
            Exit Sub
        End If

        ' Each column goes through a Validating helper with a default, so a null becomes -1, an
        ' empty string or False; if no row comes back, CurrentUserInfo_ keeps whatever it already
        ' held.
        dt = objS.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            ERP_Common.PublicVariables.CurrentUserInfo_.RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("RowID"), -1D))
            ERP_Common.PublicVariables.CurrentUserInfo_.RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            ERP_Common.PublicVariables.CurrentUserInfo_.RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            ERP_Common.PublicVariables.CurrentUserInfo_.UserLoginName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("UserLoginName"), "")
            ERP_Common.PublicVariables.CurrentUserInfo_.IsAdmin = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsAdmin"), False)
            ERP_Common.PublicVariables.CurrentUserInfo_.IsActive = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsActive"), False)
        End If
        dt = Nothing
        objS = Nothing

        ' Settings are saved only after a successful login, so a failed attempt never overwrites
        ' the remembered name or password.
        SaveSettings()

        ' ApplyLanguage runs before Show so the company form opens in the language chosen here;
        ' clearing the flag before Close keeps FormClosed from exiting the application while that
        ' form is open.
        GN_FrmCompanySelect.ApplyLanguage()
        GN_FrmCompanySelect.Show()
        IsApplicationExit_ = False
        Me.Close()

    End Sub

    Private Sub txtUserLoginPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserLoginPassword.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Both flags stop the Enter key from reaching the text box, and PerformClick runs
                ' the same handler as a mouse click on btnLogin.
                e.Handled = True
                e.SuppressKeyPress = True
                Me.btnLogin.PerformClick()
        End Select
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserLoginName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter moves focus as Tab would; when the password was refilled and so has no tab
                ' stop, focus skips past it toward the login button.
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub


    Private Sub cboLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLanguage.SelectedIndexChanged
        Try
            ' The combo index is cast straight to the enum, so the item order Persian, English,
            ' Arabic must match the numeric order of Enums.Language; any error is swallowed and
            ' the previous layout stays.
            ERP_Common.PublicVariables.CurrentLanguage = CType(cboLanguage.SelectedIndex, Enums.Language)
            ApplyLanguage()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FormLoadEvents()

        ' LoadSettings runs first so that the TabStop checks below see the refilled name and
        ' password.
        LoadSettings()
        ' MaxLength limits only what the user types; text just restored from settings is not
        ' shortened.
        txtUserLoginName.MaxLength = 50
        txtUserLoginPassword.MaxLength = 50
        ' A refilled field is taken out of the tab order, so Tab and Enter move past it.
        If txtUserLoginName.Text.Trim.Length > 0 Then
            txtUserLoginName.TabStop = False
        End If
        If txtUserLoginPassword.Text.Trim.Length > 0 Then
            txtUserLoginPassword.TabStop = False
        End If
        Set_Brands()

    End Sub

    Private Function CTLS() As Boolean
        Return True
    End Function


    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' Opens the current brand's site in the default browser; a brand not listed does
            ' nothing, and any launch error is ignored.
            Select Case ERP_Common.PublicVariables.CurrentBrand
                Case Enums.Brands.Elnelio
                    System.Diagnostics.Process.Start("http://www.brandone.example")
                Case Enums.Brands.ZalsaFen
                    System.Diagnostics.Process.Start("http://www.brandtwo.example")
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            Select Case ERP_Common.PublicVariables.CurrentBrand
                Case Enums.Brands.Elnelio
                    System.Diagnostics.Process.Start("http://www.forum.brandone.example")
                Case Enums.Brands.ZalsaFen

            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadSettings()
        ' Everything sits in one Try, so an exception such as an out-of-range saved language index
        ' also skips restoring the remembered name and password.
        Try
            ' Setting SelectedIndex raises SelectedIndexChanged, which sets CurrentLanguage and
            ' calls ApplyLanguage; other brands keep whatever language was set before this form
            ' loaded.
            If PublicVariables.CurrentBrand = Enums.Brands.Elnelio Then
                cboLanguage.SelectedIndex = My.Settings.cboLanguage
            End If


            chkRememberUserLoginName.Checked = My.Settings.chkRememberUserLoginName
            If chkRememberUserLoginName.Checked Then
                txtUserLoginName.Text = My.Settings.UserLoginName
            End If

            chkRememberUserLoginPassword.Checked = My.Settings.chkRememberUserLoginPassword
            If chkRememberUserLoginPassword.Checked Then
                ' The stored value is decrypted for the current Windows user before it fills the
                ' box.
                txtUserLoginPassword.Text = UnprotectPassword(My.Settings.UserLoginPassword)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            If PublicVariables.CurrentBrand = Enums.Brands.Elnelio Then
                My.Settings.cboLanguage = cboLanguage.SelectedIndex
            End If

            ' When a box is unchecked an empty string is written, so turning remembering off also
            ' erases the stored value at the next successful login.
            My.Settings.chkRememberUserLoginName = chkRememberUserLoginName.Checked
            If chkRememberUserLoginName.Checked Then
                My.Settings.UserLoginName = txtUserLoginName.Text
            Else
                My.Settings.UserLoginName = ""
            End If

            My.Settings.chkRememberUserLoginPassword = chkRememberUserLoginPassword.Checked
            If chkRememberUserLoginPassword.Checked Then
                My.Settings.UserLoginPassword = ProtectPassword(txtUserLoginPassword.Text)
            Else
                My.Settings.UserLoginPassword = ""
            End If
            ' Save writes the user settings to disk; any failure is swallowed, so the login goes
            ' on regardless.
            My.Settings.Save()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Encrypts the password's UTF-8 bytes with Windows data protection tied to the current user
    ''' and no extra entropy, then Base64-encodes the result so it fits a string setting. Only the
    ''' same Windows account can reverse it, and null or empty input gives an empty string.
    ''' </summary>
    Private Shared Function ProtectPassword(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return ""
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(value)
        Return Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(data, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' Reverses ProtectPassword. Empty input gives an empty string; a value that is not Base64, or
    ''' that this Windows user cannot decrypt, is returned unchanged instead of throwing, and
    ''' LoadSettings puts it in the box as it is.
    ''' </summary>
    Private Shared Function UnprotectPassword(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return ""
        Try
            Dim data As Byte() = Convert.FromBase64String(value)
            Return System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(data, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch ex As FormatException
            Return value
        Catch ex As System.Security.Cryptography.CryptographicException
            Return value
        End Try
    End Function

    ''' <summary>
    ''' Sets the text direction, captions and control positions for CurrentLanguage; a value outside
    ''' the three cases leaves the form untouched.
    ''' </summary>
    Private Sub ApplyLanguage()
        ClsGeneral.Save_Control_Locations(Me)
        Try

            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case Enums.Language.Persian


                    ' The form's RightToLeft setting changes text direction but does not mirror
                    ' child positions, which is why each control is moved explicitly afterwards.
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Me.Text = "ورود به برنامه"
                    Me.lblUserLoginName.Text = "نام کاربری"
                    Me.lblUserLoginPassword.Text = "کلمه عبور"
                    Me.chkRememberUserLoginName.Text = "نام کاربری مرا بیاد بیاور"
                    Me.chkRememberUserLoginPassword.Text = "کلمه عبور مرا بیاد بیاور"
                    Me.btnLogin.Text = "ورود"
                    Me.btnExit.Text = "خروج"

                    lblUserLoginName.Location = lblUserLoginName_Right_Location
                    lblUserLoginPassword.Location = lblUserLoginPassword_Right_Location
                    txtUserLoginName.Location = txtUserLoginName_Right_Location
                    txtUserLoginPassword.Location = txtUserLoginPassword_Right_Location
                    chkRememberUserLoginName.Location = chkRememberUserLoginName_Right_Location
                    chkRememberUserLoginPassword.Location = chkRememberUserLoginPassword_Right_Location
                    btnLogin.Location = btnLogin_Right_Location
                    btnExit.Location = btnExit_Right_Location
                    ReflectionImage1.Location = ReflectionImage1_Right_Location

                Case Enums.Language.English

                    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
                    Me.Text = "Login"
                    Me.lblUserLoginName.Text = "User Name"
                    Me.lblUserLoginPassword.Text = "Password"
                    Me.chkRememberUserLoginName.Text = "Remember my Username"
                    Me.chkRememberUserLoginPassword.Text = "Remember my password"
                    Me.btnLogin.Text = "Login"
                    Me.btnExit.Text = "Exit"
                    lblUserLoginName.Location = lblUserLoginName_Left_Location
                    lblUserLoginPassword.Location = lblUserLoginPassword_Left_Location
                    txtUserLoginName.Location = txtUserLoginName_Left_Location
                    txtUserLoginPassword.Location = txtUserLoginPassword_Left_Location
                    chkRememberUserLoginName.Location = chkRememberUserLoginName_Left_Location
                    chkRememberUserLoginPassword.Location = chkRememberUserLoginPassword_Left_Location
                    btnLogin.Location = btnLogin_Left_Location
                    btnExit.Location = btnExit_Left_Location
                    ReflectionImage1.Location = ReflectionImage1_Left_Location
                Case Enums.Language.Arabic

                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Me.Text = "دخول"
                    Me.lblUserLoginName.Text = "اسم العضو"
                    Me.lblUserLoginPassword.Text = "كلمة السر"
                    Me.chkRememberUserLoginName.Text = "تذكر اسم المستخدم الخاص بي"
                    Me.chkRememberUserLoginPassword.Text = "تذكر كلمة المرور الخاصة بي"
                    Me.btnLogin.Text = "دخول"
                    Me.btnExit.Text = "خروج"

                    lblUserLoginName.Location = lblUserLoginName_Right_Location
                    lblUserLoginPassword.Location = lblUserLoginPassword_Right_Location
                    txtUserLoginName.Location = txtUserLoginName_Right_Location
                    txtUserLoginPassword.Location = txtUserLoginPassword_Right_Location
                    chkRememberUserLoginName.Location = chkRememberUserLoginName_Right_Location
                    chkRememberUserLoginPassword.Location = chkRememberUserLoginPassword_Right_Location
                    btnLogin.Location = btnLogin_Right_Location
                    btnExit.Location = btnExit_Right_Location
                    ReflectionImage1.Location = ReflectionImage1_Right_Location
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One brand shows the language box and the forum link and the other hides them; a brand not
    ''' listed keeps the designer's state, in which both are hidden.
    ''' </summary>
    Public Sub Set_Brands()
        Try
            Select Case ERP_Common.PublicVariables.CurrentBrand
                Case Enums.Brands.Elnelio
                    lblLanguage.Visible = True
                    cboLanguage.Visible = True
                    Me.LinkLabel1.Text = "www.brandone.example"
                    Me.LinkLabel2.Visible = True
                    Me.LinkLabel2.Text = "www.forum.brandone.example"

                Case Enums.Brands.ZalsaFen
                    lblLanguage.Visible = False
                    cboLanguage.Visible = False
                    Me.LinkLabel1.Text = "www.brandtwo.example"
                    Me.LinkLabel2.Visible = False
            End Select
        Catch ex As Exception

        End Try
    End Sub

End Class
