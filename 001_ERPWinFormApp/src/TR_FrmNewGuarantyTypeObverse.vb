' Provides a dialog that adds, edits or views one guaranty-type record together with its linked
' account tree. The form load reads FormMode_ and RowID_ to fill the category combo, load the
' saved record, lock controls and load the account-tree control. Saving first normalizes and
' validates the text boxes, then writes the record and the account tree inside one SQL
' transaction. After a successful save it refreshes the calling selection form when
' CalledFormName_ names it.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Public Class TR_FrmNewGuarantyTypeObverse
    ''' <summary>
    ''' Set by the caller before the form is shown; Insert is the default, so a record is loaded
    ''' only when Edit or Watch is chosen.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Key of the record being edited or viewed; stays -1 in Insert mode and is never updated after
    ''' an insert.
    ''' </summary>
    Public RowID_ As Int64 = -1
    Public CalledFormName_ As String = ""
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' In Watch mode both save buttons are disabled, so F2 and F3 do nothing there because
    ''' PerformClick only raises Click on an enabled button.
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
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter is swallowed and replaced by a Tab, so it moves focus to the next control instead of
    ''' adding a newline or beeping.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Stops at the first failed step: validation, then the mode-specific write. Watch mode matches
    ''' neither case, but its save buttons are disabled.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
        End Select
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If


        ' The caller's list is refreshed after the save even when this form has just closed. In
        ' Edit mode the edited row is then found again in the grid by its RowID.
        Select Case CalledFormName_
            Case "TR_FrmSelectGuarantyTypeObverse"
                If TR_FrmSelectGuarantyTypeObverse.Visible = True Then
                    TR_FrmSelectGuarantyTypeObverse.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        TR_FrmSelectGuarantyTypeObverse.GridEX1.Find(TR_FrmSelectGuarantyTypeObverse.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Rewrites both text boxes in place, so the user sees the cleaned text, and INSERT_ and
    ''' UPDATE_ save exactly what was checked here.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim _GT As New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse()
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowName.Text.Trim() = "" Then
            Msg.Err("نوع طرف تضمین را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        ' The uniqueness check receives the selected category, the cleaned name and RowID_. A
        ' duplicate name shows an error and puts focus back on the name box.
        If _GT.IsUnique_RowName(CInt(cboTR_Fix_GuarantyTypeCategory.SelectedValue), txtRowName.Text.Trim(), RowID_) = False Then
            Msg.Err("نوع طرف تضمین تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True only after the record and the account tree have both been written and the
    ''' transaction committed. Any other outcome shows the stored error and returns False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction

            ' Insert_ reports only success or failure, so a fresh unique identifier is written
            ' with the row and then used to read back the new RowID. If no row is found, the ID
            ' falls back to -1.
            Dim UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier.ToString()
            Dim _Class As New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse(tr, cn)
            If _Class.Insert_(CInt(cboTR_Fix_GuarantyTypeCategory.SelectedValue), txtRowName.Text, txtRowDesc.Text, _
                              UniqueIdentifier_) = False Then Exit Try
            Dim TR_GuarantyTypeObverse_ID As Int64 = CType(WelmeviaValidation.Validating.GetNumericValue(Functions.Get_RowID_By_UniqueIdentifier("TR_GuarantyTypeObverse", UniqueIdentifier_), -1), Int64)
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = TR_GuarantyTypeObverse_ID
            ' The account tree is saved on the same connection and transaction, so it is committed
            ' or dropped together with the record.
            If AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) = False Then Exit Try

            tr.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' Closing a SqlConnection rolls back a transaction that was not committed. This is what
        ' undoes partial writes after Exit Try or an exception.
        If cn.State = ConnectionState.Open Then cn.Close()
        tr = Nothing
        cn = Nothing
        If result = False Then PublicVariables.Err_.MsgErr()
        Return result
    End Function
    Private Function UPDATE_() As Boolean
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction

            Dim _Class As New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse(tr, cn)
            ' The category is not passed here; in Edit mode the category combo is disabled, so it
            ' keeps the loaded value.
            If _Class.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then Exit Try

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) = False Then Exit Try

            tr.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        tr = Nothing
        cn = Nothing
        If result = False Then PublicVariables.Err_.MsgErr()
        Return result
    End Function
    Private Sub SHOW_INFO_()
        Dim _Class As New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse()
        Dim dt_ As New DataTable()
        ' When no row matches RowID_, the controls keep their current values.
        dt_ = _Class.Select_By_RowID(RowID_)
        If dt_.Rows.Count > 0 Then
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowDesc"), "")
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt_.Rows(0).Item("IsActive"), False)
            ' Fill_Combo must already have bound the combo, or setting SelectedValue here has
            ' nothing to match.
            cboTR_Fix_GuarantyTypeCategory.SelectedValue = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Fix_GuarantyTypeCategory_ID"), -1)
        End If
        dt_ = Nothing
        _Class = Nothing
    End Sub

    ''' <summary>
    ''' The combo is filled before SHOW_INFO_ runs, and OtherParts_RowID is set before
    ''' UserControl_Load, so each control loads against data that is already in place.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        Fill_Combo()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                Me.Text = "افزودن نوع طرف تضمین"
                chkIsActive.Visible = False
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش نوع طرف تضمین"
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                cboTR_Fix_GuarantyTypeCategory.Enabled = False
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.Watch
                Me.Text = "مشاهده نوع طرف تضمین"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                txtRowName.ReadOnly = True : txtRowName.BackColor = SystemColors.Info : txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = SystemColors.Info : txtRowDesc.TabStop = False
                chkIsActive.Enabled = False
                cboTR_Fix_GuarantyTypeCategory.Enabled = False
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = 5
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With
        ' The size at load becomes the minimum, so the window can be enlarged but not shrunk below
        ' its designed layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub Fill_Combo()
        Dim _Class As New ERP_DatabaseLayer.Treasury.TR_Fix_GuarantyTypeCategory()
        Dim dt_ As DataTable = _Class.Select_All("")
        With cboTR_Fix_GuarantyTypeCategory
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt_
        End With
    End Sub
    ''' <summary>
    ''' Clears only the two text boxes; the category and the active flag keep their values for the
    ''' next entry. The account tree is reloaded for RowID_, which in Insert mode is still -1.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()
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
