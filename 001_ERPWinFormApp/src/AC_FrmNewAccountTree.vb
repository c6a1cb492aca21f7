Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports WelmeviaLibrary

''' <summary>
''' Dialog that adds, edits or shows one row of AC_AccountTree under a chosen parent row. The caller
''' sets the public fields before the form loads. Load runs FormLoadEvents, which sets up the parent
''' selector, the window title and the controls for the mode. Both save buttons go through SaveData,
''' which runs Validating_, then INSERT_ or UPDATE_ in one transaction, then refreshes the calling
''' grid.
''' </summary>
Public Class AC_FrmNewAccountTree
#Region "Public Variables"
    ''' <summary>
    ''' Read by FormLoadEvents to lay out the form and by SaveData to pick INSERT_ or UPDATE_, so it
    ''' must be set before the form loads. In View mode neither save branch matches, so SaveData
    ''' writes nothing to the database.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes
    ''' <summary>
    ''' Key of the row shown in Edit and View mode. Validating_ passes it to both uniqueness checks,
    ''' and after an Edit save SaveData uses it to find the row again in the calling grid. In Add
    ''' mode it keeps whatever value the caller gave it, 0 by default.
    ''' </summary>
    Public RowID_ As Long
    ''' <summary>
    ''' Parent row to preselect in ucfAC_AccountTree. FormLoadEvents skips the assignment only when
    ''' the value is exactly -1.
    ''' </summary>
    Public AC_AccountTree_ID_ As Long
    ''' <summary>
    ''' Optional owner window. After a save it is refreshed only when it is an
    ''' AC_FrmSelectAccountTree that is still visible.
    ''' </summary>
    Public CalledForm_ As Form
#End Region


#Region "Varabiles For Language"
    ''' <summary>
    ''' These positions are read only by the English branch of ApplyLanguage, which moves each
    ''' control to its matching field when the layout switches to left-to-right.
    ''' </summary>
    Private lblucfAC_AccountTree_Left_Location As Point
    Private lblucfAC_AccountTreeStar_Left_Location As Point
    Private lblRowCode_Left_Location As Point
    Private lblRowCodeStar_Left_Location As Point
    Private lblRowName_Left_Location As Point
    Private lblRowNameStar_Left_Location As Point
    Private lblRowDesc_Left_Location As Point

    Private ucfAC_AccountTree_Left_Location As Point
    Private txtRowCode_Left_Location As Point
    Private txtFullRowCode_Left_Location As Point
    Private txtRowName_Left_Location As Point
    Private txtRowDesc_Left_Location As Point

    Private chkHasAccountFloat_Left_Location As Point
    Private chkHasExpenseCenter_Left_Location As Point
    Private chkHasProject_Left_Location As Point
    Private chkIsActive_Left_Location As Point

    Private btnSaveAndNew_Left_Location As Point
    Private btnSaveAndClose_Left_Location As Point
    Private btnExit_Left_Location As Point
#End Region

#Region "Controls Events"
    ''' <summary>
    ''' Close raises FormClosing, so leaving by this button, by Esc or by the title bar all end up
    ''' in the same closing handler.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    ''' <summary>
    ''' Runs however the form closes, including the Close call after a successful Save and Close.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' The designer sets KeyPreview = True, so these keys work whichever control has focus. Each
    ''' one goes through PerformClick, so a key and a mouse click on the button run the same
    ''' handler.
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
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts like Tab in the three text boxes. Handled and SuppressKeyPress keep the Enter key
    ''' from reaching the box. SendKeys then moves focus in TabIndex order, for example txtRowCode
    ''' (1) to txtRowName (2) to txtRowDesc (3) to btnSaveAndNew (5). The controls with TabStop =
    ''' False are skipped.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowDesc.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Choosing another parent changes the prefix of the full code, so the preview is rebuilt.
    ''' </summary>
    Private Sub ucfAC_AccountTree_selectedID_Changed() Handles ucfAC_AccountTree.selectedID_Changed
        Show_FullRowCode()
    End Sub
    ''' <summary>
    ''' Also fires when code sets the text, for example in SHOW_INFO_ and CLEAR_DATA_, so the
    ''' preview follows every change.
    ''' </summary>
    Private Sub txtRowCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRowCode.TextChanged
        Show_FullRowCode()
    End Sub

#End Region

#Region "SaveData"
    ''' <summary>
    ''' Validation runs first, so no connection is opened for bad input. The form is closed or
    ''' cleared only after INSERT_ or UPDATE_ returns True. On failure the method returns before
    ''' touching the form or the caller, so the user's input stays in place.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Return
        ' Reset before the database work. INSERT_ and UPDATE_ report their failures through the
        ' same PublicVariables.Err_ object.
        PublicVariables.Err_.ClearErr()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                If INSERT_() = False Then
                    Return
                End If
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then
                    Return
                End If
        End Select
        ' Save and New keeps the parent selection and the IsActive box, so more sibling accounts
        ' can be entered one after another under the same parent.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' This still runs after Me.Close, because Close does not leave the method and the form's
        ' fields stay readable.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is AC_FrmSelectAccountTree Then
                Dim CalledForm As AC_FrmSelectAccountTree = CalledForm_

                If CalledForm.Visible = True Then
                    CalledForm.Fill_Grid()
                    ' Only an edited row has a known RowID_, so only Edit mode moves the grid back
                    ' to that row after Fill_Grid reloads it.
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        CalledForm.GridEX1.Find(CalledForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If

            End If
        End If

    End Sub
#End Region

#Region "Validating, INSERT, UPDATE"
    ''' <summary>
    ''' Every check shows its message in PublicVariables.CurrentLanguage, focuses the control
    ''' concerned and returns False at the first failure. Checks that need only the form's own
    ''' values come before the ones that query the database. The cleaned text is written back into
    ''' the boxes, so what the user sees, what is checked and what INSERT_ and UPDATE_ save are the
    ''' same string.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim DL As New AC_AccountTree
        Dim DL_DocD As New AC_DocD
        ' Trimming and blank removal come before the GetFarsi step and before every check. This
        ' way a code of only spaces ends up empty and fails the required-code check.
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim())
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' -1 is the selector's value for "nothing chosen", the same value the designer gives ID
        ' and ReturnId.
        If ucfAC_AccountTree.ReturnId = -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("حساب اصلی را انتخاب کنید", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Select the primary account.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("حدد الحساب الأساسي", "خطأ")
            End Select
            ucfAC_AccountTree.Focus()
            Return False
        End If
        If txtRowCode.Text.Trim() = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("کد حساب را وارد کنید", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Enter the account code.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("أدخل رمز حساب", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        ' The code must be a positive whole number. IsNumeric and the digits-only pattern reject
        ' "ab", "-3", "12.5", "1E3" and "&H1F"; the next check rejects "0".
        If IsNumeric(txtRowCode.Text) = False OrElse System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text, "^\d+$") = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        ' CDbl cannot fail here, because IsNumeric has just accepted the text.
        If CDbl(txtRowCode.Text) <= 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        ' Only the period is tested, and after the numeric checks, so this catches fractional
        ' codes that are otherwise valid numbers.
        If txtRowCode.Text.Trim().Contains(".") = True Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("کد حساب صحیح نمی باشد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Account code is not correct.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("رمز الحساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        If txtRowName.Text.Trim() = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("نام حساب را وارد کنید", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Enter the account name.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("أدخل اسم الحساب", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        ' The code, this row's own RowID_ and the parent's id are all passed. A False result is
        ' shown to the user as a duplicate code.
        If DL.IsUnique_RowCode(txtRowCode.Text.Trim(), RowID_, ucfAC_AccountTree.ReturnId) = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("کد تکراری می باشد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Code is duplicated.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("يتم تكرار التعليمات البرمجية", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        ' Same call shape as the code check, with the cleaned name. A False result is reported as
        ' a duplicate name.
        If DL.IsUnique_RowName(txtRowName.Text.Trim(), RowID_, ucfAC_AccountTree.ReturnId) = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("نام تکراری می باشد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Name is duplicated.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("يتم تكرار الاسم", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        ' A parent that already appears in accounting document lines (AC_DocD) may not get
        ' children. Focus goes to the name box because the parent selector is locked in every
        ' mode.
        If DL_DocD.IsExist_AC_AccountTree_ID(ucfAC_AccountTree.ReturnId) = True Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("حساب اصلی مستقیمآ در اسناد حسابداری بکار رفته است" & vbNewLine & "امکان تعریف زیر حساب برای آن وجود ندارد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("The main account is used directly in the accounting records." & vbNewLine & "It is not possible to define sub-accounts.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("يتم استخدام الحساب الرئيسي مباشرة في السجلات المحاسبية" & vbNewLine & "فإنه ليس من الممكن تحديد حسابات فرعية", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        ' The float, cost center and project flags are checked in turn. A parent with any of them
        ' set is refused as a parent. These checks run on every save, Edit included, against the
        ' parent and not against the row being saved.
        If DL.Get_HasAccountFloat(ucfAC_AccountTree.ReturnId) = True Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("حساب اصلی دارای شناور تعریف شده است" & vbNewLine & "امکان تعریف زیر حساب برای آن وجود ندارد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Float is defined as the main account." & vbNewLine & "It is not possible to define sub-accounts.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("يتم تعريف تعويم كحساب الرئيسي" & vbNewLine & "فإنه ليس من الممكن تحديد حسابات فرعية", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        If DL.Get_HasExpenseCenter(ucfAC_AccountTree.ReturnId) = True Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("حساب اصلی دارای مرکزهزینه تعریف شده است" & vbNewLine & "امکان تعریف زیر حساب برای آن وجود ندارد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Cost center is defined as the main account." & vbNewLine & "It is not possible to define sub-accounts.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("يتم تعريف مركز التكلفة كحساب الرئيسي" & vbNewLine & "فإنه ليس من الممكن تحديد حسابات فرعية", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        If DL.Get_HasProject(ucfAC_AccountTree.ReturnId) = True Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language
                    Msg.Err("حساب اصلی دارای پروژه تعریف شده است" & vbNewLine & "امکان تعریف زیر حساب برای آن وجود ندارد", "خطا")
                Case Enums.Language.English_Language
                    Msg.Err("Project is defined as the main account." & vbNewLine & "It is not possible to define sub-accounts.", "Error")
                Case Enums.Language.Arabic_Language
                    Msg.Err("ويعرف المشروع باسم الحساب الرئيسي" & vbNewLine & "فإنه ليس من الممكن تحديد حسابات فرعية", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If


        Return True
    End Function
    ''' <summary>
    ''' All writes share one connection and one transaction. DL is built with TR and Cn so its calls
    ''' join it. Any step that returns False leaves through Exit Try, which skips Commit and goes to
    ''' the close below. The method returns True only after Commit succeeds.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim INSERT_ISSUCCESSFULL As Boolean = False, ConnectionString As String = PublicVariables.CnString
        Dim Cn As New SqlClient.SqlConnection(ConnectionString)
        Try
            Cn.Open()
            Dim TR As SqlClient.SqlTransaction = Cn.BeginTransaction()

            Dim DL As New AC_AccountTree(TR, Cn)
            ' A fresh identifier is stored with the new row. That is how the next step finds the
            ' RowID the insert produced.
            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()



            ' -1 is passed as the row id for a new record. Insert_ takes no IsActive or flag
            ' values, so those are handled by the calls that follow.
            If DL.Insert_(-1, ucfAC_AccountTree.ReturnId, txtRowCode.Text.Trim(), txtRowName.Text.Trim(), txtRowDesc.Text.Trim(), UniqueIdentifier) = False Then Exit Try
            ' New_RowID_ is the key used by the three flag updates below, so this lookup must run
            ' after the insert.
            Dim New_RowID_ As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", UniqueIdentifier)

            ' The three flags are written one by one, each checked, in the same order as in
            ' UPDATE_.
            If DL.Update_HasAccountFloat(New_RowID_, chkHasAccountFloat.Checked) = False Then Exit Try
            If DL.Update_HasExpenseCenter(New_RowID_, chkHasExpenseCenter.Checked) = False Then Exit Try
            If DL.Update_HasProject(New_RowID_, chkHasProject.Checked) = False Then Exit Try


            TR.Commit()
            INSERT_ISSUCCESSFULL = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' Runs on success, on Exit Try and after an exception, so the connection is closed on
        ' every path.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If INSERT_ISSUCCESSFULL = False Then
            PublicVariables.Err_.MsgErr()
        End If
        Return INSERT_ISSUCCESSFULL
    End Function
    ''' <summary>
    ''' Same transaction pattern as INSERT_, but on the existing RowID_. Update_ also writes
    ''' IsActive, which is only visible in Edit and View mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim UPDATE_ISSUCCESSFULL As Boolean = False, ConnectionString As String = PublicVariables.CnString
        Dim Cn As New SqlClient.SqlConnection(ConnectionString)
        Try
            Cn.Open()
            Dim TR As SqlClient.SqlTransaction = Cn.BeginTransaction()

            Dim DL As New AC_AccountTree(TR, Cn)
            If DL.Update_(RowID_, ucfAC_AccountTree.ReturnId, txtRowCode.Text.Trim(), txtRowName.Text.Trim(), txtRowDesc.Text.Trim(), chkIsActive.Checked) = False Then Exit Try

            If DL.Update_HasAccountFloat(RowID_, chkHasAccountFloat.Checked) = False Then Exit Try
            If DL.Update_HasExpenseCenter(RowID_, chkHasExpenseCenter.Checked) = False Then Exit Try
            If DL.Update_HasProject(RowID_, chkHasProject.Checked) = False Then Exit Try

            ' Runs last, after Update_ has stored the new RowCode and parent in the same
            ' transaction.
            If DL.Update_FullRowCode(RowID_) = False Then Exit Try

            TR.Commit()
            UPDATE_ISSUCCESSFULL = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If UPDATE_ISSUCCESSFULL = False Then
            PublicVariables.Err_.MsgErr()
        End If
        Return UPDATE_ISSUCCESSFULL
    End Function
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Fills the controls from the row with key RowID_. Null columns fall back to "", False or -1.
    ''' If no row is returned, the controls keep their current values. Setting txtRowCode.Text
    ''' raises TextChanged, so the full-code preview is rebuilt while the row loads.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim DL As New AC_AccountTree
        Dim DT As New DataTable
        DT = DL.Select_By_RowID(RowID_)
        If DT.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowCode"), "")
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowDesc"), "")


            ' The selector's ID is a Double, as in the designer's -1.0R, so the numeric value is
            ' converted. A null parent becomes -1, which is "nothing chosen".
            ucfAC_AccountTree.ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("AC_AccountTree_ID"), Decimal.MinusOne), Double)

            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0).Item("IsActive"), False)

            chkHasAccountFloat.Checked = WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0).Item("HasAccountFloat"), False)
            chkHasExpenseCenter.Checked = WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0).Item("HasExpenseCenter"), False)
            chkHasProject.Checked = WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0).Item("HasProject"), False)

        End If
        DT = Nothing
        DL = Nothing
    End Sub
    ''' <summary>
    ''' Runs once from Load. The order matters: the selector needs its connection, filter and
    ''' preselected parent before the mode switch, because each title is built from
    ''' ucfAC_AccountTree.ReturnId through Get_AccountLevelName.
    ''' </summary>
    Private Sub FormLoadEvents()

        ' These limits hold typing to the field sizes. Validating_ then further requires a
        ' positive whole number for the code.
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        With ucfAC_AccountTree
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            ' Parents are limited to the current company and financial year. Both ids are numeric
            ' RowIDs inserted as text into the filter.
            WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbNewLine
            WhereClause &= "and (AC_FinancialYear_ID = " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString() & " ) " & vbNewLine

            .WhereClause = WhereClause
            If AC_AccountTree_ID_ <> -1 Then
                .ID = AC_AccountTree_ID_
            End If
        End With

        Select Case FormMode_
            ' In Add mode IsActive is hidden because Insert_ takes no active value. The parent is
            ' locked, so a new account always goes under the preselected parent.
            Case Enums.FrmNewEditModes.Add

                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi_Language
                        Me.Text = "افزودن حساب " & Get_AccountLevelName()
                    Case Enums.Language.English_Language
                        Me.Text = "Add Account " & Get_AccountLevelName()
                    Case Enums.Language.Arabic_Language
                        Me.Text = "إضافة الحساب " & Get_AccountLevelName()
                End Select

                chkIsActive.Visible = False

                ucfAC_AccountTree.ButtonEnabled = False
                ucfAC_AccountTree.txtCodeEnabled = False
            Case Enums.FrmNewEditModes.Edit
                ' With Save and New disabled, Edit mode never reaches CLEAR_DATA_. FormMode_ and
                ' RowID_ would stay the same there, so a second save would update the same row
                ' again.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ' The row, including its parent, is loaded before the title is built, so the level
                ' in the title comes from the stored parent.
                SHOW_INFO_()

                ucfAC_AccountTree.ButtonEnabled = False
                ucfAC_AccountTree.txtCodeEnabled = False

                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi_Language
                        Me.Text = "ویرایش حساب " & Get_AccountLevelName()
                    Case Enums.Language.English_Language
                        Me.Text = "Edit Account " & Get_AccountLevelName()
                    Case Enums.Language.Arabic_Language
                        Me.Text = "تحرير الحساب " & Get_AccountLevelName()
                End Select
            ' The text boxes get the read-only Info color that the designer gives txtFullRowCode,
            ' and both save buttons are disabled.
            Case Enums.FrmNewEditModes.View
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                ucfAC_AccountTree.ButtonEnabled = False
                ucfAC_AccountTree.txtCodeEnabled = False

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
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi_Language
                        Me.Text = "مشاهده حساب " & Get_AccountLevelName()
                    Case Enums.Language.English_Language
                        Me.Text = "View Account " & Get_AccountLevelName()
                    Case Enums.Language.Arabic_Language
                        Me.Text = "عرض الحساب " & Get_AccountLevelName()
                End Select
        End Select
        ' Taken after the mode setup, so the window can be enlarged but never made smaller than
        ' its designed size.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()
    End Sub
    ''' <summary>
    ''' Only the fields for one account are emptied. The parent and IsActive stay as they are for
    ''' the next entry. Emptying txtRowCode refreshes the preview to the parent prefix followed by
    ''' "-".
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
    ''' The preview is the parent's FullRowCode, a "-", then the typed code. Example: parent "11-02"
    ''' and code "15" give "11-02-15". A code that is not numeric, such as "ab", is left out and
    ''' gives "11-02-". If no parent row is returned, the prefix is empty and the text is "-15". Any
    ''' exception leaves the previous preview in place.
    ''' </summary>
    Private Sub Show_FullRowCode()
        Try

            Dim FullRowCode_Parent As String = ""
            Dim DL As New AC_AccountTree
            Dim DT As DataTable = DL.Select_By_RowID(ucfAC_AccountTree.ReturnId)
            If DT.Rows.Count > 0 Then
                FullRowCode_Parent = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("FullRowCode"), "")
            End If

            Dim RowCode_ As String = ""
            If IsNumeric(txtRowCode.Text) Then
                RowCode_ = txtRowCode.Text
            End If

            txtFullRowCode.Text = FullRowCode_Parent & "-" & RowCode_.Trim()

        Catch ex As Exception

        End Try
 
    End Sub
    ''' <summary>
    ''' The name depends on the level of the selected parent, not of the row itself. Level 1 gives
    ''' the single "Moen" term. A higher level gives the "Tafzely" term with the level minus one: a
    ''' parent at level 3 gives "Detailed level of 2". Level 0 or below gives "", so the title ends
    ''' in a space.
    ''' </summary>
    Private Function Get_AccountLevelName() As String

        Dim AccountLevel_ As Integer
        Dim DL As New AC_AccountTree()

        AccountLevel_ = DL.Get_RowLevel(ucfAC_AccountTree.ReturnId)

        Dim Result As String = ""

        Select Case AccountLevel_
            Case 1
                'Moen
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi_Language
                        Result = "معین"
                    Case Enums.Language.English_Language
                        Result = "Certain"
                    Case Enums.Language.Arabic_Language
                        Result = "معين"
                End Select

            Case Is > 1
                'Tafzely
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi_Language
                        Result = "تفصیلی سطح " & (AccountLevel_ - 1)
                    Case Enums.Language.English_Language
                        Result = "Detailed level of " & (AccountLevel_ - 1)
                    Case Enums.Language.Arabic_Language
                        Result = "مستوى تفصيلا من " & (AccountLevel_ - 1)
                End Select
        End Select
        Return Result

    End Function
#End Region

#Region "Load And Save Settings"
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
#End Region

#Region "UserAccess"
    Private Sub SetUserAccess()
    End Sub
#End Region

#Region "ApplyLanguage"
    ''' <summary>
    ''' Public and not called inside this class. It sets the selector's language and all captions.
    ''' Farsi and Arabic keep the designer's right-to-left layout. WinForms RightToLeft does not
    ''' mirror control positions, so the English branch has to move each control to its
    ''' *_Left_Location and re-anchor it Left|Top in place of the designer's Top|Right.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try

            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi_Language

                    ucfAC_AccountTree.CurrentLanguage = MelriRia.Enums.Language.Farsi_Language

                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes


                    Me.Text = "حساب"
                    lblucfAC_AccountTree.Text = "حساب اصلی"
                    lblRowCode.Text = "کد حساب"
                    lblRowName.Text = "نام حساب"
                    ucfAC_AccountTree.FieldCodeCaption = "کد حساب"
                    ucfAC_AccountTree.FieldDescCaption = "نام حساب"
                    chkHasAccountFloat.Text = "دارای شناور می باشد"
                    chkHasExpenseCenter.Text = "دارای مرکز هزینه می باشد"
                    chkHasProject.Text = "دارای پروژه می باشد"
                    chkIsActive.Text = "فعال"
                    lblRowDesc.Text = "توضیحات"

                    btnSaveAndNew.Text = "ثبت و جدید"
                    btnSaveAndClose.Text = "ثبت و خروج"
                    btnExit.Text = "خروج"


                Case Enums.Language.English_Language

                    ucfAC_AccountTree.CurrentLanguage = MelriRia.Enums.Language.English_Language

                    Me.RightToLeft = System.Windows.Forms.RightToLeft.No


                    Me.Text = "Account"
                    lblucfAC_AccountTree.Text = "Main account"
                    lblRowCode.Text = "Account code"
                    lblRowName.Text = "Account name"
                    ucfAC_AccountTree.FieldCodeCaption = "Account code"
                    ucfAC_AccountTree.FieldDescCaption = "Account name"
                    chkHasAccountFloat.Text = "Has Account Float"
                    chkHasExpenseCenter.Text = "Has cost center"
                    chkHasProject.Text = "Has project"
                    chkIsActive.Text = "Active"
                    lblRowDesc.Text = "Description"

                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Close"

                    lblucfAC_AccountTree.Location = lblucfAC_AccountTree_Left_Location
                    lblucfAC_AccountTreeStar.Location = lblucfAC_AccountTreeStar_Left_Location
                    lblRowCode.Location = lblRowCode_Left_Location
                    lblRowCodeStar.Location = lblRowCodeStar_Left_Location
                    lblRowName.Location = lblRowName_Left_Location
                    lblRowNameStar.Location = lblRowNameStar_Left_Location
                    lblRowDesc.Location = lblRowDesc_Left_Location

                    ucfAC_AccountTree.Location = ucfAC_AccountTree_Left_Location
                    txtRowCode.Location = txtRowCode_Left_Location
                    txtFullRowCode.Location = txtFullRowCode_Left_Location
                    txtRowName.Location = txtRowName_Left_Location
                    chkHasAccountFloat.Location = chkHasAccountFloat_Left_Location
                    chkHasExpenseCenter.Location = chkHasExpenseCenter_Left_Location
                    chkHasProject.Location = chkHasProject_Left_Location
                    txtRowDesc.Location = txtRowDesc_Left_Location
                    chkIsActive.Location = chkIsActive_Left_Location

                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location


                    lblucfAC_AccountTree.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblucfAC_AccountTreeStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowCodeStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowNameStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowDesc.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    ucfAC_AccountTree.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtFullRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    chkHasAccountFloat.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    chkHasExpenseCenter.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    chkHasProject.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ' Stretches with the form's width, as in the designer, which anchors it on
                    ' both sides.
                    txtRowDesc.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    ' Anchored to the right edge, unlike the other moved controls, so it follows
                    ' that edge when the form is resized.
                    chkIsActive.Anchor = AnchorStyles.Right Or AnchorStyles.Top

                    btnSaveAndNew.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    btnSaveAndClose.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    btnExit.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    ' The preview is left-aligned to match the left-to-right layout. The designer
                    ' sets it to Right.
                    txtFullRowCode.TextAlign = HorizontalAlignment.Left


                Case Enums.Language.Arabic_Language
                    ucfAC_AccountTree.CurrentLanguage = MelriRia.Enums.Language.Arabic_Language

                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes


                    Me.Text = "حساب"
                    lblucfAC_AccountTree.Text = "الحساب الرئيسي"
                    lblRowCode.Text = "رمز الحساب"
                    lblRowName.Text = "اسم الحساب"
                    ucfAC_AccountTree.FieldCodeCaption = "رمز الحساب"
                    ucfAC_AccountTree.FieldDescCaption = "اسم الحساب"
                    chkHasAccountFloat.Text = "لديه تعويم حساب"
                    chkHasExpenseCenter.Text = "لديه مركز التكلفة"
                    chkHasProject.Text = "لديه المشروع"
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
