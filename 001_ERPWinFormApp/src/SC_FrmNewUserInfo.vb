' Provides the form for adding, editing or viewing one user record, with the mode taken from
' FormMode_ and the record from RowID_. On load, the mode decides which fields can be edited. In
' edit and view modes, SHOW_INFO_ fills the fields from SC_UserInfo.Select_By_RowID. Saving runs
' Validating_, then INSERT_ or UPDATE_, each in its own SQL connection and transaction, and then
' closes or clears the form. After a successful save, a visible calling SC_FrmSelectUserInfo has
' its grid refilled.
Imports ERP_DatabaseLayer.General.Functions
Imports ERP_DatabaseLayer.Security
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common.Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports System.Data.SqlClient
Imports DORSATOR.UserSecurity.OLD

Public Class SC_FrmNewUserInfo

    Private Const ClassFullName_ As String = "ERP_WinFormApp\Public Class FrmNewUserInfo\"

    ''' <summary>
    ''' This is read once during load to set up the controls and again on every save; ShowInfo has
    ''' no branch in SaveData, so nothing would be written in that mode.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.NewMember ' 0=INSERT , 1=UPDATE , 2=SHOW INFO
    ''' <summary>
    ''' This must be set before the form loads in edit and view modes, because SHOW_INFO_ reads it
    ''' during load; the uniqueness checks also receive it, so a new user passes -1.
    ''' </summary>
    Public RowID_ As Long = -1 'شماره شناسه رکورد انتخابی ای که باید نمایش داده شود

    ''' <summary>
    ''' This is optional; SaveData acts on it only when it is an SC_FrmSelectUserInfo that is still
    ''' visible.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing

#Region "BUTTONS"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        Me.SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        Me.SaveData(True)
    End Sub

#End Region

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Call SaveSettings()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The shortcuts go through PerformClick, so a disabled or hidden button, such as Save and New
    ''' in edit mode, also ignores its key.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    btnExit.PerformClick()
                Case Keys.F2
                    btnSaveAndNew.PerformClick()
                Case Keys.F3
                    btnSaveAndClose.PerformClick()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Call FormLoadEvents()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control as Tab would; Handled and SuppressKeyPress stop the
    ''' key from reaching the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown, txtUserLoginName.KeyDown, txtUserLoginPassword.KeyDown, txtUserLoginPasswordRepeat.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' The login name and both password boxes call the English switch on entry and the Farsi switch
    ''' on leaving; each GotFocus/LostFocus pair must stay matched, or the wrong language stays
    ''' active after focus moves.
    ''' </summary>
    Private Sub txtUserLoginName_GotFocus(sender As Object, e As EventArgs) Handles txtUserLoginName.GotFocus
        Try
            Set_Application_CurrentLanguageToEnglish()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserLoginName_LostFocus(sender As Object, e As EventArgs) Handles txtUserLoginName.LostFocus
        Try
            Set_Application_CurrentLanguageToFarsi()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtUserLoginPassword_GotFocus(sender As Object, e As EventArgs) Handles txtUserLoginPassword.GotFocus
        Try
            Set_Application_CurrentLanguageToEnglish()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserLoginPassword_LostFocus(sender As Object, e As EventArgs) Handles txtUserLoginPassword.LostFocus
        Try
            Set_Application_CurrentLanguageToFarsi()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtUserLoginPasswordRepeat_GotFocus(sender As Object, e As EventArgs) Handles txtUserLoginPasswordRepeat.GotFocus
        Try
            Set_Application_CurrentLanguageToEnglish()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserLoginPasswordRepeat_LostFocus(sender As Object, e As EventArgs) Handles txtUserLoginPasswordRepeat.LostFocus
        Try
            Set_Application_CurrentLanguageToFarsi()
        Catch ex As Exception

        End Try
    End Sub

#Region "SAVE FUNCTIONS"

    ''' <summary>
    ''' The form closes or clears only when validation and the insert or update both return True;
    ''' any failure returns early and leaves the typed values in place for correction.
    ''' </summary>
    Private Sub SaveData(IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then
            Exit Sub
        End If
        Select Case FormMode_
            Case FrmNewEditModes.NewMember
                If Not INSERT_() Then
                    Exit Sub
                End If
            Case FrmNewEditModes.EditMember
                If Not UPDATE_() Then
                    Exit Sub
                End If
        End Select
        ' The form is closed or cleared before the caller's grid is refilled; RowID_ is not
        ' touched by clearing, so the edit-mode Find below still has the edited record's ID.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SC_FrmSelectUserInfo Then
                With CType(CalledForm_, SC_FrmSelectUserInfo)
                    If .Visible Then
                        .Fill_Grid()
                        ' After an edit, the
                        ' grid is refilled and the edited row is found again by RowID_. After an
                        ' insert, no row is selected.
                        If FormMode_ = FrmNewEditModes.EditMember Then
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"),
                                          Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If

                    End If
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' The first failing check shows an error, focuses the offending box and returns False, so the
    ''' user sees at most one message per save attempt.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TempClass As New SC_UserInfo
        '--------------------------------
        txtRowName.Text = GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtUserLoginName.Text = GetRemoveExtraBlank(txtUserLoginName.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        '--------------------------------
        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        ElseIf Not TempClass.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        ElseIf txtUserLoginName.Text.Trim = "" Then
            Msg.Err("نام کاربری را وارد کنید", "خطا")
            txtUserLoginName.Focus()
            Return False
        ElseIf Not TempClass.IsUnique_UserLoginName(txtUserLoginName.Text.Trim, RowID_) Then
            Msg.Err("نام کاربری تکراری می باشد", "خطا")
            txtUserLoginName.Focus()
            Return False
        End If

        ' A password is required only when adding a user; in edit mode the password boxes are
        ' read-only and UPDATE_ does not send them.
        If FormMode_ = FrmNewEditModes.NewMember Then
            If txtUserLoginPassword.Text.Trim = "" Then
                Msg.Err("کلمه عبور را وارد کنید", "خطا")
                txtUserLoginPassword.Focus()
                Return False
            ElseIf txtUserLoginPassword.Text <> txtUserLoginPasswordRepeat.Text Then
                Msg.Err("تکرار کلمه عبور صحیح نمی باشد" & vbNewLine & "کلمه عبور را با دقت بیشتری وارد نمایید", "خطا")
                txtUserLoginPassword.Text = ""
                txtUserLoginPasswordRepeat.Text = ""
                txtUserLoginPassword.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True only after Insert_ succeeds and the transaction commits; a False from Insert_
    ''' rolls back, and an exception shows its message and leaves the result False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim The_Result As Boolean = False
        Dim Res_ As Boolean = True
        '---------------------
        Dim New_Connection As New SqlConnection(CnString)
        Dim New_Transaction As SqlTransaction
        Try
            New_Connection.Open()
            New_Transaction = New_Connection.BeginTransaction
            '---------------------
            '###################
            '###################
            Dim New_UniqueIdentifier As Guid = Get_UniqueIdentifier()
            Dim New_Class As New SC_UserInfo(New_Transaction, New_Connection)
            If Not New_Class.Insert_(txtRowName.Text, txtUserLoginName.Text, _
                           txtUserLoginPassword.Text, txtRowDesc.Text, chkIsAdmin.Checked, New_UniqueIdentifier) Then Res_ = False
            '###################
            Dim New_RowID As Long = Get_RowID_By_UniqueIdentifier("SC_UserInfo", New_UniqueIdentifier.ToString)
            '###################
            If Res_ Then
                'و COMMIT کردن تراکنش TRANSACTION پایان موفقیت آمیز
                New_Transaction.Commit()
                The_Result = True
            Else
                'CANCEL کردن تمامی تراکنش ها در صورت رخ دادن خطا
                New_Transaction.Rollback()
                The_Result = False
            End If
            '---------------------
        Catch Ex As Exception
            Msg.Err(Ex.Message, "خطا")
        Finally
            ' The Finally block closes and disposes the connection on every path; closing a
            ' connection with an uncommitted SqlTransaction discards that transaction's work.
            New_Connection.Close()
            New_Transaction = Nothing
            New_Connection.Dispose()
        End Try
        Return The_Result
    End Function

    ''' <summary>
    ''' This follows the same commit/rollback pattern as INSERT_, but it sends the IsActive flag and
    ''' no password, so editing a user never changes the stored password.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim The_Result As Boolean = False
        Dim Res_ As Boolean = True
        '---------------------
        Dim New_Connection As New SqlConnection(CnString)
        Dim New_Transaction As SqlTransaction
        Try
            New_Connection.Open()
            New_Transaction = New_Connection.BeginTransaction
            '###################
            '###################
            Dim New_Class As New SC_UserInfo(New_Transaction, New_Connection)
            If Not New_Class.Update_(RowID_, txtRowName.Text, txtUserLoginName.Text, txtRowDesc.Text,
                                    chkIsAdmin.Checked, chkIsActive.Checked) Then Res_ = False
            '###################
            If Res_ Then
                'و COMMIT کردن تراکنش TRANSACTION پایان موفقیت آمیز
                New_Transaction.Commit()
                The_Result = True
            Else
                'CANCEL کردن تمامی تراکنش ها در صورت رخ دادن خطا
                New_Transaction.Rollback()
                The_Result = False
            End If
        Catch Ex As Exception
            Msg.Err(Ex.Message, "خطا")
        Finally
            New_Connection.Close()
            New_Transaction = Nothing
            New_Connection.Dispose()
        End Try
        Return The_Result
    End Function

#End Region

    ''' <summary>
    ''' Only the first returned row is used; if no row matches RowID_, the boxes keep their empty
    ''' design-time values. A load error disables Save and Close, so a form that failed to load
    ''' cannot be saved.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try
            Dim TempClass As New SC_UserInfo
            Dim The_Table As DataTable = New DataTable
            The_Table = TempClass.Select_By_RowID(RowID_)
            If The_Table.Rows.Count > 0 Then
                txtRowName.Text = GetStringValue(The_Table.Rows(0)("RowName"), "")
                txtRowDesc.Text = GetStringValue(The_Table.Rows(0)("RowDesc"), "")
                chkIsActive.Checked = GetBooleanValue(The_Table.Rows(0)("IsActive"), False)

                txtUserLoginName.Text = GetStringValue(The_Table.Rows(0)("UserLoginName"), "")
                chkIsAdmin.Checked = GetBooleanValue(The_Table.Rows(0)("IsAdmin"), False)
                ' Both password boxes get the same fixed sixteen-character text, filling the
                ' MaxLength set in FormLoadEvents; the stored password itself is never read into
                ' the form.
                txtUserLoginPassword.Text = "0000000000000000"
                txtUserLoginPasswordRepeat.Text = "0000000000000000"
            End If
            Call The_Table.Dispose()
            TempClass = Nothing
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
            btnSaveAndClose.Enabled = False
        End Try
    End Sub

#Region "ThisForm Functions"

    ''' <summary>
    ''' The length limits are set before the mode-specific setup, so text loaded by SHOW_INFO_ is
    ''' still shown in full, because MaxLength restricts only typing.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtRowName.MaxLength = 100
        txtUserLoginName.MaxLength = 20
        txtUserLoginPassword.MaxLength = 16
        txtUserLoginPasswordRepeat.MaxLength = 16
        txtRowDesc.MaxLength = 500

        FormLoad_Validation()
        Set_ucf_Properties()
        Fill_Combo()

        Select Case FormMode_
            Case FrmNewEditModes.NewMember 'INSERT
                Me.Text = "افزودن کاربر"
                chkIsActive.Visible = False
                Set_AutoComplete_Sourse()
            Case FrmNewEditModes.EditMember 'UPDATE
                Me.Text = "ویرایش کاربر"
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ' In edit mode the password boxes are locked and their required-field stars
                ' cleared, matching Validating_, which checks passwords only for new users.
                txtUserLoginPasswordRepeat.ReadOnly = True
                txtUserLoginPasswordRepeat.TabStop = False
                txtUserLoginPasswordRepeat.BackColor = System.Drawing.SystemColors.Info
                txtUserLoginPassword.ReadOnly = True
                txtUserLoginPassword.TabStop = False
                txtUserLoginPassword.BackColor = System.Drawing.SystemColors.Info
                lblUserLoginPasswordRepeatStar.Text = ""
                lblUserLoginPasswordStar.Text = ""
                SHOW_INFO_()
                Set_AutoComplete_Sourse()
            Case FrmNewEditModes.ShowInfo 'SHOW INFO
                Me.Text = "مشاهده کاربر"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                txtUserLoginPasswordRepeat.ReadOnly = True
                txtUserLoginPasswordRepeat.TabStop = False
                txtUserLoginPasswordRepeat.BackColor = System.Drawing.SystemColors.Info
                txtUserLoginPassword.ReadOnly = True
                txtUserLoginPassword.TabStop = False
                txtUserLoginPassword.BackColor = System.Drawing.SystemColors.Info
                lblUserLoginPasswordRepeatStar.Text = ""
                lblUserLoginPasswordStar.Text = ""
                SHOW_INFO_()
        End Select

        ' This runs after the mode switch and changes only ShowInfo, where it locks every field
        ' and hides both save buttons; the minimum size is then fixed to the size the form has at
        ' this point.
        SetFormModeProperties()

        ' Common FormLoad Section
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub SetFormModeProperties()
        Try

            Select Case FormMode_
                Case FrmNewEditModes.ShowInfo
                    txtRowDesc.ReadOnly = True
                    txtRowName.ReadOnly = True
                    txtUserLoginName.ReadOnly = True
                    txtUserLoginPassword.ReadOnly = True
                    txtUserLoginPasswordRepeat.ReadOnly = True

                    txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                    txtRowName.BackColor = System.Drawing.SystemColors.Info
                    txtUserLoginName.BackColor = System.Drawing.SystemColors.Info
                    txtUserLoginPassword.BackColor = System.Drawing.SystemColors.Info
                    txtUserLoginPasswordRepeat.BackColor = System.Drawing.SystemColors.Info

                    txtRowDesc.TabStop = False
                    txtRowName.TabStop = False
                    txtUserLoginName.TabStop = False
                    txtUserLoginPassword.TabStop = False
                    txtUserLoginPasswordRepeat.TabStop = False

                    chkIsActive.Enabled = False
                    chkIsAdmin.Enabled = False
                    btnSaveAndNew.Visible = False
                    btnSaveAndClose.Visible = False
                    ' The exit button takes the place where Save and New sits, so the only visible
                    ' button stays in the first slot.
                    btnExit.Location = btnSaveAndNew.Location
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This clears the fields for the next new user after Save and New; chkIsActive is left
    ''' unchanged because it is hidden in insert mode, and focus returns to the name box.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtUserLoginName.Text = ""
        txtUserLoginPassword.Text = ""
        txtUserLoginPasswordRepeat.Text = ""
        chkIsAdmin.Checked = False
        txtRowDesc.Text = ""

        txtRowName.Focus()
    End Sub

    Private Sub Fill_Combo()

    End Sub

    Private Sub Set_ucf_Properties()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub FormLoad_Validation()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Set_AutoComplete_Sourse()
        Try

        Catch ex As Exception
        End Try
    End Sub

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

    Private Sub SetUserAccess()
        Try
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
