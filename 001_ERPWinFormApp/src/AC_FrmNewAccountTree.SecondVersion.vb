' Adds, edits or shows one account under a parent account chosen in the ucfAC_AccountTree picker,
' with FormMode_ deciding which. On load the picker is limited to the current company and
' financial year, and in edit or view mode the stored row is read by RowID_ into the controls.
' Saving runs Validating_ first, then INSERT_ or UPDATE_ inside one SQL transaction, and
' afterwards either closes the form or clears it for the next entry. When CalledForm_ is a visible
' AC_FrmSelectAccountTree, its grid is refilled so the saved row appears.
Imports ERP_Common
Imports WelmeviaLibrary

Public Class AC_FrmNewAccountTree

    ''' <summary>
    ''' Set by the caller before Load; FormLoadEvents and SaveData both branch on it, so it picks
    ''' both the layout and the save path.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NEW_
    ''' <summary>
    ''' Key of the account row being edited or shown; stays -1 in new mode, where it is still passed
    ''' to the uniqueness checks.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Parent preselected in the picker at load when not -1; the picker's button and code box are
    ''' disabled in every mode, so in new mode the parent normally comes from here.
    ''' </summary>
    Public AC_AccountTree_ID_ As Int64 = -1
    ''' <summary>
    ''' Optional opener; only an AC_FrmSelectAccountTree is refreshed after saving, and any other
    ''' form is ignored.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing

#Region "Events"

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

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                ' Keys go through PerformClick, so a disabled button (F2 in edit, F2 and F3 in
                ' view) does nothing.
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

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtRowCode.KeyDown, txtRowName.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter
                ' Enter is swallowed and turned into a Tab, so it moves focus to the next control
                ' instead of reaching the text box.
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")

        End Select

    End Sub

    ''' <summary>
    ''' A parent change rebuilds the code preview in txtFullRowCode.
    ''' </summary>
    Private Sub ucfAC_AccountTree_selectedID_Changed() Handles ucfAC_AccountTree.selectedID_Changed

        Show_FullRowCode()

    End Sub

    ''' <summary>
    ''' Each code edit rebuilds the preview as well.
    ''' </summary>
    Private Sub txtRowCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRowCode.TextChanged

        Show_FullRowCode()

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Stops without saving if validation or the database call fails; by then INSERT_ or UPDATE_
    ''' has already shown its error. On success the form closes or is cleared, then the opener's
    ''' grid is refilled, and in edit mode the grid seeks the row whose RowID equals RowID_.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not Validating_() Then Exit Sub
        ' Clears earlier error text so a failed save reports only its own message.
        Err_.ClearErr()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                If Not INSERT_() Then
                    Exit Sub
                End If
            Case Enums.FrmNewEditModes.EDIT_
                If Not UPDATE_() Then
                    Exit Sub
                End If
        End Select
        ' Me.Close does not end this method, so the opener refresh below still runs after closing.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        'Refill Form Grid.
        If Not IsNothing(CalledForm_) Then
            If TypeOf (CalledForm_) Is AC_FrmSelectAccountTree Then
                Dim frm As AC_FrmSelectAccountTree = CType(CalledForm_, AC_FrmSelectAccountTree)
                ' A hidden opener is skipped.
                If frm.Visible Then
                    frm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.EDIT_ Then
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalises the three text boxes in place, then runs the checks in order and stops at the
    ''' first failure, showing a message and focusing a control. Beyond the field checks, it refuses
    ''' a parent that is already used directly in accounting document lines, or that is marked as
    ''' having floats, expense centers or projects, because such a parent cannot take sub-accounts.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim ctrlDB As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        Dim ctrlDocD As New ERP_DatabaseLayer.Accounting.AC_DocD

        ' Text is trimmed and collapsed first, then passed through GetFarsi. The checks and the
        ' later save therefore use the normalised text, not what was typed.
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' A ReturnId of -1 means no parent is selected.
        If ucfAC_AccountTree.ReturnId = -1 Then
            Msg.Err("حساب اصلی را انتخاب کنید", "خطا")
            ucfAC_AccountTree.Focus()
            Return False
        End If

        If txtRowCode.Text.Trim = "" Then
            Msg.Err("کد حساب را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        ' The code must be numeric, above zero and of digits only; "5" passes, while "0", "-3",
        ' "2.5", "1E3" and "&H1F" are refused.
        If Not IsNumeric(txtRowCode.Text) Then
            Msg.Err("کد حساب صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        Else
            If CDbl(txtRowCode.Text) <= 0 Then
                Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                txtRowCode.Focus()
                Return False
            End If

            If txtRowCode.Text.Trim.Contains(".") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text, "^\d+$") Then
                Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                txtRowCode.Focus()
                Return False
            End If
        End If

        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام حساب را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' Both uniqueness checks receive RowID_ (-1 in new mode) and the parent ID besides the
        ' value.
        If Not ctrlDB.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_, CLng(ucfAC_AccountTree.ReturnId)) Then
            Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If Not ctrlDB.IsUnique_RowName(txtRowName.Text.Trim, RowID_, CLng(ucfAC_AccountTree.ReturnId)) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' These four parent checks run in edit mode too, against the current parent.
        If ctrlDocD.IsExist_AC_AccountTree_ID(CLng(ucfAC_AccountTree.ReturnId)) Then
            Msg.Err("حساب اصلی مستقیمآ در اسناد حسابداری بکار رفته است" & vbCrLf & _
                    "امکان تعریف زیر حساب برای آن وجود ندارد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        If ctrlDB.Get_HasAccountFloat(CLng(ucfAC_AccountTree.ReturnId)) Then
            Msg.Err("حساب اصلی دارای شناور تعریف شده است" & vbCrLf & _
                    "امکان تعریف زیر حساب برای آن وجود ندارد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        If ctrlDB.Get_HasExpenseCenter(CLng(ucfAC_AccountTree.ReturnId)) Then
            Msg.Err("حساب اصلی دارای مرکزهزینه تعریف شده است" & vbCrLf & _
                    "امکان تعریف زیر حساب برای آن وجود ندارد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        If ctrlDB.Get_HasProject(CLng(ucfAC_AccountTree.ReturnId)) Then
            Msg.Err("حساب اصلی دارای پروژه تعریف شده است" & vbCrLf & _
                    "امکان تعریف زیر حساب برای آن وجود ندارد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Opens its own connection and transaction and inserts the row with a fresh unique identifier.
    ''' It then reads the new RowID back by that identifier and sets the three Has flags on it
    ''' before committing. Any False from the data layer leaves the Try without committing; the
    ''' connection is then closed, the stored error is shown, and False is returned.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim Flag As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try

            Cn.Open()
            Dim Tr As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim ctrl As New ERP_DatabaseLayer.Accounting.AC_AccountTree(Tr, Cn)
            ' Stored with the row so the new key can be looked up by it below.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            If Not ctrl.Insert_( _
                    -1, _
                    ucfAC_AccountTree.ReturnId, _
                    txtRowCode.Text.Trim, _
                    txtRowName.Text.Trim, _
                    txtRowDesc.Text.Trim, _
                    UniqueIdentifier_) Then Exit Try

            ' The three flag updates that follow target the RowID found for this identifier.
            Dim NewRowID_ As Int64 = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", UniqueIdentifier_))

            If Not ctrl.Update_HasAccountFloat(NewRowID_, chkHasAccountFloat.Checked) Then Exit Try
            If Not ctrl.Update_HasExpenseCenter(NewRowID_, chkHasExpenseCenter.Checked) Then Exit Try
            If Not ctrl.Update_HasProject(NewRowID_, chkHasProject.Checked) Then Exit Try

            Tr.Commit()
            Flag = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' Done outside the Try so the connection is closed after both success and failure.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        If Not Flag Then Err_.MsgErr()

        Return Flag

    End Function

    ''' <summary>
    ''' Same shape as INSERT_, but it updates the existing row by RowID_ and also writes IsActive.
    ''' Last it calls Update_FullRowCode, and all of this runs in one transaction that is committed
    ''' only if every step returns True.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim Flag As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try

            Cn.Open()
            Dim Tr As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim ctrl As New ERP_DatabaseLayer.Accounting.AC_AccountTree(Tr, Cn)

            If Not ctrl.Update_( _
                RowID_, _
                ucfAC_AccountTree.ReturnId, _
                txtRowCode.Text.Trim, _
                txtRowName.Text.Trim, _
                txtRowDesc.Text.Trim, _
                chkIsActive.Checked) Then Exit Try

            If Not ctrl.Update_HasAccountFloat(RowID_, chkHasAccountFloat.Checked) Then Exit Try
            If Not ctrl.Update_HasExpenseCenter(RowID_, chkHasExpenseCenter.Checked) Then Exit Try
            If Not ctrl.Update_HasProject(RowID_, chkHasProject.Checked) Then Exit Try

            ' Runs last, after the parent and code have been updated in the same transaction.
            If Not ctrl.Update_FullRowCode(RowID_) Then Exit Try

            Tr.Commit()
            Flag = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()

        If Not Flag Then Err_.MsgErr()

        Return Flag

    End Function

    ''' <summary>
    ''' Loads row RowID_ into the controls, and a missing row leaves them unchanged. Null columns
    ''' fall back to empty text, -1 or False. It is called only in edit and view modes.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim ctrl As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        Dim dt As New DataTable
        dt = ctrl.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowCode"), "")
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            ' Restores the parent in the picker, which Get_AccountLevelName reads right after this
            ' in edit and view modes.
            ucfAC_AccountTree.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountTree_ID"), -1)
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsActive"), False)
            chkHasAccountFloat.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("HasAccountFloat"), False)
            chkHasExpenseCenter.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("HasExpenseCenter"), False)
            chkHasProject.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("HasProject"), False)
        End If
        dt = Nothing
        ctrl = Nothing

    End Sub

    ''' <summary>
    ''' Sets input limits, restricts the picker to the current company and financial year, then lays
    ''' out the form for FormMode_; SetUserAccess and LoadSettings run last.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        With ucfAC_AccountTree
            .ConnectionString = PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            strWhere &= "and (AC_FinancialYear_ID = " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & " ) " & vbCrLf
            .WhereClause = strWhere
            ' Set before the mode branch so Get_AccountLevelName in new mode reads this parent.
            If AC_AccountTree_ID_ <> -1 Then
                .ID = AC_AccountTree_ID_
            End If
        End With
        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.NEW_
                Me.Text = "افزودن حساب " & Get_AccountLevelName()
                chkIsActive.Visible = False
                ucfAC_AccountTree.ButtonEnabled = False
                ucfAC_AccountTree.txtCodeEnabled = False

            Case Enums.FrmNewEditModes.EDIT_
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
                ucfAC_AccountTree.ButtonEnabled = False
                ucfAC_AccountTree.txtCodeEnabled = False
                ' The title is set after SHOW_INFO_, so the level name comes from the stored
                ' parent.
                Me.Text = "ویرایش حساب " & Get_AccountLevelName()

            Case Enums.FrmNewEditModes.View_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ucfAC_AccountTree.ButtonEnabled = False
                ucfAC_AccountTree.txtCodeEnabled = False
                txtRowCode.ReadOnly = True
                txtRowCode.BackColor = System.Drawing.SystemColors.Info
                txtRowCode.TabStop = False
                txtRowName.ReadOnly = True
                txtRowName.BackColor = System.Drawing.SystemColors.Info
                txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False
                chkIsActive.Enabled = False
                SHOW_INFO_()
                Me.Text = "مشاهده حساب " & Get_AccountLevelName()

        End Select
        ' Locks the current size as the minimum once the mode-specific layout is done.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Clears the entry fields for the next account but keeps the parent, so several children can
    ''' be added under it in a row; IsActive is left untouched.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        chkHasAccountFloat.Checked = False
        chkHasExpenseCenter.Checked = False
        chkHasProject.Checked = False
        txtRowCode.Focus()

    End Sub

    ''' <summary>
    ''' Builds the preview from the parent's FullRowCode, a hyphen, and then the typed code if it is
    ''' numeric. For example, parent "11" with code "5" gives "11-5", code "ab" gives "11-", and no
    ''' parent row gives "-5". Any exception is swallowed, which leaves the previous text in place.
    ''' </summary>
    Private Sub Show_FullRowCode()
        Try

            Dim RootRowCode_ As String = ""
            Dim ctrlDB As New ERP_DatabaseLayer.Accounting.AC_AccountTree

            Dim dt As DataTable
            dt = ctrlDB.Select_By_RowID(CLng(ucfAC_AccountTree.ReturnId))
            If dt.Rows.Count > 0 Then
                RootRowCode_ = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FullRowCode"), "")
            End If

            Dim RowCode_ As String = ""
            If IsNumeric(txtRowCode.Text) Then
                RowCode_ = txtRowCode.Text
            End If

            txtFullRowCode.Text = RootRowCode_ & "-" & RowCode_.Trim

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps the parent's level to a title suffix. Level 1 gives one fixed name, level 3 gives the
    ''' detail-level name followed by 2, and 0 or below gives an empty string.
    ''' </summary>
    Private Function Get_AccountLevelName() As String
        Dim Res_ As String = ""
        Dim ctrlDB As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        Dim Level_ As Integer = ctrlDB.Get_RowLevel(CLng(ucfAC_AccountTree.ReturnId))
        Select Case Level_
            Case 1
                Res_ = "معین"
            Case Is > 1
                Res_ = "تفصیلی سطح " & CStr(Level_ - 1)
        End Select
        Return Res_
    End Function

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
