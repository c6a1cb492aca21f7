' A Windows Forms dialog that adds, edits or views one warehouse type record. On load, FormMode_
' sets the caption, which controls can be edited, and whether the existing row is read by RowID_.
' Saving validates and normalizes the text boxes first. It then runs an insert or an update inside
' its own SQL transaction, and afterwards either closes the form or clears it for the next entry.
' After a successful save, a calling WH_FrmSelectWarehouseType that is still visible reloads its
' grid.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class WH_FrmNewWarehouseType

    ''' <summary>
    ''' Set by the caller before the form is shown; both FormLoadEvents and SaveData branch on it.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NEW_
    ''' <summary>
    ''' Key of the row being edited or viewed. It stays -1 for new entries and is also passed to the
    ''' name uniqueness check.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Optional opener, refreshed after each successful save when it is a visible warehouse type
    ''' selection form.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region "Events ..."

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Hotkeys go through PerformClick, which raises Click only when the button can be selected. So
    ''' F2 and F3 do nothing while those buttons are disabled, as in view mode.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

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
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts like Tab in the two text boxes. Suppressing the key press keeps the Enter from
    ''' being handled as normal input.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Methods ..."

    ''' <summary>
    ''' Order matters: validate, then write, then close or clear, then refresh the caller. If
    ''' validation or the database write fails, the method exits early, so the form stays open with
    ''' the user's input intact.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If (Validating_() = False) Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                If (INSERT_() = False) Then Exit Sub
            Case Enums.FrmNewEditModes.EDIT_
                If (UPDATE_() = False) Then Exit Sub
        End Select

        If (IsCloseAfterSave_ = True) Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' This runs even after Me.Close(), because the field still holds the caller reference.
        If (IsNothing(CalledForm_) = False) Then
            If (TypeOf CalledForm_ Is WH_FrmSelectWarehouseType) Then
                Dim frmWH_FrmSelectWarehouseType As WH_FrmSelectWarehouseType = CalledForm_
                If (frmWH_FrmSelectWarehouseType.Visible = True) Then
                    frmWH_FrmSelectWarehouseType.Fill_Grid()
                    If (FormMode_ = Enums.FrmNewEditModes.EDIT_) Then
                        ' Only edit mode re-selects the saved row, since RowID_ is -1 for new
                        ' records and there is no key to look up.
                        frmWH_FrmSelectWarehouseType.GridEX1.Find(frmWH_FrmSelectWarehouseType.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_)
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Rewrites both text boxes with the normalized text before checking, so the values later saved
    ''' match exactly what was validated. An empty name or a name rejected by IsUnique_RowName shows
    ''' an error, focuses the name box and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim W_H_WarehouseType As Warehouse.WH_WarehouseType = New Warehouse.WH_WarehouseType

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If (txtRowName.Text.Trim = "") Then
            Msg.Err("نوع انبار را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        Else
            If (W_H_WarehouseType.IsUnique_RowName(txtRowName.Text.Trim, RowID_) = False) Then
                Msg.Err("نام تکراری می باشد", "خطا")
                txtRowName.Focus()
                Return False
            End If
        End If

        Return True

    End Function
    ''' <summary>
    ''' Opens a dedicated connection and transaction. The transaction is committed only when Insert_
    ''' returns True. Otherwise Exit Try skips the commit, and closing the connection discards the
    ''' uncommitted work. Exceptions are captured into Err_ and reported once at the end.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim _RESULT As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim CN_ As New SqlConnection(PublicVariables.CnString)

        Try

            CN_.Open()
            Dim tr As SqlTransaction = CN_.BeginTransaction

            Dim W_H_WarehouseType As Warehouse.WH_WarehouseType = New Warehouse.WH_WarehouseType(tr, CN_)

            ' Each insert gets a freshly generated unique identifier string.
            Dim UID_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            If (W_H_WarehouseType.Insert_(txtRowName.Text, txtRowDesc.Text, UID_) = False) Then Exit Try

            tr.Commit()
            _RESULT = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' Closes the connection whether the insert succeeded, returned False or threw.
        If (CN_.State = ConnectionState.Open) Then
            CN_.Close()
        End If

        If (_RESULT = False) Then PublicVariables.Err_.MsgErr()

        Return _RESULT

    End Function
    ''' <summary>
    ''' Same transaction pattern as INSERT_, but it also writes the active flag and identifies the
    ''' row by RowID_.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim _RESULT As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim CN_ As New SqlConnection(PublicVariables.CnString)

        Try

            CN_.Open()
            Dim tr As SqlTransaction = CN_.BeginTransaction

            Dim W_H_WarehouseType As Warehouse.WH_WarehouseType = New Warehouse.WH_WarehouseType(tr, CN_)
            If (W_H_WarehouseType.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False) Then Exit Try

            tr.Commit()
            _RESULT = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If (CN_.State = ConnectionState.Open) Then
            CN_.Close()
        End If

        If (_RESULT = False) Then PublicVariables.Err_.MsgErr()

        Return _RESULT

    End Function
    ''' <summary>
    ''' If no row matches RowID_, the fields stay blank and the load still counts as successful.
    ''' Only an exception sets _RESULT to False.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim _RESULT As Boolean = False
        PublicVariables.Err_.ClearErr()

        Try

            Dim W_H_WarehouseType As Warehouse.WH_WarehouseType = New Warehouse.WH_WarehouseType
            Dim _dt As DataTable = New DataTable
            _dt = W_H_WarehouseType.Select_By_RowID(RowID_)
            If (_dt.Rows.Count > 0) Then
                With _dt.Rows(0)
                    Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(.Item("RowName"), "")
                    Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(.Item("RowDesc"), "")
                    Me.chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(.Item("IsActive"), False)
                End With
            End If

            _RESULT = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If (_RESULT = False) Then
            PublicVariables.Err_.MsgErr()
            ' After a failed load, saving and closing is blocked so the empty or partial fields
            ' cannot be written back over the record.
            Me.btnSaveAndClose.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Configures the form per mode and loads existing data for edit and view. New mode hides the
    ''' active checkbox, since a new record has no state to change.
    ''' </summary>
    Private Sub FormLoadEvents()

        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500

        Dim _FormText As String = "نوع انبار"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                Me.Text = "افزودن " & _FormText
                Me.chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.EDIT_
                Me.Text = "ویرایش " & _FormText
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.VIEW_
                Me.Text = "مشاهده " & _FormText
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                Me.txtRowName.ReadOnly = True : Me.txtRowName.BackColor = System.Drawing.SystemColors.Info : Me.txtRowName.TabStop = False
                Me.txtRowDesc.ReadOnly = True : Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Info : Me.txtRowDesc.TabStop = False
                Me.chkIsActive.Enabled = False
                SHOW_INFO_()
        End Select

        ' Locks the current size as the minimum, so the layout cannot be shrunk below it.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()

    End Sub
    ''' <summary>
    ''' Resets only the text boxes. The active checkbox is left alone, because this runs only after
    ''' save-and-new, and that button is available only in new mode, where the checkbox is hidden.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtRowName.Text = ""
        Me.txtRowDesc.Text = ""
        Me.txtRowName.Focus()
    End Sub

#End Region

#Region "Settings ..."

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

#End Region

End Class
