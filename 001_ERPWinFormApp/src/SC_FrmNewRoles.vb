' Adds, edits or shows a single role record. On load, FormLoadEvents reads FormMode_ to set the
' title, buttons and the IsActive checkbox; for edit and read it calls SHOW_INFO_ to fill the
' fields from the row with RowID_. Saving goes through SaveData: Validating_ normalizes and checks
' the name, then INSERT_ or UPDATE_ writes it inside a transaction on a fresh connection. After a
' successful save the form either closes or clears for another entry. If it was opened from a
' visible SC_FrmSelectRoles, that list is refilled, so callers set FormMode_, RowID_ and
' CalledForm_ before showing the form.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Janus.Windows.GridEX


Public Class SC_FrmNewRoles

    Private Const ClassFullName_ As String = "ERP_WinFormApp\Public Class FrmNewRoles\"
    'ــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــ
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NEW_
    ''' <summary>
    ''' Stays -1 in new mode. It is passed to IsUnique_RowName with the name and is also used by
    ''' SHOW_INFO_, UPDATE_ and the grid search after a save.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only an SC_FrmSelectRoles instance is refreshed after a save; Nothing or any other form type
    ''' is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    'ــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــــ



    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        '-------------------------------
        Try
            ' Closing raises FormClosing, so SaveSettings also runs on this path.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSaveAndNew_Click(sender As Object, e As EventArgs) Handles btnSaveAndNew.Click
        '-------------------------------
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(sender As Object, e As EventArgs) Handles btnSaveAndClose.Click
        '-------------------------------
        SaveData(True)
    End Sub
    ''' <summary>
    ''' Runs on every close path: Exit, Escape and save-and-close.
    ''' </summary>
    Private Sub ThisForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            SaveSettings()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The shortcuts go through PerformClick, so F2, F3 and Escape take the same path as clicking
    ''' save-and-new, save-and-close and exit.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.F2
                    btnSaveAndNew.PerformClick()
                Case Keys.F3
                    btnSaveAndClose.PerformClick()
                Case Keys.Escape
                    btnExit.PerformClick()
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
    Private Sub TextBoxes_KeyDown(sender As Object, e As KeyEventArgs) Handles _
                                        txtRowName.KeyDown,
                                        txtRowDesc.KeyDown
        '-------------------------------

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter acts like Tab and moves focus to the next control. Handled and
                ' SuppressKeyPress stop the Enter key itself from reaching the text box.
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' If validation or the database call fails, the method returns before the close/clear step, so
    ''' the form stays open with the user's input intact.
    ''' </summary>
    Private Sub SaveData(IsCloseAfterSave_ As Boolean)
        '-------------------------------
        '------------------------------- Validating In Form
        If Not Validating_() Then
            Return
        End If
        '------------------------------- Saving
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                If Not INSERT_() Then
                    Return
                End If
            Case Enums.FrmNewEditModes.EDIT_
                If Not UPDATE_() Then
                    Return
                End If
        End Select
        '------------------------------- Refresh Data
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        '------------------------------- Refresh CalledForm_
        If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is SC_FrmSelectRoles Then
            '-------------------------------
            With CType(CalledForm_, SC_FrmSelectRoles)
                If .Visible Then
                    '-------------------------------
                    .Fill_Grid()
                    ' Only edit mode repositions the grid, because in new mode RowID_ is still -1
                    ' and the inserted row's id is not known here.
                    If FormMode_ = Enums.FrmNewEditModes.EDIT_ Then
                        .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End With
        End If
    End Sub
    Private Function Validating_() As Boolean
        Dim DBCode_ As New ERP_DatabaseLayer.Security.SC_Roles
        '-------------------------------
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        '-------------------------------
        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام نقش را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        ' This check runs before, and separately from, the transaction opened later in INSERT_ or
        ' UPDATE_.
        If Not DBCode_.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then
            Msg.Err("نام نقش تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns True only when Insert_ reports success and the commit runs. A False from Insert_
    ''' rolls back, and an exception shows its message; both give False, so SaveData stops.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Result_ As Boolean = True
        Dim SQLTrans_ As SqlTransaction

        Dim SQLCn_ As New SqlConnection(PublicVariables.CnString)
        Dim SQLResult_ As Boolean = False
        '---------------------------
        Try
            SQLCn_.Open()
            SQLTrans_ = SQLCn_.BeginTransaction
            Dim DBCode_T As ERP_DatabaseLayer.Security.SC_Roles
            ' A new unique identifier is generated for each insert and passed along with the name
            ' and description.
            Dim RowGuid_ As Guid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier
            '-------------------------------
            DBCode_T = New ERP_DatabaseLayer.Security.SC_Roles(SQLTrans_, SQLCn_)
            If Not DBCode_T.Insert_(txtRowName.Text, txtRowDesc.Text, RowGuid_) Then Result_ = False
            '--------------------------------------------------------
            If Result_ Then
                SQLTrans_.Commit()
                SQLResult_ = True
            Else
                SQLTrans_.Rollback()
                SQLResult_ = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            ' Runs on success and failure alike, so the connection is always closed and disposed.
            SQLCn_.Close()
            SQLTrans_ = Nothing
            SQLCn_.Dispose()
        End Try
        '---------------------------
        Return SQLResult_
    End Function
    ''' <summary>
    ''' Follows the same commit/rollback pattern as INSERT_, but targets RowID_ and also writes the
    ''' IsActive checkbox, which is only visible in edit and read modes.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result_ As Boolean = True
        Dim SQLTrans_ As SqlTransaction

        Dim SQLCn_ As New SqlConnection(PublicVariables.CnString)
        Dim SQLResult_ As Boolean = False
        '---------------------------
        Try
            SQLCn_.Open()
            SQLTrans_ = SQLCn_.BeginTransaction
            Dim DBCode_T As ERP_DatabaseLayer.Security.SC_Roles
            '-------------------------------
            DBCode_T = New ERP_DatabaseLayer.Security.SC_Roles(SQLTrans_, SQLCn_)
            If Not DBCode_T.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) Then Result_ = False
            '--------------------------------------------------------
            If Result_ Then
                SQLTrans_.Commit()
                SQLResult_ = True
            Else
                SQLTrans_.Rollback()
                SQLResult_ = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            SQLCn_.Close()
            SQLTrans_ = Nothing
            SQLCn_.Dispose()
        End Try
        '---------------------------
        Return SQLResult_
    End Function
    Private Sub SHOW_INFO_()
        Try
            Dim DBCode_ As New ERP_DatabaseLayer.Security.SC_Roles
            Dim Dt_ As New DataTable
            '----------------------------
            Dt_ = DBCode_.Select_By_RowID(RowID_)
            If Dt_.Rows.Count > 0 Then
                With Dt_
                    ' Database nulls become "" for text and False for IsActive through the default
                    ' arguments.
                    txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(.Rows(0).Item("RowName"), "")
                    txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(.Rows(0).Item("RowDesc"), "")
                    chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(.Rows(0).Item("IsActive"), False)
                End With
            End If
            '----------------------------
            Dt_.Dispose()
            DBCode_ = Nothing
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
            ' If loading fails, both save buttons are disabled, so a form whose data did not load
            ' cannot save over the row.
            btnSaveAndClose.Enabled = False
            btnSaveAndNew.Enabled = False
            Exit Sub
        End Try
    End Sub

    '######################################################################################################
    Private Sub FormLoadEvents()
        '######################################################################################################
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        '-------------------------------- 
        FormLoad_Validation()
        Set_ucf_Properties()
        Fill_Combo()
        '--------------------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                Me.Text = "افزودن نقش"
                chkIsActive.Visible = False

                '-------------------------------- 
                Set_AutoComplete_Sourse()
            Case Enums.FrmNewEditModes.EDIT_
                Me.Text = "ویرایش نقش"
                ' Save-and-new is disabled in edit mode because CLEAR_DATA_ keeps FormMode_ as
                ' EDIT_ and RowID_ unchanged. The next save would update the same row again
                ' instead of adding a new one.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                '--------------------------------
                SHOW_INFO_()
                '-------------------------------- 
                Set_AutoComplete_Sourse()
            Case Enums.FrmNewEditModes.READ_
                '--------------------------------
                Me.Text = "مشاهده نقش"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                '--------------------------------
                SHOW_INFO_()
        End Select
        ' Called after SHOW_INFO_, so in read mode the locked, tinted look applies to the already
        ' loaded values.
        SetFormModeProperties()

        '----------------------------------------------- LoadSettings
        Me.MinimumSize = Me.Size
        ' SetUserAccess and LoadSettings run last, after the mode-specific setup is complete.
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub SetFormModeProperties()
        '----------------------
        Try
            Select Case FormMode_
                Case Enums.FrmNewEditModes.READ_
                    '-------------------------------- 
                    txtRowDesc.ReadOnly = True
                    txtRowName.ReadOnly = True
                    '-------------------------------- 
                    txtRowDesc.BackColor = SystemColors.Info
                    txtRowName.BackColor = SystemColors.Info
                    '-------------------------------- 
                    txtRowDesc.TabStop = False
                    txtRowName.TabStop = False
                    '-------------------------------- 
                    chkIsActive.Enabled = False
                    '-------------------------------- 
                    btnSaveAndNew.Visible = False
                    btnSaveAndClose.Visible = False
                    ' The exit button takes the hidden save-and-new button's place, so no gap is
                    ' left in read mode.
                    btnExit.Location = btnSaveAndNew.Location
            End Select
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Clears only the two text boxes. RowID_, FormMode_ and the checkbox keep their values, which
    ''' is safe only because new mode is the one path that reaches this method.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        '-------------------------------
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        '-------------------------------
        txtRowName.Focus()
    End Sub
    Private Sub Fill_Combo()
        '-------------------------------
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
        '----------------------------

        Try
        Catch ex As Exception
        End Try
    End Sub

    '///////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub LoadSettings()
        '----------------------------------------------------------
        Try

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Called from ThisForm_FormClosing whenever the form closes.
    ''' </summary>
    Private Sub SaveSettings()
        '----------------------------------------------------------

        Try

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Called from FormLoadEvents after SetFormModeProperties and before LoadSettings.
    ''' </summary>
    Private Sub SetUserAccess()
        '----------------------------------------------------------
        Try

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

End Class
