' Lets the user add a new company record, or edit or view an existing one; the caller sets the
' mode and the target row through the public fields before showing the form. On load, the mode
' sets the title, which buttons are enabled and whether the stored row is read into the controls.
' Saving first validates, then inserts or updates inside a transaction of its own, then closes or
' clears the form. Finally it refreshes the selection form's grid when that form opened this one
' and is still visible.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Public Class GN_FrmNewCompany
    ''' <summary>
    ''' Read by FormLoadEvents and SaveData. View mode disables both save buttons, so SaveData has
    ''' no branch for it.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Key of the row shown in edit or view mode. It stays -1 for a new record and is also passed
    ''' to the uniqueness check.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only the value GN_FrmCompanySelect triggers the grid refresh at the end of SaveData.
    ''' </summary>
    Public CalledFormName_ As String = ""

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' PerformClick is used so each shortcut follows the same path as its button and does nothing
    ''' while that button is disabled.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control. Setting SuppressKeyPress keeps the key from reaching
    ''' the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                If Not INSERT_() Then Exit Sub
            Case Enums.FrmNewEditModes.EditMode
                If Not UPDATE_() Then Exit Sub
        End Select
        ' Closing or clearing happens before the refresh below, so the refresh still runs after
        ' Close. FormMode_ and RowID_ keep their values.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        Select Case CalledFormName_
            Case "GN_FrmCompanySelect"
                If GN_FrmCompanySelect.Visible Then
                    GN_FrmCompanySelect.Fill_Grid()
                    ' In edit mode the reloaded grid is positioned back on the saved RowID_ so the
                    ' edited record stays current.
                    If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        GN_FrmCompanySelect.GridEX1.Find(GN_FrmCompanySelect.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If

        End Select
    End Sub

    Private Function Validating_() As Boolean
        Dim Com_ As New ERP_DatabaseLayer.General.GN_Company
        ' The cleaned text is written back into the boxes, so the value checked here is the same
        ' value INSERT_ and UPDATE_ store.
        txtRowName.Text = GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        If txtRowName.Text.Trim = "" Then
            Err("نام شرکت را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        ElseIf Not Com_.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then
            Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        Else
            Return True
        End If
    End Function

    Private Function INSERT_() As Boolean
        ' Starting at False means any exception caught below returns False, and SaveData then
        ' stops without closing or clearing.
        INSERT_ = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Tr_ As SqlClient.SqlTransaction
        Try
            Cn_.Open()
            Tr_ = Cn_.BeginTransaction
            Dim Com_ As New ERP_DatabaseLayer.General.GN_Company(Tr_, Cn_)
            ' The commit runs only when Insert_ reports success; otherwise the rollback discards
            ' this transaction's work.
            If Com_.Insert_(txtRowName.Text.Trim, txtRowDesc.Text.Trim) Then
                Tr_.Commit()
                Return True
            Else
                Tr_.Rollback()
                Return False
            End If
        Catch ex As Exception
            Err(ex.Message, "خطا")
        Finally
            ' Runs on every path, including after the Return statements inside Try.
            Cn_.Close()
            Tr_ = Nothing
            Cn_ = Nothing
        End Try
    End Function


    Private Function UPDATE_() As Boolean
        UPDATE_ = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Tr_ As SqlClient.SqlTransaction
        Try
            Cn_.Open()
            Tr_ = Cn_.BeginTransaction
            Dim Com_ As New ERP_DatabaseLayer.General.GN_Company(Tr_, Cn_)
            ' Unlike insert, update also sends the IsActive checkbox, which is visible only
            ' outside new mode.
            If Com_.Update_(RowID_, txtRowName.Text.Trim, txtRowDesc.Text.Trim, chkIsActive.Checked) Then
                Tr_.Commit()
                Return True
            Else
                Tr_.Rollback()
                Return False
            End If
        Catch ex As Exception
            Err(ex.Message, "خطا")
        Finally
            Cn_.Close()
            Tr_ = Nothing
            Cn_ = Nothing
        End Try
    End Function

    Private Sub SHOW_INFO_()
        Dim Com_ As New ERP_DatabaseLayer.General.GN_Company
        Dim dt_ As New DataTable

        dt_ = Com_.Select_By_RowID(RowID_)
        ' When no row matches RowID_, the controls keep their empty defaults.
        If dt_.Rows.Count > 0 Then
            txtRowName.Text = GetStringValue(dt_.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = GetStringValue(dt_.Rows(0).Item("RowDesc"), "")
            chkIsActive.Checked = GetBooleanValue(dt_.Rows(0).Item("IsActive"), False)
        End If
        dt_ = Nothing
        Com_ = Nothing

    End Sub

    Private Sub FormLoadEvents()
        ' These typing limits are set before any stored data is loaded into the boxes.
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        LoadSettings()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                Me.Text = "افزودن شرکت جدید"
                chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش شرکت"
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
        End Select
        ' Fixes the form's current size as its minimum, so the user cannot shrink it below its
        ' opening size.
        MinimumSize = Size
        SetUserAccess()
    End Sub

    ''' <summary>
    ''' The IsActive checkbox is not reset here. Save and New is enabled only in new mode, where
    ''' that checkbox is hidden.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtRowName.Focus()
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

    End Sub

End Class
