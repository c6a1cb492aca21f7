' Adds, edits or views one person category record, which sits under a parent category picked in a
' lookup control and belongs to a category type. On load, FormLoadEvents configures the lookup,
' resolves the category type and adjusts the controls for the mode, loading the stored row in Edit
' and View. Saving runs Validating_ and then INSERT_ or UPDATE_, each with its own connection and
' transaction. It then closes or clears the form and refills the calling selection form's grid if
' that form is visible. Callers must set the public fields before the form loads, because
' FormLoadEvents reads them.
Imports ERP_Common

Public Class GN_FrmNewPersonCategory
    ''' <summary>
    ''' Chooses Add, Edit or View behaviour, and is read by both FormLoadEvents and SaveData.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Add
    ''' <summary>
    ''' Key of the row being edited or viewed; it stays -1 in Add mode and is passed to the
    ''' uniqueness checks and the grid search after an edit.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' When not -1, preselects this parent in the lookup during load.
    ''' </summary>
    Public GN_PersonCategory_ID_ As Long = -1
    ''' <summary>
    ''' In Add mode the caller's value is used for the insert and the uniqueness checks; in Edit and
    ''' View it is replaced from the stored row.
    ''' </summary>
    Public GN_PersonCategoryType_ID_ As Long = -1
    ''' <summary>
    ''' Only used when it is a GN_FrmSelectPersonCategory, whose grid is refilled after each
    ''' successful save.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing
#Region "Form Events"
    Private Sub btnExit_Click(sender As Object, _
ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)

    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, _
ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveSettings()

    End Sub
    ''' <summary>
    ''' Shortcuts go through PerformClick, which does nothing for a disabled button, so F2 and F3
    ''' follow the Enabled state each mode sets.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2
                btnSaveAndNew.PerformClick()

            Case Keys.F3
                btnSaveAndClose.PerformClick()

        End Select

    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()

    End Sub
    ''' <summary>
    ''' Enter is consumed and replaced by Tab, so Enter moves to the next field instead of reaching
    ''' the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Changing the parent and typing the code both rebuild the full-code preview.
    ''' </summary>
    Private Sub ucfGN_PersonCategory_selectedID_Changed() Handles ucfGN_PersonCategory.selectedID_Changed
        Show_FullRowCode()
    End Sub
    Private Sub txtRowCode_TextChanged(sender As Object, e As EventArgs) Handles txtRowCode.TextChanged
        Show_FullRowCode()
    End Sub
#End Region
#Region "Sub & Functions"
    ''' <summary>
    ''' Stops at the first validation or database failure, so the form stays open with its data for
    ''' correction.
    ''' </summary>
    Private Sub SaveData(IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Add
                If INSERT_() = False Then
                    Exit Sub
                End If

            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub

        End Select

        ' Save and New clears only the text fields, so several categories can be added under the
        ' same parent in a row.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' The selection form is refreshed only when the form was opened from it and that form is
        ' still shown.
        If IsNothing(CalledForm_) = False AndAlso TypeOf (CalledForm_) Is GN_FrmSelectPersonCategory Then
            Dim frm As GN_FrmSelectPersonCategory = CalledForm_
            If frm.Visible = True Then
                frm.Fill_Grid()
                ' After an edit the refilled grid is searched for the RowID column equal to RowID_
                ' to reselect the changed row; an add has no key to search for.
                If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                    frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Cleans the three text boxes in place first, so the saved values are the cleaned ones, then
    ''' runs the checks in order and reports only the first failure with a message and focus.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim Ex_GN_PersonCategory As New ERP_DatabaseLayer.General.GN_PersonCategory

        ' Trims and collapses repeated blanks; each result then passes through GetFarsi before any
        ' check runs.
        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowCode.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("کد طبقه بندی را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        ' The three code checks are layered: IsNumeric accepts "1e3" and "2.5", CDbl rejects zero
        ' and negatives such as "-3", and the digits-only pattern then rejects "1e3" and "2.5".
        ' "0012" passes all three.
        If IsNumeric(txtRowCode.Text) = False Then
            WelmeviaLibrary.Msg.Err("کد طبقه بندی صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        If CDbl(txtRowCode.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("کد طبقه بندی صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If txtRowCode.Text.Trim.Contains(".") = True OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then
            WelmeviaLibrary.Msg.Err("کد طبقه بندی صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If txtRowName.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("نام طبقه بندی را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' Code and name must be unique for the chosen parent and category type, with RowID_ given
        ' as the current row.
        If Ex_GN_PersonCategory.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_, CLng(ucfGN_PersonCategory.ReturnId), GN_PersonCategoryType_ID_) = False Then
            WelmeviaLibrary.Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If Ex_GN_PersonCategory.IsUnique_RowName(txtRowName.Text.Trim, RowID_, CLng(ucfGN_PersonCategory.ReturnId), GN_PersonCategoryType_ID_) = False Then
            WelmeviaLibrary.Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' A False return from Insert_ leaves the Try through Exit Try, skipping Commit, so Result
    ''' stays False and Err_.MsgErr shows whatever error was recorded.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim trn As SqlClient.SqlTransaction
            trn = Cn.BeginTransaction

            Dim Ex_GN_PersonCategory As New ERP_DatabaseLayer.General.GN_PersonCategory(trn, Cn)

            ' A fresh unique identifier is generated for every insert and stored with the row.
            Dim GuID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            If Ex_GN_PersonCategory.Insert_(ucfGN_PersonCategory.ReturnId, GN_PersonCategoryType_ID_, _
                                            txtRowCode.Text.Trim, txtRowName.Text.Trim, _
                                            txtRowDesc.Text.Trim, _
                                              GuID) = False Then Exit Try

            trn.Commit()
            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
        ' The connection is closed on both the success and the failure path before the result is
        ' reported.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Result = False Then
            PublicVariables.Err_.MsgErr()
            Return Result
        End If

        Return Result

    End Function
    ''' <summary>
    ''' Follows the same commit-only-on-success pattern as INSERT_, but also writes the active flag
    ''' and does not pass the category type.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim trn As SqlClient.SqlTransaction
            trn = Cn.BeginTransaction

            Dim Ex_GN_PersonCategory As New ERP_DatabaseLayer.General.GN_PersonCategory(trn, Cn)

            If Ex_GN_PersonCategory.Update_(RowID_, ucfGN_PersonCategory.ReturnId, _
                                            txtRowCode.Text.Trim, txtRowName.Text.Trim, _
                                            txtRowDesc.Text.Trim, chkIsActive.Checked) = False Then Exit Try

            trn.Commit()
            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Result = False Then
            PublicVariables.Err_.MsgErr()
            Return Result
        End If

        Return Result
    End Function
    ''' <summary>
    ''' An empty result leaves the fields as they are. Null columns become "", -1 or False. Setting
    ''' txtRowCode.Text raises TextChanged, which rebuilds the full-code preview.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim Ex_GN_PersonCategory As New ERP_DatabaseLayer.General.GN_PersonCategory
            Dim dt As New DataTable
            dt = Ex_GN_PersonCategory.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowCode"), "")
                txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
                ucfGN_PersonCategory.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("GN_PersonCategory_ID"), -1)
                chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False)

            End If
            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
        If Result = False Then
            PublicVariables.Err_.MsgErr()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The length limits are set before any data is loaded, and SHOW_INFO_ runs only inside the
    ''' Edit and View branches, after the lookup is configured.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        With ucfGN_PersonCategory
            .ConnectionString = PublicVariables.CnString
            Dim szWhere As String = ""
            ' Limits the parent lookup to categories of the current company.
            szWhere &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " + vbCrLf
            .WhereClause = szWhere
            If GN_PersonCategory_ID_ <> -1 Then
                .ID = GN_PersonCategory_ID_
            End If
        End With

        '----set form mode
        SET_FormMode_GN_Fix_PersonType_ID()
        '----set cutom this page use
        Dim PageName As String = "طبقه بندی اشخاص"
        ' Add hides the active flag. Edit turns off Save and New. View turns off both save buttons
        ' and makes the fields read-only and skipped by Tab. Every mode locks the parent lookup.
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Add
                Me.Text = "افزودن " + PageName
                chkIsActive.Visible = False
                ucfGN_PersonCategory.ButtonEnabled = False
                ucfGN_PersonCategory.txtCodeEnabled = False

            Case ERP_Common.Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " + PageName
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
                ucfGN_PersonCategory.ButtonEnabled = False
                ucfGN_PersonCategory.txtCodeEnabled = False

            Case ERP_Common.Enums.FrmNewEditModes.View

                Me.Text = "مشاهده " + PageName
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ucfGN_PersonCategory.ButtonEnabled = False
                ucfGN_PersonCategory.txtCodeEnabled = False

                txtRowCode.ReadOnly = True
                txtRowCode.BackColor = SystemColors.Info
                txtRowCode.TabStop = False
                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False
                chkIsActive.Enabled = False

                SHOW_INFO_()

        End Select
        ' With no parent selected, the full-code preview is hidden.
        If ucfGN_PersonCategory.ReturnId = -1 Then
            lblStart1.Visible = False
            txtFullRowCode.Visible = False
        End If
        ' The form cannot be shrunk below the size it opens at.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' In Edit and View the category type comes from the stored row, so it overrides any value the
    ''' caller set. Any exception leaves lblINFO unchanged.
    ''' </summary>
    Private Sub SET_FormMode_GN_Fix_PersonType_ID()
        Try
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit _
      Or FormMode_ = ERP_Common.Enums.FrmNewEditModes.View Then
                Dim Ex_GN_PersonCategory As New ERP_DatabaseLayer.General.GN_PersonCategory
                GN_PersonCategoryType_ID_ = Ex_GN_PersonCategory.Get_GN_PersonCategoryType_ID(RowID_)
            End If

      Dim Ex_GN_PersonCategoryType As New ERP_DatabaseLayer.General.GN_PersonCategoryType

            Dim Fix_PersonType_ID As String = Ex_GN_PersonCategoryType.Get_GN_Fix_PersonType_ID_N(GN_PersonCategoryType_ID_)
            Dim szTitle As String = Ex_GN_PersonCategoryType.Get_RowName(GN_PersonCategoryType_ID_)
            ' Shows the type's fixed person-type id and the type's name, joined by " : ".
            lblINFO.Text = Fix_PersonType_ID & " : " & szTitle

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears only the text boxes; the parent, mode and active flag stay as they are for the next
    ''' entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtRowCode.Focus()
    End Sub
    ''' <summary>
    ''' Builds the preview from the parent's FullRowCode and the typed code, joined by a hyphen. For
    ''' a parent "01-03" and code "7" it shows "01-03-7"; for "7a" it shows "01-03-"; with no parent
    ''' row it shows "-7".
    ''' </summary>
    Private Sub Show_FullRowCode()
        Try
            Dim m_Main_Parent_FullRowCode As String = ""

            Dim Ex_GN_PersonCategory As New ERP_DatabaseLayer.General.GN_PersonCategory
            Dim dt As DataTable = Ex_GN_PersonCategory.Select_By_RowID(CLng(ucfGN_PersonCategory.ReturnId))
            If dt.Rows.Count > 0 Then
                m_Main_Parent_FullRowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FullRowCode"), "")
            End If
            Dim s_txtRowCode As String = ""
            If IsNumeric(txtRowCode.Text) = True Then
                s_txtRowCode = txtRowCode.Text
            End If
            txtFullRowCode.Text = m_Main_Parent_FullRowCode & "-" & s_txtRowCode.Trim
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
    End Sub
#End Region
End Class
