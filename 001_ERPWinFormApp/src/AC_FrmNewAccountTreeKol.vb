Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General

''' <summary>
''' Adds, edits or shows one top-level ledger account under a chosen account group, with the caller
''' setting FormMode_, RowID_, AC_AccountGroup_ID_ and CalledForm_ before the window loads. On load
''' the group selector is restricted by a built where clause, and the window is then set up for its
''' mode, filling the fields from the database in Edit and View. Saving runs Validating_ (which
''' normalizes the text boxes, then checks the fields and uniqueness) and then INSERT_ or UPDATE_,
''' each in its own SQL transaction. Afterwards the window either closes or clears for the next
''' entry. If the calling list is still open it is refreshed, and in Edit mode the cursor goes back
''' to the edited row.
''' </summary>
Public Class AC_FrmNewAccountTreeKol

#Region "Declare"
    ''' <summary>
    ''' Chooses the branch in FormLoadEvents, Set_ucf_Properties_ucfAC_AccountGroup and SaveData,
    ''' and also decides whether the calling grid re-finds the row after a save.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes
    ''' <summary>
    ''' Key of the account being edited or viewed. It drives SHOW_INFO_, UPDATE_ and the selector's
    ''' where clause, and it is passed to both uniqueness checks in every mode.
    ''' </summary>
    Public RowID_ As Int64
    ''' <summary>
    ''' Group to preselect in the selector; -1 means no preselection. In Edit and View, SHOW_INFO_
    ''' later overwrites the selector's ID with the group stored on the record.
    ''' </summary>
    Public AC_AccountGroup_ID_ As Int64
    ''' <summary>
    ''' Window that opened this one. After a save it is refreshed only when it is an
    ''' AC_FrmSelectAccountTreeKol and is still visible.
    ''' </summary>
    Public CalledForm_ As Form

    ''' <summary>
    ''' Positions applied to the controls only by ApplyLanguage's English branch, where the layout
    ''' becomes left-to-right.
    ''' </summary>
    Dim lblucfAC_AccountGroup_Left_Location As Point
    Dim lblucfAC_AccountGroupStar_Left_Location As Point
    Dim lblRowCode_Left_Location As Point
    Dim lblRowCodeStar_Left_Location As Point
    Dim lblRowName_Left_Location As Point
    Dim lblRowNameStar_Left_Location As Point
    Dim lblRowDesc_Left_Location As Point
    Dim ucfAC_AccountGroup_Left_Location As Point
    Dim txtRowCode_Left_Location As Point
    Dim txtRowName_Left_Location As Point
    Dim txtRowDesc_Left_Location As Point
    Dim chkIsActive_Left_Location As Point
    Dim btnSaveAndNew_Left_Location As Point
    Dim btnSaveAndClose_Left_Location As Point
    Dim btnExit_Left_Location As Point

#End Region

#Region "Buttons Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Runs on every close path, whether that is the Exit button, Esc, or Save and Close.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' KeyPreview is set in the designer, so these shortcuts reach the form even while a child
    ''' control has focus. Each key goes through PerformClick, so it follows the same path as
    ''' clicking that button.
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
    ''' Enter moves to the next control like Tab. Marking the key handled and suppressing it stops
    ''' the text box from also acting on the Enter key itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "Save Fucntions"
    ''' <summary>
    ''' The order is: validate, then write, then close or clear, then refresh the caller. Any failed
    ''' step exits before the later ones run. In View mode neither case matches, so nothing is
    ''' written, but the close or clear and the refresh still run.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.AddNew
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
        End Select


        ' Save and Close closes the window. Save and New clears the code, name and description but
        ' keeps the selected group and the mode, so the next account can go under the same group.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' This runs after Me.Close() as well, so the calling list is refreshed whether or not this
        ' window stayed open.
        If IsNothing(CalledForm_) = False Then
            If TypeOf (CalledForm_) Is AC_FrmSelectAccountTreeKol Then
                With CType(CalledForm_, AC_FrmSelectAccountTreeKol)
                    If .Visible Then
                        .Fill_Grid()

                        ' In Edit mode the grid is searched for the row whose RowID column equals
                        ' RowID_, so the edited account stays selected after the reload. A new row
                        ' has no known RowID here, so nothing is searched for.
                        If FormMode_ = Enums.FrmNewEditModes.Edit Then
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first rule broken, after showing the message in the current language
    ''' and focusing the offending control. Later checks assume the earlier ones passed.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim AC_AccountTree_New As New ERP_DatabaseLayer.Accounting.AC_AccountTree

        ' Normalizes the three text boxes in place, so the user sees the cleaned text, and INSERT_
        ' and UPDATE_ later read exactly what was checked.
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' A ReturnId of -1 is the selector's value when no group is chosen; the designer starts it
        ' at -1.
        If ucfAC_AccountGroup.ReturnId = -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err("گروه حساب را انتخاب کنید", "خطا")
                Case Enums.Language.English : Msg.Err("Select the account group.", "Error")
                Case Enums.Language.Arabic : Msg.Err("حدد مجموعة الحساب", "خطأ")
            End Select
            ucfAC_AccountGroup.Focus()
            Return False
        End If

        If txtRowCode.Text.Trim = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err("کد حساب را وارد کنید", "خطا")
                Case Enums.Language.English : Msg.Err("Enter the account code.", "Error")
                Case Enums.Language.Arabic : Msg.Err("أدخل رمز حساب", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        ' Must come before the <= 0 comparison, which converts the text to a number and would fail
        ' on text such as "abc".
        If IsNumeric(txtRowCode.Text) = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English : Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic : Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        ' The string is compared to a number by converting it. For example, "0" and "-5" are
        ' rejected, while "12" passes on to the next check.
        If txtRowCode.Text <= 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English : Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic : Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        ' A number such as "12.5", "1E3" or "&H1F" passes IsNumeric and the positive check, so
        ' only a code of digits passes here.
        If txtRowCode.Text.Trim.Contains(".") = True OrElse System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text, "^\d+$") = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English : Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic : Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        If txtRowName.Text.Trim = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err("نام حساب را وارد کنید", "خطا")
                Case Enums.Language.English : Msg.Err("Enter the account name.", "Error")
                Case Enums.Language.Arabic : Msg.Err("أدخل اسم الحساب", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        ' These database checks run last, so they are only reached with a well-formed code and a
        ' non-empty name. RowID_ is sent alongside the value in both calls.
        If AC_AccountTree_New.IsUnique_RowCode_Kol(txtRowCode.Text.Trim, RowID_) = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err("کد تکراری می باشد", "خطا")
                Case Enums.Language.English : Msg.Err("Code is duplicated.", "Error")
                Case Enums.Language.Arabic : Msg.Err("يتم تكرار التعليمات البرمجية", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        If AC_AccountTree_New.IsUnique_RowName_Kol(txtRowName.Text.Trim, RowID_) = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err("نام تکراری می باشد", "خطا")
                Case Enums.Language.English : Msg.Err("Name is duplicated.", "Error")
                Case Enums.Language.Arabic : Msg.Err("يتم تكرار الاسم", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens a fresh connection and transaction and binds the data layer object to them, so the
    ''' insert commits or rolls back as one unit. Returns True only after the commit.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim sqlconn As New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim IsSaveForInsertData As Boolean = False
        Dim sqltran As SqlClient.SqlTransaction

        Try
            sqlconn.Open()
            sqltran = sqlconn.BeginTransaction
            Dim AC_AccountTree_New As New ERP_DatabaseLayer.Accounting.AC_AccountTree(sqltran, sqlconn)


            '-------------------------------------------------------------
            Dim Uniq_ID As String = Functions.Get_UniqueIdentifier.ToString

            ' The arguments are the selected group's ID, -1, then the code, name and description,
            ' and finally a newly generated unique identifier. The active check box is not passed
            ' and stays hidden in AddNew mode.
            IsSaveForInsertData = AC_AccountTree_New.Insert_( _
                                    ucfAC_AccountGroup.ReturnId, _
                                    -1, _
                                    txtRowCode.Text.Trim, _
                                    txtRowName.Text.Trim, _
                                    txtRowDesc.Text.Trim, _
                                    Uniq_ID)
            '-----------------------------------------------------
            If IsSaveForInsertData = True Then
                sqltran.Commit()
                Return True
            Else
                sqltran.Rollback()
                Return False
            End If

        Catch ex As Exception
            ' An exception is shown to the user and becomes False, so SaveData stops and the window
            ' stays open with the user's input.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err(ex.Message, "خطا")
                Case Enums.Language.English : Msg.Err(ex.Message, "Error")
                Case Enums.Language.Arabic : Msg.Err(ex.Message, "خطأ")
            End Select
            Return False
        Finally
            ' Runs on every path, including the early Returns, so the connection is closed whether
            ' the insert committed, rolled back or threw.
            sqlconn.Close()
            sqltran = Nothing
            sqlconn = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Two writes share one transaction: the account row itself, then Update_FullRowCode for the
    ''' same RowID_. The result is True only if both succeed and the commit completes.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim sqlconn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim IsSaveForUpdateData As Boolean = False

        Try
            sqlconn.Open()
            Dim sqltran As SqlClient.SqlTransaction = sqlconn.BeginTransaction
            Dim AC_AccountTree_New As New ERP_DatabaseLayer.Accounting.AC_AccountTree(sqltran, sqlconn)

            '-----------------------------------------------------
            'ذخیره در پایگاه داده
            IsSaveForUpdateData = AC_AccountTree_New.Update_Kol( _
                                        RowID_, _
                                        ucfAC_AccountGroup.ReturnId, _
                                        txtRowCode.Text.Trim, _
                                        txtRowName.Text.Trim, _
                                        txtRowDesc.Text.Trim, _
                                        chkIsActive.Checked)

            ' Exit Try skips the commit, which leaves the function's default return value of
            ' False. The transaction is never committed, and closing the connection below ends it,
            ' so a failure in either step saves nothing.
            If IsSaveForUpdateData = False Then Exit Try
            '-------------------------------------------------------------
            'بازنویسی کد کامل حساب
            IsSaveForUpdateData = AC_AccountTree_New.Update_FullRowCode(RowID_)

            If IsSaveForUpdateData = False Then Exit Try
            '-----------------------------------------------------
            sqltran.Commit()
            ' Assigning to the function name sets the return value without leaving the function,
            ' so the connection clean-up below still runs.
            UPDATE_ = True
        Catch ex As Exception
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian : Msg.Err(ex.Message, "خطا")
                Case Enums.Language.English : Msg.Err(ex.Message, "Error")
                Case Enums.Language.Arabic : Msg.Err(ex.Message, "خطأ")
            End Select
        Finally
        End Try

        ' Runs after the Try block on both success and failure.
        If sqlconn.State = ConnectionState.Open Then
            sqlconn.Close()
        End If
    End Function

    ''' <summary>
    ''' Loads the account by RowID_ into the controls. If no row is found the fields keep what they
    ''' had. A null column falls back to the default given: empty text, group -1 (no selection) or
    ''' inactive.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim AC_AccountTree_New As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        Dim dt As New DataTable
        dt = AC_AccountTree_New.Select_By_RowID(RowID_)

        If dt.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowCode"), "")
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")

            ' Setting ID on the selector resolves the group against its where clause. That clause
            ' is built before this method runs, which is why FormLoadEvents calls
            ' Set_ucf_Properties_ucfAC_AccountGroup first.
            ucfAC_AccountGroup.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountGroup_ID"), -1D)
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsActive"), False)
        End If

        dt = Nothing
        AC_AccountTree_New = Nothing
    End Sub

#End Region

#Region "Form Functions"
    ''' <summary>
    ''' Sets the limits and the selector query first, then the title and controls for the mode, then
    ''' loads the record in Edit and View. The order matters because the selector's where clause
    ''' must already exist when SHOW_INFO_ assigns its ID.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' Client-side length limits of 10, 100 and 500 characters for code, name and description.
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        Set_ucf_Properties_ucfAC_AccountGroup()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.AddNew
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian : Me.Text = "افزودن" & " " & "حساب" & " " & "کل"
                    Case Enums.Language.English : Me.Text = "Add" & " " & "General" & " " & "Account"
                    Case Enums.Language.Arabic : Me.Text = "إضافة الحساب" & " " & "العام"
                End Select

                ' A new account is never given an active flag by this window, so the check box is
                ' hidden when adding.
                chkIsActive.Visible = False

            Case Enums.FrmNewEditModes.Edit
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian : Me.Text = "ویرایش" & " " & "حساب" & " " & "کل"
                    Case Enums.Language.English : Me.Text = "Edit" & " " & "General" & " " & "Account"
                    Case Enums.Language.Arabic : Me.Text = "تحرير الحساب" & " " & "العام"
                End Select

                ' Save and New would clear the fields but keep Edit mode and RowID_, so in Edit
                ' mode only Save and Close is allowed.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()

            ' View makes every input read-only, tinted and skipped by Tab, and disables both save
            ' buttons, leaving only Exit.
            Case Enums.FrmNewEditModes.View
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian : Me.Text = "مشاهده" & " " & "حساب" & " " & "کل"
                    Case Enums.Language.English : Me.Text = "View" & " " & "General" & " " & "Account"
                    Case Enums.Language.Arabic : Me.Text = "عرض الحساب" & " " & "العام"
                End Select

                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                ucfAC_AccountGroup.ButtonEnabled = False
                ucfAC_AccountGroup.txtCodeEnabled = False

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

        ' Fixes the smallest size the user can resize to, as the size at the end of loading.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Builds the SQL filter that limits the groups offered to the current company and financial
    ''' year. In AddNew only active groups are offered. In View mode there is no activity filter.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfAC_AccountGroup()
        With ucfAC_AccountGroup
            .ConnectionString = PublicVariables.CnString
            Dim whereclause_ As String = ""
            whereclause_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            whereclause_ &= "and (AC_FinancialYear_ID = " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & " ) " & vbCrLf

            ' In Edit mode the record's current group is let through even if it is inactive, so it
            ' still shows. For example, if the stored group ID is 7, the clause becomes
            ' "((IsActive = 1) OR (RowID = 7))". If the record is not found, -1 is used instead.
            If FormMode_ = Enums.FrmNewEditModes.AddNew Then
                whereclause_ &= "and (IsActive = 1) " & vbCrLf
            ElseIf FormMode_ = Enums.FrmNewEditModes.Edit Then
                Dim AC_AccountGroup_ID_IN_ As Int64 = -1
                Dim AC_AccountTree_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree
                Dim dt_ As DataTable = AC_AccountTree_.Select_By_RowID(RowID_)
                If dt_.Rows.Count > 0 Then
                    AC_AccountGroup_ID_IN_ = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)("AC_AccountGroup_ID"), -1D)
                End If

                whereclause_ &= "and ((IsActive = 1) OR (RowID = " & AC_AccountGroup_ID_IN_ & ")) " & vbCrLf
            End If

            .WhereClause = whereclause_

            ' Preselects the caller's group only when one was given. In Edit and View, SHOW_INFO_
            ' later sets ID again from the stored record.
            If AC_AccountGroup_ID_ <> -1 Then
                .ID = AC_AccountGroup_ID_
            End If
        End With
    End Sub

    ''' <summary>
    ''' The selected group, the active flag and the mode are left as they are. Focus goes back to
    ''' the code box for the next entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        txtRowCode.Focus()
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

    ''' <summary>
    ''' Rewrites the captions, the reading direction, and the selector's language and column
    ''' captions for the current language. Only the English branch also moves and re-anchors the
    ''' controls.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Me.ucfAC_AccountGroup.CurrentLanguage = MelriRia.Enums.Language.Persian
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "حساب" & " " & "کل"
                    lblucfAC_AccountGroup.Text = "گروه حساب"
                    lblRowCode.Text = "کد حساب"
                    lblRowName.Text = "نام حساب"
                    lblRowDesc.Text = "توضیحات"
                    chkIsActive.Text = "فعال"
                    btnSaveAndNew.Text = "ثبت" & " " & "و" & " " & "جدید"
                    btnSaveAndClose.Text = "ثبت" & " " & "و" & " " & "خروج"
                    btnExit.Text = "خروج"
                    ucfAC_AccountGroup.FieldCodeCaption = "کد گروه حساب"
                    ucfAC_AccountGroup.FieldDescCaption = "نام گروه حساب"

                Case Enums.Language.English
                    Me.ucfAC_AccountGroup.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "General" & " " & "Account"
                    lblucfAC_AccountGroup.Text = "Account group"
                    lblRowCode.Text = "Account code"
                    lblRowName.Text = "Account name"
                    lblRowDesc.Text = "Description"
                    chkIsActive.Text = "Active"
                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Close"
                    ucfAC_AccountGroup.FieldCodeCaption = "Account group code"
                    ucfAC_AccountGroup.FieldDescCaption = "Account group name"

                    ' The designer lays the controls out for right-to-left, anchored to the right.
                    ' English places them at the stored positions instead.
                    lblucfAC_AccountGroup.Location = lblucfAC_AccountGroup_Left_Location
                    lblucfAC_AccountGroupStar.Location = lblucfAC_AccountGroupStar_Left_Location
                    lblRowCode.Location = lblRowCode_Left_Location
                    lblRowCodeStar.Location = lblRowCodeStar_Left_Location
                    lblRowName.Location = lblRowName_Left_Location
                    lblRowNameStar.Location = lblRowNameStar_Left_Location
                    ucfAC_AccountGroup.Location = ucfAC_AccountGroup_Left_Location
                    txtRowCode.Location = txtRowCode_Left_Location
                    txtRowName.Location = txtRowName_Left_Location
                    lblRowDesc.Location = lblRowDesc_Left_Location
                    txtRowDesc.Location = txtRowDesc_Left_Location
                    chkIsActive.Location = chkIsActive_Left_Location
                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    Me.lblucfAC_AccountGroup.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.lblucfAC_AccountGroupStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.lblRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.lblRowCodeStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.lblRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.lblRowNameStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.lblRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.ucfAC_AccountGroup.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.txtRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.txtRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ' The description box keeps both left and right anchors so it still stretches
                    ' with the window's width. The active check box is anchored to the right.
                    Me.txtRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    Me.chkIsActive.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnSaveAndNew.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnSaveAndClose.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnExit.Anchor = AnchorStyles.Top Or AnchorStyles.Left


                Case Enums.Language.Arabic
                    Me.ucfAC_AccountGroup.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "الحساب" & " " & "العام"
                    lblucfAC_AccountGroup.Text = "مجموعة الحساب"
                    lblRowCode.Text = "رمز الحساب"
                    lblRowName.Text = "اسم الحساب"
                    lblRowDesc.Text = "وصف"
                    chkIsActive.Text = "فعال"
                    btnSaveAndNew.Text = "حفظ" & " " & "وجديد"
                    btnSaveAndClose.Text = "حفظ" & " " & "وأغلق"
                    btnExit.Text = "خروج"
                    ucfAC_AccountGroup.FieldCodeCaption = "رمز مجموعة"
                    ucfAC_AccountGroup.FieldDescCaption = "اسم المجموعة"
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
