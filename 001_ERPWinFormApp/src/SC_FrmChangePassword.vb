' Lets the user change the password of one user record, picked by RowID_. On load in Edit mode,
' SHOW_INFO_ reads that record through SC_UserInfo.Select_By_RowID and shows its name and login
' name. Saving, by button or F3, runs Validating_ and then UPDATE_, which calls Update_Password
' inside a SQL transaction. The caller must set RowID_ and FormMode_ before the form loads,
' because Load reads both.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data
Imports WelmeviaLibrary
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_DatabaseLayer
Public Class SC_FrmChangePassword

    Private Const ClassFullName_ As String = "ERP_WinFormApp\Public Class FrmChangePassword\"

    ''' <summary>
    ''' Defaults to Edit. Only Edit makes the form load the record on open and write the password on
    ''' save.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Edit
    ''' <summary>
    ''' Read by both SHOW_INFO_ and UPDATE_, so it must be assigned before the form is shown; the
    ''' default -1 matches no real row assignment.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
#Region " Form Event "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            SaveSettings()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape and F3 go through PerformClick, so the keyboard runs the same handlers as a
            ' mouse click on Exit or Save and Close.
            Select Case e.KeyCode
                Case Keys.Escape
                    btnExit.PerformClick()
                Case Keys.F2
                Case Keys.F3
                    btnSaveAndClose.PerformClick()
            End Select
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FormLoadEvents()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Enter in any of the four text boxes is swallowed and replaced by a sent Tab, so focus moves
    ''' to the next control in tab order. SuppressKeyPress stops the Enter key from reaching the box
    ''' itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtUserLoginPassword.KeyDown, txtUserLoginPasswordRepeat.KeyDown, txtUserLoginName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' The login name and both password boxes call Set_Application_CurrentLanguageToEnglish on
    ''' gaining focus and Set_Application_CurrentLanguageToFarsi on losing it. The pairs must stay
    ''' matched so leaving a box restores the other setting.
    ''' </summary>
    Private Sub txtUserLoginName_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserLoginName.GotFocus
        Try
            WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToEnglish()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserLoginName_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserLoginName.LostFocus
        Try
            WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToFarsi()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserLoginPassword_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserLoginPassword.GotFocus
        Try
            WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToEnglish()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserLoginPassword_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserLoginPassword.LostFocus
        Try
            WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToFarsi()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserLoginPasswordRepeat_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserLoginPasswordRepeat.GotFocus
        Try
            WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToEnglish()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserLoginPasswordRepeat_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserLoginPasswordRepeat.LostFocus
        Try
            WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToFarsi()
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region " Save Data "

    ''' <summary>
    ''' If validation or the update fails, the method returns early and the form stays open with the
    ''' input kept. On success it either closes the form or clears the fields for another entry.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then
            Return
        End If
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then
                    Return
                End If
        End Select
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
    End Sub
    Private Function Validating_() As Boolean

        ' Trim is used only for the emptiness test, so a password of spaces alone is rejected. A
        ' password with leading or trailing spaces is still saved as typed.
        If txtUserLoginPassword.Text.Trim = "" Then
            Msg.Err("کلمه عبور را وارد کنید", "خطا")
            txtUserLoginPassword.Focus()
            Return False
        End If
        ' The comparison is exact and case-sensitive on the untrimmed text, so " ab" against "ab"
        ' fails. On a mismatch both boxes are cleared so the user retypes the pair.
        If txtUserLoginPassword.Text <> txtUserLoginPasswordRepeat.Text Then
            Msg.Err("تکرار کلمه عبور صحیح نمی باشد" + vbCrLf + "کلمه عبور را با دقت بیشتری وارد نمایید", "خطا")
            txtUserLoginPassword.Text = ""
            txtUserLoginPasswordRepeat.Text = ""
            txtUserLoginPassword.Focus()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns True only when Update_Password returns True and the commit runs. A False result
    ''' rolls the transaction back. An exception shows its message and leaves Result False.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        Dim sqlConnection1 As New SqlConnection(PublicVariables.CnString)
        Dim IsSuccess As Boolean = True
        Dim sqlTransaction1 As SqlTransaction
        Try
            sqlConnection1.Open()
            sqlTransaction1 = sqlConnection1.BeginTransaction()
            ' SC_UserInfo is given the open transaction and connection, so the password update
            ' runs within the transaction that is committed or rolled back below.
            Dim UserInfo As New Security.SC_UserInfo(sqlTransaction1, sqlConnection1)

            If UserInfo.Update_Password(RowID_, txtUserLoginPassword.Text) = False Then
                IsSuccess = False
            End If

            If IsSuccess = True Then
                sqlTransaction1.Commit()
                Result = True
            Else
                sqlTransaction1.Rollback()
                Result = False
            End If

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            sqlConnection1.Close()
            sqlTransaction1 = Nothing
            sqlConnection1.Dispose()
        End Try
        Return Result
    End Function

#End Region
#Region " LOAD_INFO "
    ''' <summary>
    ''' Uses the parameterless SC_UserInfo constructor, so the read is outside any transaction. Only
    ''' the first returned row is used. With no rows, the boxes keep their current text.
    ''' GetStringValue supplies "" as the fallback value for a column.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try
            Dim UserInfo As New Security.SC_UserInfo()
            Dim DT As New DataTable
            DT = UserInfo.Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("RowName"), "")
                txtUserLoginName.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("UserLoginName"), "")
            End If
            DT.Dispose()
            UserInfo = Nothing
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")

        End Try
    End Sub
#End Region
#Region " Form Load Events "
    Private Sub FormLoadEvents()
        ' Limits typing in both password boxes to 16 characters, so two boxes that match always
        ' hold at most 16.
        txtUserLoginPassword.MaxLength = 16
        txtUserLoginPasswordRepeat.MaxLength = 16
        FormLoad_Validation()
        Set_ucf_Properties()
        Fill_Combo()
        ' Must run after the setup calls above and before LoadSettings, which is the last step of
        ' loading.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New
            Case Enums.FrmNewEditModes.Edit
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.ShowInfo

        End Select

        ' Taking the size at load as the minimum stops the user shrinking the window below its
        ' designed layout.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub
#End Region
#Region " Private Method "
    ''' <summary>
    ''' Resets all four boxes and returns focus to the name box, the state used when the form stays
    ''' open after a save.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtUserLoginName.Text = ""
        txtUserLoginPassword.Text = ""
        txtUserLoginPasswordRepeat.Text = ""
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
