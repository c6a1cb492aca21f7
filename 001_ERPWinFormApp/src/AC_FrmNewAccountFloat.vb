#Region "Imports"
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_Common
#End Region

''' <summary>
''' Data-entry form for one floating account. A caller sets the public fields below before showing
''' it; FormMode_ then decides whether the fields are editable, whether a row is loaded, and whether
''' saving inserts or updates.
''' </summary>
Public Class AC_FrmNewAccountFloat

#Region "Properties"
    ''' <summary>
    ''' Read in FormLoadEvents, Set_ucf_Properties_ucfAC_AccountFloatGroup and SaveData, so it must
    ''' be set before the form loads. NewRow inserts, EditRow loads and updates, ShowData loads
    ''' read-only; any other value neither loads nor saves.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes
    ''' <summary>
    ''' Key of the row shown or updated. It is also handed to the uniqueness checks and used to
    ''' reselect the edited row in the caller's grid.
    ''' </summary>
    Public RowID_ As Long
    ''' <summary>
    ''' Any value other than -1 presets the group selector to this group and disables its browse
    ''' button (see Set_ucf_Properties_ucfAC_AccountFloatGroup).
    ''' </summary>
    Public AC_AccountFloatGroup_ID_ As Long
    ''' <summary>
    ''' Form to refresh after a save. Only an AC_FrmSelectAccountFloat that is still visible is
    ''' refreshed; any other form, or Nothing, is ignored.
    ''' </summary>
    Public CalledForm_ As Form

    ''' <summary>
    ''' These Point fields are read only by the English branch of ApplyLanguage, which moves each
    ''' control to the matching point when switching to left-to-right layout.
    ''' </summary>
    Dim lblucfAC_AccountFloatGroup_Left_Location As Point
    Dim lblucfAC_AccountFloatGroupStar_Left_Location As Point
    Dim lblRowCode_Left_Location As Point
    Dim lblRowCodeStar_Left_Location As Point
    Dim lblRowName_Left_Location As Point
    Dim lblRowNameStar_Left_Location As Point
    Dim lblRowDesc_Left_Location As Point
    Dim ucfAC_AccountFloatGroup_Left_Location As Point
    Dim txtRowCode_Left_Location As Point
    Dim txtRowName_Left_Location As Point
    Dim txtRowDesc_Left_Location As Point
    Dim chkIsActive_Left_Location As Point


    ''' <summary>
    ''' Button positions for the same left-to-right layout, applied together with the label and
    ''' input positions.
    ''' </summary>
    Dim btnSaveAndNew_Left_Location As Point
    Dim btnSaveAndClose_Left_Location As Point
    Dim btnExit_Left_Location As Point
#End Region

#Region "Buttons Clicks"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closing raises FormClosing, so SaveSettings runs on this path as well as on Save and
        ' Close.
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        ' Save and New keeps the form open and clears the text boxes for the next entry.
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        ' Save and Close closes the form only when validation and the database write both succeed.
        SaveData(True)
    End Sub
#End Region

#Region "ُSaves & ُLoads"
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path: Exit, Esc, Save and Close, and the window's close box.
        SaveSettings()
    End Sub
    ''' <summary>
    ''' The designer sets KeyPreview to True, so these shortcuts reach the form even while a text
    ''' box or the selector has focus.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape '--------------------------------------------------------------- Esc 
                ' PerformClick routes the key through the same Click handlers as the buttons, so
                ' each shortcut behaves exactly like its button.
                btnExit.PerformClick()

            Case Keys.F2 '------------------------------------------------------------------ F2 
                btnSaveAndNew.PerformClick()

            Case Keys.F3 '------------------------------------------------------------------ F3 
                btnSaveAndClose.PerformClick()

        End Select

    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All load-time setup lives in FormLoadEvents, so the public fields must already be set
        ' when the form is shown.
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts as Tab in the three text boxes, moving focus along the designer's TabIndex order:
    ''' code, name, description.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowDesc.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' SuppressKeyPress stops the Enter key itself from reaching the text box; only the
                ' synthetic Tab moves focus.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub


#End Region

#Region "Sub & Functions"
    ''' <summary>
    ''' Runs in this order: validate, write to the database, close or clear, then refresh the
    ''' calling list. Any failure before the write completes returns early, so the form stays open
    ''' with the user's input intact.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then
            Exit Sub
        End If

        ' In ShowData mode neither branch runs, so nothing is written, but the close-or-clear step
        ' and the refresh still follow.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewRow
                If INSERT_() = False Then
                    Exit Sub
                End If
            Case Enums.FrmNewEditModes.EditRow
                If UPDATE_() = False Then
                    Exit Sub
                End If
        End Select

        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            ' Only the code, name and description are cleared. The selected group stays, so
            ' several accounts can be added to one group in a row.
            CLEAR_DATA_()
        End If

        'Fill Grid of CalledFrom
        If IsNothing(CalledForm_) = False Then
            ' The refresh happens after Me.Close, which is fine because the caller is a separate
            ' form and reloads its own grid.
            If TypeOf (CalledForm_) Is AC_FrmSelectAccountFloat Then
                Dim frmAC_ = DirectCast(CalledForm_, AC_FrmSelectAccountFloat)
                If frmAC_.Visible Then
                    frmAC_.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.EditRow Then
                        ' After an edit the reloaded grid would lose its position, so the row is
                        ' found again by RowID_ and becomes current.
                        frmAC_.GridEX1.Find(frmAC_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns False after showing the first failing rule and focusing its control. The checks run
    ''' in this order: edit permission, group, code present, numeric, positive, no decimal point,
    ''' name present, unique code, unique name.
    ''' </summary>
    Private Function Validating_() As Boolean
        ' This instance has no connection or transaction and serves only the read checks CanEdit
        ' and IsUnique_*. The normalisation lines below write the cleaned values back into the
        ' text boxes, so the user sees them and INSERT_ and UPDATE_ save exactly what was
        ' validated.
        Dim bao_AC_AccountFloat = New ERP_DatabaseLayer.Accounting.AC_AccountFloat

        'Default Values
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        ' The GetFarsi result replaces each field's text before any other check runs, so the
        ' numeric and uniqueness checks see the converted text.
        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If FormMode_ = Enums.FrmNewEditModes.EditRow Then
            ' The edit-permission check runs before any field check, so a row that cannot be
            ' edited is rejected no matter what was typed.
            If bao_AC_AccountFloat.CanEdit(RowID_, True) = False Then
                Return False
            End If
        End If

        '--------------------------------------------------------------------------------
        If ucfAC_AccountFloatGroup.ReturnId = -1 Then
            ' ReturnId is -1 when no group is chosen; the designer starts the selector at -1.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("گروه حساب را انتخاب کنید", "خطا")
                Case Enums.Language.English
                    Msg.Err("Select the account group.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("حدد مجموعة الحساب", "خطأ")
            End Select
            ucfAC_AccountFloatGroup.Focus()
            Return False
        End If
        '--------------------------------------------------------------------------------
        If txtRowCode.Text.Trim = "" Then
            ' The text is already trimmed and blank-collapsed above, so a field of only spaces
            ' counts as empty.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("کد حساب را وارد کنید", "خطا")
                Case Enums.Language.English
                    Msg.Err("Enter the account code.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("أدخل رمز حساب", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        '-----------------------------
        If IsNumeric(txtRowCode.Text) = False Then
            ' IsNumeric accepts signs and decimal points, so "-3" and "12.0" pass here and are
            ' caught by the next two checks.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False

        End If
        '-----------------------------
        If txtRowCode.Text <= 0 Then
            ' With implicit conversion the text is compared as a number. "0" and "-3" both fail,
            ' while "12" passes.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        '-----------------------------
        If txtRowCode.Text.Trim.Contains(".") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then
            ' Rejects decimal forms that got through the earlier checks; for example "12.0" is
            ' numeric and greater than 0 but contains a dot.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False

        End If
        '--------------------------------------------------------------------------------
        If txtRowName.Text.Trim = "" Then
            ' The name is required; the description may stay empty.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("نام حساب را وارد کنید", "خطا")
                Case Enums.Language.English
                    Msg.Err("Enter the account name.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("أدخل اسم الحساب", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If
        '-----------------------------
        If Not (bao_AC_AccountFloat.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_)) Then
            ' The uniqueness checks come last because they query the database, so they run only
            ' when every local rule has passed. RowID_ is passed along with the value.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("کد تکراری می باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Code is duplicated.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("يتم تكرار التعليمات البرمجية", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        '-----------------------------
        If Not (bao_AC_AccountFloat.IsUnique_RowName(txtRowName.Text.Trim, RowID_)) Then
            ' Same database check for the name. On failure focus goes to the name box.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("نام تکراری می باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Name is duplicated.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("يتم تكرار الاسم", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If
        '-----------------------------

        Return True
    End Function
    ''' <summary>
    ''' Inserts on a fresh connection inside one transaction and returns True only after Commit. If
    ''' Insert_ returns False the transaction is rolled back; if anything throws, the exception is
    ''' caught and IsSuccess stays False, so SaveData leaves the form open.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsSuccess = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Trans As SqlTransaction

        Try
            Cn.Open()
            Trans = Cn.BeginTransaction

            ' Passing the transaction and connection to the data-layer object lets its commands
            ' run inside this transaction, so Commit or Rollback below covers them.
            Dim bao_AC_AccountFloat = New ERP_DatabaseLayer.Accounting.AC_AccountFloat(Trans, Cn)
            Dim NewGuid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' The active flag is not passed on insert; in NewRow mode chkIsActive is hidden. A new
            ' unique identifier string is generated for every insert.
            If bao_AC_AccountFloat.Insert_(ucfAC_AccountFloatGroup.ReturnId, txtRowCode.Text.Trim, txtRowName.Text.Trim, txtRowDesc.Text.Trim, NewGuid) Then
                Trans.Commit()
                IsSuccess = True
            Else
                Trans.Rollback()
                IsSuccess = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            ' Runs on success, failure and exception alike, so the connection is always closed
            ' before returning.
            Cn.Close()
            Trans = Nothing
            Cn = Nothing
        End Try

        Return IsSuccess
    End Function
    ''' <summary>
    ''' Same open, begin, commit-or-rollback pattern as INSERT_, but it updates the row RowID_ and
    ''' also saves chkIsActive. Any exception leaves IsSuccess False.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsSuccess = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Trans As SqlTransaction

        Try
            Cn.Open()
            Trans = Cn.BeginTransaction

            Dim bao_AC_AccountFloat = New ERP_DatabaseLayer.Accounting.AC_AccountFloat(Trans, Cn)

            If bao_AC_AccountFloat.Update_(RowID_, ucfAC_AccountFloatGroup.ReturnId, txtRowCode.Text.Trim, txtRowName.Text.Trim, txtRowDesc.Text.Trim, chkIsActive.Checked) = True Then
                Trans.Commit()
                IsSuccess = True
            Else
                Trans.Rollback()
                IsSuccess = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            Cn.Close()
            Trans = Nothing
            Cn = Nothing
        End Try

        Return IsSuccess
    End Function
    ''' <summary>
    ''' Loads RowID_ into the controls. If no row comes back, the fields keep their current values.
    ''' Null columns fall back to an empty string, -1 for the group, or False for active.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim bao_AC_AccountFloat = New ERP_DatabaseLayer.Accounting.AC_AccountFloat
        Dim dt = New DataTable

        dt = bao_AC_AccountFloat.Select_By_RowID(RowID_)

        If dt.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowCode"), "")
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            ' Setting ID makes the selector show the stored group. It relies on the connection
            ' string and where clause set earlier in Set_ucf_Properties_ucfAC_AccountFloatGroup.
            ucfAC_AccountFloatGroup.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountFloatGroup_ID"), -1)
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsActive"), False)
        End If


        dt = Nothing
        bao_AC_AccountFloat = Nothing
    End Sub
    Private Sub FormLoadEvents()
        ' These limits cap what the user can type: 10 characters for the code, 100 for the name,
        ' 500 for the description.
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        ' Must run before the mode switch, because SHOW_INFO_ assigns the selector's ID, which
        ' needs the connection string and filter set here.
        Set_ucf_Properties_ucfAC_AccountFloatGroup()

        Select Case FormMode_ '------------------------------------------------------------------------------------ Add Mode
            Case Enums.FrmNewEditModes.NewRow
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian
                        Me.Text = "افزودن حساب شناور"
                    Case Enums.Language.English
                        Me.Text = "Add Account float"
                    Case Enums.Language.Arabic
                        Me.Text = "إضافة تعويم حساب"
                End Select
                ' Hidden in Add mode, where the active flag is not saved at all.
                chkIsActive.Visible = False

                '------------------------------------------------------------------------------------ Edit Mode
            Case Enums.FrmNewEditModes.EditRow
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian
                        Me.Text = "ویرایش حساب شناور"
                    Case Enums.Language.English
                        Me.Text = "Edit Account float"
                    Case Enums.Language.Arabic
                        Me.Text = "تحرير تعويم حساب"
                End Select
                ' In Edit mode only Save and Close stays enabled; Save and New would clear the
                ' fields while the form kept updating the same RowID_.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()

                '------------------------------------------------------------------------------------ Show Mode
            Case Enums.FrmNewEditModes.ShowData
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian
                        Me.Text = "مشاهده حساب شناور"
                    Case Enums.Language.English
                        Me.Text = "View Account float"
                    Case Enums.Language.Arabic
                        Me.Text = "عرض تعويم حساب"
                End Select
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                ' ShowData locks every input: the selector's button and code box, the read-only
                ' text boxes (shown in Info colour and skipped by Tab) and the check box. Both
                ' save buttons are disabled too.
                ucfAC_AccountFloatGroup.ButtonEnabled = False
                ucfAC_AccountFloatGroup.txtCodeEnabled = False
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

        '---------------------------------------------------------------------------------------------- Set MinimumSize
        Me.MinimumSize = Me.Size

        '---------------------------------------------------------------------------------------------- SetPermissions
        SetUserAccess()

        '---------------------------------------------------------------------------------------------- LoadSettings
        LoadSettings()

    End Sub
    ''' <summary>
    ''' Connects the group selector and limits it to the current company's groups. In NewRow mode
    ''' only active groups are listed. In EditRow mode active groups plus the row's current group
    ''' are listed, so an inactive group already assigned can still be shown and kept. ShowData adds
    ''' no active filter.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfAC_AccountFloatGroup()
        With ucfAC_AccountFloatGroup
            .ConnectionString = PublicVariables.CnString

            '-------------------------------------------------------------------------------------------------------------- WhereClause
            Dim _WhereClause As String = ""
            ' For company RowID 3 this starts the filter as "(GN_Company_ID = 3) " followed by a
            ' line break.
            _WhereClause += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

            If FormMode_ = Enums.FrmNewEditModes.NewRow Then
                _WhereClause += "and (IsActive=1)" & vbNewLine

            ElseIf FormMode_ = Enums.FrmNewEditModes.EditRow Then
                ' -1 is the fallback when the row is not found, giving "RowID = -1" in the filter.
                Dim AC_AccountFloatGroup_ID As Long = -1
                With New ERP_DatabaseLayer.Accounting.AC_AccountFloat
                    Dim dt = .Select_By_RowID(RowID_)
                    If dt.Rows.Count > 0 Then
                        AC_AccountFloatGroup_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountFloatGroup_ID"), -1))
                    End If
                End With

                ' With group 7 the full filter becomes "(GN_Company_ID = 3) and ((IsActive = 1) OR
                ' (RowID = 7))", so group 7 is listed even if it is inactive.
                _WhereClause += "and ((IsActive = 1) OR (RowID = " & AC_AccountFloatGroup_ID & ")) " & vbNewLine
            End If

            .WhereClause = _WhereClause

            ' A preset group is applied after the filter, so it must meet the company condition
            ' above for the selector to find it.
            If AC_AccountFloatGroup_ID_ <> -1 Then
                .ID = AC_AccountFloatGroup_ID_
                .ButtonEnabled = False
            End If

        End With
    End Sub
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        ' Focus returns to the code box for the next entry.
        txtRowCode.Focus()
    End Sub

    ''' <summary>
    ''' Called last in FormLoadEvents, after the layout and permissions are set up.
    ''' </summary>
    Private Sub LoadSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called from FormClosing on every close.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called from FormLoadEvents after the mode-specific setup.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub

#End Region

#Region "ApplyLanguage"
    ''' <summary>
    ''' Public, so a caller can switch the texts at any time; it reads
    ''' PublicVariables.CurrentLanguage each time. The catch swallows any exception, leaving
    ''' whatever was set before the failure in place.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage '-------------------------------------------------------------------------- Select Language
                ' Persian restores the right-to-left texts and captions. It does not move controls
                ' or change anchors.
                Case Enums.Language.Persian
                    '---------------------------------------------------------------------------------------- Change UserControls' Language
                    ucfAC_AccountFloatGroup.CurrentLanguage = MelriRia.Enums.Language.Persian
                    '-------------------------------------------------------------------------------------------------------------- Me
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    ' This generic title replaces the Add, Edit or View title chosen in
                    ' FormLoadEvents whenever ApplyLanguage runs after load.
                    Me.Text = "حساب شناور"
                    '-------------------------------------------------------------------------------------------- Labels & Buttons
                    lblucfAC_AccountFloatGroup.Text = "گروه حساب شناور"
                    lblRowCode.Text = "کد حساب شناور"
                    lblRowName.Text = "نام حساب شناور"
                    lblRowDesc.Text = "توضیحات"
                    chkIsActive.Text = "فعال"
                    btnSaveAndNew.Text = "ثبت و جدید"
                    btnSaveAndClose.Text = "ثبت و خروج"
                    btnExit.Text = "خروج"

                    '-------------------------------------------------------------------------------------- ucFKSelector Properties
                    ucfAC_AccountFloatGroup.FieldCodeCaption = "کد گروه شناور"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "نام گروه شناور"

                Case Enums.Language.English
                    ' English switches to left-to-right, then moves every control to its stored
                    ' left-side point and anchors it to the left. This keeps the controls in place
                    ' when the form is resized.
                    ucfAC_AccountFloatGroup.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    '-------------------------------------------------------------------------------------------- Me Controls
                    Me.Text = "Account float"
                    '-------------------------------------------------------------------------------------------- Labels & Buttons
                    lblucfAC_AccountFloatGroup.Text = "Account float group"
                    lblRowCode.Text = "Account float code"
                    lblRowName.Text = "Account float name"
                    lblRowDesc.Text = "Description"
                    chkIsActive.Text = "Active"
                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Close"

                    '-------------------------------------------------------------------------------------- ucFKSelector Properties
                    ucfAC_AccountFloatGroup.FieldCodeCaption = "Account float group code"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "Account float group name"

                    '-------------------------------------------------------------------------------- Change Locations
                    lblucfAC_AccountFloatGroup.Location = lblucfAC_AccountFloatGroup_Left_Location
                    lblucfAC_AccountFloatGroupStar.Location = lblucfAC_AccountFloatGroupStar_Left_Location
                    lblRowCode.Location = lblRowCode_Left_Location
                    lblRowCodeStar.Location = lblRowCodeStar_Left_Location
                    lblRowName.Location = lblRowName_Left_Location
                    lblRowNameStar.Location = lblRowNameStar_Left_Location
                    ucfAC_AccountFloatGroup.Location = ucfAC_AccountFloatGroup_Left_Location
                    txtRowCode.Location = txtRowCode_Left_Location
                    txtRowName.Location = txtRowName_Left_Location
                    lblRowDesc.Location = lblRowDesc_Left_Location
                    txtRowDesc.Location = txtRowDesc_Left_Location
                    chkIsActive.Location = chkIsActive_Left_Location


                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    '-------------------------------------------------------------------------------- Change Labels' Anchor
                    lblucfAC_AccountFloatGroup.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblucfAC_AccountFloatGroupStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowCodeStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowNameStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowDesc.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    '-------------------------------------------------------------------------------- Change UserControls' Anchor
                    ucfAC_AccountFloatGroup.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ' The description box is anchored on both sides, so it stretches with the
                    ' form's width.
                    txtRowDesc.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    ' The check box is anchored Top and Right, so it follows the right edge when
                    ' the form widens.
                    chkIsActive.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                    '--------------------------------------------------------------------------------- Change Buttons' Anchor
                    btnSaveAndNew.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    btnSaveAndClose.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    btnExit.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                Case Enums.Language.Arabic
                    ' Arabic keeps right-to-left like Persian and changes only the texts and
                    ' captions. Positions and anchors are left as they are.
                    ucfAC_AccountFloatGroup.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    '-------------------------------------------------------------------------------------------- Me Controls
                    Me.Text = "تعويم حساب"
                    '-------------------------------------------------------------------------------------------- Labels & Buttons
                    lblucfAC_AccountFloatGroup.Text = "حساب تعويم المجموعة"
                    lblRowCode.Text = "رمز تعويم حساب"
                    lblRowName.Text = "اسم تعويم حساب"
                    lblRowDesc.Text = "وصف"
                    chkIsActive.Text = "فعال"
                    btnSaveAndNew.Text = "حفظ وجديد"
                    btnSaveAndClose.Text = "حفظ وأغلق"
                    btnExit.Text = "خروج"

                    '-------------------------------------------------------------------------------------- ucFKSelector Properties
                    ucfAC_AccountFloatGroup.FieldCodeCaption = "رمز مجموعة تعويم حساب"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "اسم مجموعة تعويم حساب"


            End Select
        Catch ex As Exception

        End Try
    End Sub

#End Region


End Class
