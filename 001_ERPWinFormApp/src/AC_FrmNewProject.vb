Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting

''' <summary>
''' A dialog that adds, edits or views one project row under a parent project chosen in the
''' ucfAC_Project selector. The caller sets FormMode_, RowID_, AC_Project_ID_ and CalledForm_ before
''' the form loads, and FormLoadEvents configures the controls for that mode, loading the row for
''' Edit and View. Save buttons and the F2/F3 keys go through SaveData, which runs Validating_, then
''' INSERT_ or UPDATE_ in their own SQL transaction, then closes or clears the form and refreshes
''' the calling selection grid. Show_FullRowCode rebuilds the read-only hierarchical code whenever
''' the parent or the typed code changes.
''' </summary>
Public Class AC_FrmNewProject

#Region "Properties & variables"

    ''' <summary>
    ''' Chooses the behaviour of FormLoadEvents and SaveData; must be set before the form loads,
    ''' because FormLoadEvents reads it only once.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes

    ''' <summary>
    ''' Key of the project being edited or viewed; SHOW_INFO_ loads it, both uniqueness checks
    ''' receive it, and it is the row located in the caller's grid after an edit.
    ''' </summary>
    Public RowID_ As Int64
    ''' <summary>
    ''' Parent project to preselect in ucfAC_Project on load; -1 leaves the selector at its designer
    ''' value of -1, which the form treats as no parent.
    ''' </summary>
    Public AC_Project_ID_ As Int64
    ''' <summary>
    ''' Form that opened this dialog; after a save it is refreshed only when it is an
    ''' AC_FrmSelectProject that is still visible.
    ''' </summary>
    Public CalledForm_ As Form

#Region "Language Locations"
    ''' <summary>
    ''' Positions for the left-to-right layout; ApplyLanguage copies them into the controls'
    ''' Location only for English.
    ''' </summary>
    Private lblucfAC_Project_Left_Location As Point
    Private lblRowCode_Left_Location As Point
    Private lblRowName_Left_Location As Point
    Private lblRowDesc_Left_Location As Point
    Private ucfAC_Project_Left_Location As Point
    Private chkIsActive_Left_Location As Point
    Private btnSaveAndNew_Left_Location As Point
    Private btnSaveAndClose_Left_Location As Point
    Private btnExit_Left_Location As Point
    Private lblucfAC_ProjectStar_Left_Location As Point
    Private lblRowCodeStar_Left_Location As Point
    Private lblRowNameStar_Left_Location As Point
    Private txtRowCode_Left_Location As Point
    Private txtFullRowCode_Left_Location As Point
    Private txtRowName_Left_Location As Point
    Private txtRowDesc_Left_Location As Point
#End Region

#End Region

#Region "Buttoms & formEvents"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    ''' <summary>
    ''' Settings are saved on close, pairing with LoadSettings at the end of FormLoadEvents.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Relies on KeyPreview, set in the designer, so these shortcuts work while focus is in a child
    ''' control; PerformClick sends them through the buttons, so a disabled button also disables its
    ''' key.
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
    ''' Makes Enter behave like Tab in the three text boxes, moving to the next control in tab
    ''' order.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        txtRowCode.KeyDown, _
        txtRowName.KeyDown, _
        txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key handled and suppressing the key press stops the Enter from
                ' reaching the box itself before the Tab is sent.
                e.Handled = True
                e.SuppressKeyPress = True

                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Both the parent selection and the code box feed the full code display, so it stays current
    ''' whichever one the user changes.
    ''' </summary>
    Private Sub ucfAC_Project_selectedID_Changed() Handles ucfAC_Project.selectedID_Changed
        Show_FullRowCode()
    End Sub
    Private Sub txtRowCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRowCode.TextChanged
        Show_FullRowCode()
    End Sub

#End Region

#Region "Validating & regular functions"

    ''' <summary>
    ''' Nothing is written unless every check in Validating_ passes; a failed insert or update
    ''' leaves the form open with its data intact so the user can retry.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Validating_() = False Then
            Exit Sub
        Else
            Dim DoneRowID As Boolean
            ' There is no case for View, so in that mode neither INSERT_ nor UPDATE_ runs.
            Select Case Me.FormMode_
                Case Enums.FrmNewEditModes.Add
                    DoneRowID = INSERT_()
                    If DoneRowID = False Then Exit Sub
                Case Enums.FrmNewEditModes.Edit
                    DoneRowID = UPDATE_()
                    If DoneRowID = False Then Exit Sub
            End Select
            If IsCloseAfterSave_ = True Then
                Me.Close()
            Else
                ' Save and New keeps the selected parent and clears only the entry boxes, so the
                ' next project goes under the same parent.
                CLEAR_DATA_()
            End If

            ' The caller's list is reloaded so the new or changed row appears there at once.
            If Not IsNothing(CalledForm_) Then
                If TypeOf CalledForm_ Is AC_FrmSelectProject Then
                    Dim frm As AC_FrmSelectProject = DirectCast(CalledForm_, AC_FrmSelectProject)
                    If frm.Visible = True Then
                        frm.Fill_Grid()

                        ' After an edit, the grid cursor is moved to the row whose RowID equals
                        ' RowID_, so the user lands back on the edited project.
                        If Me.FormMode_ = Enums.FrmNewEditModes.Edit Then
                            frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                        End If

                    End If
                End If
            End If


        End If
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order and the first failure shows one message in the current language,
    ''' focuses the offending box and returns False, so later checks never run.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim objRowInfo As New AC_Project
        ' The cleaned text is written back into the boxes, so the values checked here are the same
        ' ones INSERT_ and UPDATE_ later read from the controls.
        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowCode.Text.Trim = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد پروژه را وارد کنید", "خطا")
                Case Enums.Language.English
                    Msg.Err("Enter project code.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("إدخال رمز المشروع", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        ' Code rules traced: "abc" fails here, "0" or "-4" fails the next check, "1.5" passes both
        ' but fails the decimal point check, and "12" passes all three.
        If Not IsNumeric(txtRowCode.Text) Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد پروژه صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Project code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز المشروع ليست صحيحة", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        ' VB converts the text to a number for this comparison, which cannot fail because
        ' IsNumeric has already passed.
        If txtRowCode.Text <= 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد پروژه صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Project code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز المشروع ليست صحيحة", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        If txtRowCode.Text.Trim.Contains(".") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد پروژه صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Project code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز المشروع ليست صحيحة", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        If txtRowName.Text.Trim = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("نام پروژه را وارد کنید", "خطا")
                Case Enums.Language.English
                    Msg.Err("Enter project name.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("إدخال اسم المشروع", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        ' Uniqueness is checked with the current RowID_ and the selected parent's id passed along
        ' with the value, after the format checks, so the database is only queried for well-formed
        ' input.
        If (objRowInfo.IsUnique_RowCode(txtRowCode.Text.Trim, Me.RowID_, ucfAC_Project.ReturnId) = False) Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد تکراری می باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Code is duplicated.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("يتم تكرار التعليمات البرمجية", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        If (objRowInfo.IsUnique_RowName(txtRowName.Text.Trim, Me.RowID_, ucfAC_Project.ReturnId) = False) Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("نام تکراری می باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("The name is duplicated.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("يتم تكرار الاسم", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns True only when Insert_ reports success and the commit runs; an exception lands in
    ''' the Catch with IsDone still False, so SaveData keeps the form open.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsDone As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Try
            Cn.Open()
            tr = Cn.BeginTransaction
            ' The project object is bound to this connection and transaction, so its insert
            ' commits or rolls back as one unit.
            Dim objRowInfo As New AC_Project(tr, Cn)
            Dim UniqueID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()

            ' The active flag is not passed here; the check box is hidden in Add mode.
            If objRowInfo.Insert_(ucfAC_Project.ReturnId, _
                                  txtRowCode.Text.Trim, _
                                  txtRowName.Text.Trim, _
                                  txtRowDesc.Text.Trim, _
                                  UniqueID) Then
                tr.Commit()
                IsDone = True
            Else
                tr.Rollback()
                IsDone = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            ' The Finally block closes the connection whether the insert succeeded, was rolled
            ' back or threw.
            Cn.Close()
            tr = Nothing
            Cn = Nothing
        End Try
        Return IsDone
    End Function
    ''' <summary>
    ''' Same transaction pattern as INSERT_, but it targets RowID_ and also saves the active flag
    ''' shown in Edit mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsDone As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Try
            Cn.Open()
            tr = Cn.BeginTransaction
            Dim objRowInfo As New AC_Project(tr, Cn)

            If objRowInfo.Update_(Me.RowID_, _
                                  ucfAC_Project.ReturnId, _
                                  txtRowCode.Text.Trim, _
                                  txtRowName.Text.Trim, _
                                  txtRowDesc.Text.Trim, _
                                  chkIsActive.Checked) Then
                tr.Commit()
                IsDone = True
            Else
                tr.Rollback()
                IsDone = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            Cn.Close()
            tr = Nothing
            Cn = Nothing
        End Try
        Return IsDone
    End Function

    ''' <summary>
    ''' Fills the boxes from the row RowID_; when no row is found the controls keep their current
    ''' values.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim objRowInfo As New AC_Project
        Dim dt As New DataTable

        dt = objRowInfo.Select_By_RowID(Me.RowID_)
        If dt.Rows.Count > 0 Then
            ' Setting the code text raises TextChanged, which runs Show_FullRowCode.
            txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowCode"))
            txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"))
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"))
            ucfAC_Project.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_Project_ID"))

            chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsActive"))
        End If
        dt = Nothing
        objRowInfo = Nothing
    End Sub
    ''' <summary>
    ''' Order matters here: the selector needs its connection string and company filter before a
    ''' parent ID is assigned, and the mode switch must run before the -1 check below reads the
    ''' selected parent.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' Client-side length limits for code, name and description (10, 100 and 500 characters).
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        With ucfAC_Project
            .ConnectionString = PublicVariables.CnString

            Dim NewWhereClause As String = ""
            ' Limits the parent selector to projects of the current company.
            NewWhereClause &= "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " & vbCrLf
            .WhereClause = NewWhereClause

            If Me.AC_Project_ID_ <> -1 Then
                .ID = Me.AC_Project_ID_
            End If
        End With
        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.Add
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Me.Text = "افزودن پروژه"
                    Case Enums.Language.English
                        Me.Text = "Add project"
                    Case Enums.Language.Arabic
                        Me.Text = "إضافة المشروع"
                End Select

                ' The active flag exists only for saved rows, so it is hidden when adding.
                chkIsActive.Visible = False

                ' In every mode the parent is fixed by the caller and cannot be changed here.
                ucfAC_Project.ButtonEnabled = False
                ucfAC_Project.txtCodeEnabled = False
            Case Enums.FrmNewEditModes.Edit
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Me.Text = "ویرایش پروژه"
                    Case Enums.Language.English
                        Me.Text = "Edit project"
                    Case Enums.Language.Arabic
                        Me.Text = "تحرير المشروع"
                End Select

                ' Editing one row makes Save and New meaningless, so only Save and Close stays
                ' available.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                SHOW_INFO_()
                ucfAC_Project.ButtonEnabled = False
                ucfAC_Project.txtCodeEnabled = False
            Case Enums.FrmNewEditModes.View
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Me.Text = "مشاهده پروژه"
                    Case Enums.Language.English
                        Me.Text = "View project"
                    Case Enums.Language.Arabic
                        Me.Text = "عرض المشروع"
                End Select

                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                ucfAC_Project.ButtonEnabled = False
                ucfAC_Project.txtCodeEnabled = False

                ' View mode makes every field read-only, colours it like txtFullRowCode and
                ' removes it from the tab order, on top of disabling both save buttons.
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

        ' With no parent selected there is no hierarchical prefix, so the full code box and the
        ' parent's required star are hidden.
        If ucfAC_Project.ReturnId = -1 Then
            lblucfAC_ProjectStar.Visible = False
            txtFullRowCode.Visible = False

        End If


        ' The design size becomes the floor, so the window can grow but never shrink below its
        ' initial layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Only the entry boxes are cleared; clearing the code raises TextChanged, which resets the
    ''' full code to the parent prefix followed by a dash.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtRowCode.Focus()
    End Sub
    ''' <summary>
    ''' Builds the parent's FullRowCode, a dash and the typed code; for example, a parent "01-03"
    ''' with code "7" gives "01-03-7". A non-numeric code contributes nothing, giving "01-03-", and
    ''' a parent that is not found gives "-7".
    ''' </summary>
    Private Sub Show_FullRowCode()
        Try
            Dim FullRowCode_ As String = ""
            Dim objRowQuery As New AC_Project
            Dim dt As DataTable
            ' The parent row is read again on every call, so each keystroke in the code box costs
            ' one query.
            dt = objRowQuery.Select_By_RowID(ucfAC_Project.ReturnId)
            If dt.Rows.Count > 0 Then
                FullRowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FullRowCode"))
            End If


            Dim RowCode_ As String = ""
            If IsNumeric(txtRowCode.Text) = True Then
                RowCode_ = txtRowCode.Text
            End If

            ' Any exception here leaves txtFullRowCode showing its previous text.
            txtFullRowCode.Text = FullRowCode_ + "-" + RowCode_.Trim
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Form Current page Events"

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

    ''' <summary>
    ''' Farsi and Arabic keep the right-to-left designer layout and change only texts and reading
    ''' order; English also moves each control to its stored left-side position.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    ' The selector has its own language enum, so it is set separately from the
                    ' form.
                    ucfAC_Project.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "پروژه"

                    lblucfAC_Project.Text = "پروژه اصلی"
                    lblRowCode.Text = "کد پروژه"
                    lblRowName.Text = "نام پروژه"
                    ucfAC_Project.FieldCodeCaption = "کد پروژه"
                    ucfAC_Project.FieldDescCaption = "نام پروژه"
                    chkIsActive.Text = "فعال"
                    lblRowDesc.Text = "توضیحات"
                    btnSaveAndNew.Text = "ثبت و جدید"
                    btnSaveAndClose.Text = "ثبت و خروج"
                    btnExit.Text = "خروج"

                Case Enums.Language.English
                    ucfAC_Project.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Project"

                    lblucfAC_Project.Text = "Primary project"
                    lblRowCode.Text = "Project code"
                    lblRowName.Text = "Project name"
                    ucfAC_Project.FieldCodeCaption = "Project code"
                    ucfAC_Project.FieldDescCaption = "Project name"
                    chkIsActive.Text = "Active"
                    lblRowDesc.Text = "Description"
                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Close"


                    lblucfAC_Project.Location = lblucfAC_Project_Left_Location
                    lblRowCode.Location = lblRowCode_Left_Location
                    lblRowName.Location = lblRowName_Left_Location
                    ucfAC_Project.Location = ucfAC_Project_Left_Location
                    lblucfAC_ProjectStar.Location = lblucfAC_ProjectStar_Left_Location
                    lblRowCodeStar.Location = lblRowCodeStar_Left_Location
                    lblRowNameStar.Location = lblRowNameStar_Left_Location
                    lblRowDesc.Location = lblRowDesc_Left_Location
                    txtRowCode.Location = txtRowCode_Left_Location
                    txtFullRowCode.Location = txtFullRowCode_Left_Location
                    txtRowName.Location = txtRowName_Left_Location
                    txtRowDesc.Location = txtRowDesc_Left_Location
                    chkIsActive.Location = chkIsActive_Left_Location
                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    ' Re-anchoring to the left keeps controls in place when the form is widened in
                    ' left-to-right layout, while the description box, anchored on both sides,
                    ' stretches with it.
                    lblucfAC_Project.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucfAC_Project.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblucfAC_ProjectStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowCodeStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowNameStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowDesc.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtFullRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtRowDesc.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    chkIsActive.Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    btnSaveAndNew.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    btnSaveAndClose.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    btnExit.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ' The full code is right-aligned in the designer; English switches it to left
                    ' alignment to match the reading direction.
                    txtFullRowCode.TextAlign = HorizontalAlignment.Left

                Case Enums.Language.Arabic
                    ucfAC_Project.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "مشروع"

                    lblucfAC_Project.Text = "المشروع الأساسي"
                    lblRowCode.Text = "رمز المشروع"
                    lblRowName.Text = "اسم المشروع"
                    ucfAC_Project.FieldCodeCaption = "رمز المشروع"
                    ucfAC_Project.FieldDescCaption = "اسم المشروع"
                    chkIsActive.Text = "فعال"
                    lblRowDesc.Text = "وصف"
                    btnSaveAndNew.Text = "حفظ وجديد"
                    btnSaveAndClose.Text = "حفظ وأغلق"
                    btnExit.Text = "خروج"

            End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
