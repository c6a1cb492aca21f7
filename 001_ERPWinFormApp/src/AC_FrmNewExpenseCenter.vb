Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports ERP_Common.Enums
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
''' <summary>
''' Adds, edits or views one expense center row under a parent center chosen in the selector. The
''' caller sets FormMode_, RowID_, AC_ExpenseCenter_ID_ and CalledForm_ before the form loads, and
''' FormLoadEvents uses them to choose the caption, which controls are enabled and whether an
''' existing row is loaded by SHOW_INFO_. Saving always runs Validating_ first, then INSERT_ or
''' UPDATE_, each on its own connection and transaction; after that the form closes or clears, and
''' the calling selection form's grid is refilled. Show_FullRowCode rebuilds the read-only full code
''' whenever the parent or the code changes. ApplyLanguage swaps every caption between Farsi,
''' English and Arabic, and for English also moves and re-anchors controls to a left-to-right
''' layout.
''' </summary>
Public Class AC_FrmNewExpenseCenter
    ''' <summary>
    ''' Chooses the Insert, Update or View branch both in FormLoadEvents and in SaveData; in View
    ''' mode SaveData calls neither INSERT_ nor UPDATE_.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes
    ''' <summary>
    ''' Row being edited or viewed: SHOW_INFO_ loads it, UPDATE_ writes it, both uniqueness checks
    ''' pass it so the row does not clash with itself, and it is used to relocate the row in the
    ''' caller's grid.
    ''' </summary>
    Public RowID_ As Long
    ''' <summary>
    ''' Parent center to preselect; FormLoadEvents assigns every value except -1, so a caller that
    ''' never sets it passes the Long default of 0.
    ''' </summary>
    Public AC_ExpenseCenter_ID_ As Long
    ''' <summary>
    ''' When this is a visible AC_FrmSelectExpenseCenter, SaveData refills its grid after each
    ''' successful save; any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As Form
#Region "Declarations"
    ''' <summary>
    ''' Positions that ApplyLanguage assigns to the matching controls when the English left-to-right
    ''' layout is chosen; Farsi and Arabic keep the designer positions.
    ''' </summary>
    Private lblucfAC_ExpenseCenter_Left_Location As Point
    Private lblRowCode_Left_Location As Point
    Private lblRowName_Left_Location As Point
    Private lblRowDesc_Left_Location As Point

    Private ucfAC_ExpenseCenter_Left_Location As Point
    Private chkIsActive_Left_Location As Point
    Private btnSaveAndNew_Left_Location As Point
    Private btnSaveAndClose_Left_Location As Point
    Private btnExit_Left_Location As Point
    Private lblucfAC_ExpenseCenterStar_Left_Location As Point
    Private lblRowCodeStar_Left_Location As Point

    Private lblRowNameStar_Left_Location As Point
    Private txtRowCode_Left_Location As Point

    Private txtFullRowCode_Left_Location As Point
    Private txtRowName_Left_Location As Point
    Private txtRowDesc_Left_Location As Point
#End Region

#Region "Form Buttons"
    ''' <summary>
    ''' Closes without saving; anything typed but not saved is discarded.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        ' False keeps the form open and clears the fields for another entry under the same parent.
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        ' True closes the form once the row has been saved.
        SaveData(True)
    End Sub
#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keyboard shortcuts matching the button tooltips; the designer sets KeyPreview, so the
        ' form sees these keys even while a textbox has focus.
        Select Case e.KeyCode
            Case (Keys.Escape)
                btnExit.PerformClick()
            Case (Keys.F2)
                btnSaveAndNew.PerformClick()
            Case (Keys.F3)
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
#End Region

#Region "TextBoxes KeyDown"
    ''' <summary>
    ''' Enter acts like Tab so data entry can move field to field; SuppressKeyPress keeps the Enter
    ''' key from reaching the textbox itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case (Keys.Enter)
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "TextBoxes TextChange"
    ''' <summary>
    ''' A different parent changes the prefix of the full code, so it is rebuilt.
    ''' </summary>
    Private Sub ucfAC_ExpenseCenter_selectedID_Changed() Handles ucfAC_ExpenseCenter.selectedID_Changed
        Show_FullRowCode()
    End Sub

    ''' <summary>
    ''' Runs on every keystroke and also when code sets the text, as SHOW_INFO_ and CLEAR_DATA_ do;
    ''' each run queries the parent row again.
    ''' </summary>
    Private Sub txtRowCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRowCode.TextChanged
        Show_FullRowCode()
    End Sub
#End Region

#Region "SaveData"
    ''' <summary>
    ''' Validation must pass before any database work; a failed insert or update returns early, so
    ''' the form stays open with the user's input intact and the caller is not refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        'Insert Mode
        If FormMode_ = FrmNewEditModes.Insert Then
            If Not INSERT_() Then
                Exit Sub
            End If
        End If

        'Update Mode
        If FormMode_ = FrmNewEditModes.Update Then
            If Not UPDATE_() Then
                Exit Sub
            End If
        End If

        ' Close does not stop this method, so the caller refresh below still runs after the form
        ' has closed.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' In Update mode the edited row is found again by its RowID column so the selection stays
        ' on it; in Insert mode only the refill happens.
        If Not IsNothing(CalledForm_) Then
            If TypeOf (CalledForm_) Is AC_FrmSelectExpenseCenter Then
                With DirectCast(CalledForm_, AC_FrmSelectExpenseCenter)
                    If .Visible = True Then
                        .Fill_Grid()
                        If FormMode_ = FrmNewEditModes.Update Then
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalizes the three texts in place, so the user sees, and the database receives, exactly
    ''' what the helpers return. Checks then run in a fixed order, and the first failure shows a
    ''' message in the current language, focuses the offending field and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim DB As New AC_ExpenseCenter
        ' Each field is trimmed before the extra-blank helper runs on it, and the result is
        ' written back to the textbox.
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim()) : txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim()) : txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text) : txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text) : txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowCode.Text.Trim() = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد مرکز هزینه را وارد کنید", "خطا")
                Case Enums.Language.English
                    Msg.Err("Enter the cost center code.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("أدخل رمز مركز تكلفة.", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        ' IsNumeric alone accepts values such as "2.5" or "-3", which is why the next two checks
        ' follow; CDbl below cannot throw because this check has already passed.
        If IsNumeric(txtRowCode.Text) = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد مرکز هزینه صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Cost center code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز مركز التكلفة ليست صحيحة", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        ' Rejects zero and negative codes: "0" and "-3" stop here, while "12" goes on.
        If CDbl(txtRowCode.Text) <= 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد مرکز هزینه صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Cost center code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز مركز التكلفة ليست صحيحة", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If
        ' Rejects decimals that passed the two checks above: "2.5" is numeric and positive but
        ' stops here.
        If (txtRowCode.Text.Trim.Contains(".") = True) OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("کد مرکز هزینه صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Msg.Err("Cost center code is not correct.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("رمز مركز التكلفة ليست صحيحة", "خطأ")
            End Select
            txtRowCode.Focus()
            Return False
        End If

        If txtRowName.Text.Trim() = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Msg.Err("نام مرکز هزینه را وارد کنید", "خطا")
                Case Enums.Language.English
                    Msg.Err("Enter the name of the cost center.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("أدخل اسم مركز تكلفة", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If

        '' 1- CHECK UNIQUENESS FOR RowCode
        If DB.IsUnique_RowCode(txtRowCode.Text.Trim(), RowID_, CLng(ucfAC_ExpenseCenter.ReturnId)) = False Then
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
        '' 2- CHECK UNIQUENESS FOR RowName
        If DB.IsUnique_RowName(txtRowName.Text.Trim(), RowID_, CLng(ucfAC_ExpenseCenter.ReturnId)) = False Then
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
    ''' Opens a fresh connection, begins a transaction, generates a unique identifier string and
    ''' inserts the parent id, code, name and description. It commits only when Insert_ returns True
    ''' and rolls back otherwise. Any exception is caught here and its message shown, so RowInserted
    ''' stays False and SaveData stops. IsActive is not passed, which matches its checkbox being
    ''' hidden in Insert mode.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim RowInserted As Boolean = False
        Dim ConnectionObject As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim TransactionObject As SqlClient.SqlTransaction
        Try
            ConnectionObject.Open()
            TransactionObject = ConnectionObject.BeginTransaction
            Dim Get_UniqueIdentifier_ As String
            Get_UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim DB As New AC_ExpenseCenter(TransactionObject, ConnectionObject)
            If (DB.Insert_(ucfAC_ExpenseCenter.ReturnId, txtRowCode.Text.Trim, txtRowName.Text.Trim, txtRowDesc.Text.Trim, Get_UniqueIdentifier_)) Then
                TransactionObject.Commit()
                RowInserted = True
            Else
                TransactionObject.Rollback()
                RowInserted = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            ' Runs on every path; if an exception struck after BeginTransaction, the transaction
            ' was never committed, and closing the connection ends it.
            ConnectionObject.Close()
            TransactionObject = Nothing
            ConnectionObject = Nothing
        End Try
        Return RowInserted
    End Function

    ''' <summary>
    ''' Same pattern as INSERT_, but it writes to RowID_ and also saves the active flag from the
    ''' checkbox, which is visible only in Update and View modes.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim RowUpdated As Boolean = False
        Dim ConnectionObject As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim TransactionObject As SqlClient.SqlTransaction
        Try
            ConnectionObject.Open()
            TransactionObject = ConnectionObject.BeginTransaction

            Dim DB As New AC_ExpenseCenter(TransactionObject, ConnectionObject)
            If (DB.Update_(RowID_, ucfAC_ExpenseCenter.ReturnId, txtRowCode.Text.Trim, txtRowName.Text.Trim, txtRowDesc.Text.Trim, chkIsActive.Checked)) Then
                TransactionObject.Commit()
                RowUpdated = True
            Else
                TransactionObject.Rollback()
                RowUpdated = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            ConnectionObject.Close()
            TransactionObject = Nothing
            ConnectionObject = Nothing
        End Try
        Return RowUpdated
    End Function
#End Region

#Region "Form Settings"
    ''' <summary>
    ''' Fills the controls from the row with id RowID_; if no row comes back, the controls keep
    ''' their current values. Null columns fall back to an empty string, -1 for the parent and
    ''' unchecked for active. Setting the code text fires TextChanged, which rebuilds the full code.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim DB As New AC_ExpenseCenter
        Dim DT As New DataTable
        DT = DB.Select_By_RowID(RowID_)
        If DT.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("RowCode"), "")
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("RowDesc"), "")
            ucfAC_ExpenseCenter.ID = WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0)("AC_ExpenseCenter_ID"), -1D)
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0)("IsActive"), False)
        End If
        DT = Nothing
        DB = Nothing
    End Sub
    ''' <summary>
    ''' Limits the text lengths, restricts the parent selector to the current company and presets
    ''' the parent, then configures the form for the mode. In every mode the selector's button and
    ''' code box are disabled, so the parent cannot be changed from this form.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowCode.MaxLength = 10 : txtRowName.MaxLength = 100 : txtRowDesc.MaxLength = 500

        Dim WhereClause As String
        With ucfAC_ExpenseCenter
            .ConnectionString = PublicVariables.CnString
            WhereClause = ""
            ' Company RowID 5 gives the filter "(GN_Company_ID = 5) " followed by a line break.
            WhereClause += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
            If AC_ExpenseCenter_ID_ <> -1 Then
                .ID = AC_ExpenseCenter_ID_
            End If
        End With

        '------------------------------------------------
        Select Case FormMode_
            Case FrmNewEditModes.Insert
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Me.Text = "افزودن مرکز هزینه"
                    Case Enums.Language.English
                        Me.Text = "Add cost center"
                    Case Enums.Language.Arabic
                        Me.Text = "إضافة مركز التكلفة"
                End Select
                chkIsActive.Visible = False
                ucfAC_ExpenseCenter.ButtonEnabled = False : ucfAC_ExpenseCenter.txtCodeEnabled = False

            Case FrmNewEditModes.Update
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Me.Text = "ویرایش مرکز هزینه"
                    Case Enums.Language.English
                        Me.Text = "Edit cost center"
                    Case Enums.Language.Arabic
                        Me.Text = "تحرير مركز تكلفة"
                End Select
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ' Loading the row comes after the buttons are set; the checkbox is visible because
                ' only UPDATE_ saves the active flag.
                SHOW_INFO_()
                ucfAC_ExpenseCenter.ButtonEnabled = False : ucfAC_ExpenseCenter.txtCodeEnabled = False

            Case FrmNewEditModes.View
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Me.Text = "مشاهده مرکز هزینه"
                    Case Enums.Language.English
                        Me.Text = "View cost center"
                    Case Enums.Language.Arabic
                        Me.Text = "عرض مركز تكلفة"
                End Select
                btnSaveAndClose.Enabled = False : btnSaveAndNew.Enabled = False : chkIsActive.Visible = True
                ucfAC_ExpenseCenter.ButtonEnabled = False : ucfAC_ExpenseCenter.txtCodeEnabled = False

                ' In View mode all texts are read-only, shaded like the full-code box and skipped
                ' by Tab, and both save buttons are disabled.
                txtRowCode.ReadOnly = True : txtRowCode.BackColor = System.Drawing.SystemColors.Info : txtRowCode.TabStop = False
                txtRowName.ReadOnly = True : txtRowName.BackColor = System.Drawing.SystemColors.Info : txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = System.Drawing.SystemColors.Info : txtRowDesc.TabStop = False
                chkIsActive.Enabled = False
                SHOW_INFO_()
        End Select

        ' A ReturnId of -1 means no parent is selected, so the required-parent star and the
        ' full-code box are hidden. This runs after SHOW_INFO_, so in Update and View it reflects
        ' the loaded parent.
        If ucfAC_ExpenseCenter.ReturnId = -1 Then
            lblucfAC_ExpenseCenterStar.Visible = False
            txtFullRowCode.Visible = False
        End If

        ' The size at this point becomes the smallest the user can shrink the form to.
        Me.MinimumSize = Me.Size
        SetUserAccess() : LoadSettings()
    End Sub

    ''' <summary>
    ''' Keeps the parent and RowID_ and clears only the three texts; clearing the code fires
    ''' TextChanged, so the full code drops to the parent's code followed by "-".
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = "" : txtRowName.Text = "" : txtRowDesc.Text = ""
        txtRowCode.Focus()
    End Sub

    ''' <summary>
    ''' Reads the parent's FullRowCode and appends "-" and the row code, using the row code only
    ''' when it is numeric. With parent "1-4" and code "7" the box shows "1-4-7"; with code "7a" it
    ''' shows "1-4-". If the parent lookup returns no rows, the prefix is empty, giving "-7". Any
    ''' exception is swallowed and leaves the previous text.
    ''' </summary>
    Private Sub Show_FullRowCode()
        Try
            '------------------------------------------------
            Dim FullRowCode_ As String = ""
            Dim DB As New AC_ExpenseCenter
            Dim DT As DataTable = DB.Select_By_RowID(CLng(ucfAC_ExpenseCenter.ReturnId))
            '------------------------------------------------
            If DT.Rows.Count > 0 Then FullRowCode_ = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("FullRowCode"), "")
            Dim _RowCode_ As String = ""
            If IsNumeric(txtRowCode.Text) Then _RowCode_ = txtRowCode.Text
            txtFullRowCode.Text = FullRowCode_ & "-" & _RowCode_.Trim()
            '------------------------------------------------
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

    ''' <summary>
    ''' Farsi and Arabic set right-to-left and change only captions, including the selector's column
    ''' captions and the form title. English sets left-to-right and also moves each control to its
    ''' stored position and re-anchors it. Any exception is swallowed, so a failure partway leaves a
    ''' mix of languages.
    ''' </summary>
    Public Sub ApplyLanguage()
        '------------------------------
        Try
            Select Case PublicVariables.CurrentLanguage

                Case Enums.Language.Farsi
                    ucfAC_ExpenseCenter.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "مرکز هزینه" : lblucfAC_ExpenseCenter.Text = "مرکز هزینه اصلی" : lblRowCode.Text = "کد مرکز هزینه" : lblRowName.Text = "نام مرکز هزینه" : ucfAC_ExpenseCenter.FieldCodeCaption = "کد مرکز هزینه" : ucfAC_ExpenseCenter.FieldDescCaption = "نام مرکز هزینه" : chkIsActive.Text = "فعال" : lblRowDesc.Text = "توضیحات" : btnSaveAndNew.Text = "ثبت و جدید" : btnSaveAndClose.Text = "ثبت و خروج" : btnExit.Text = "خروج"

                Case Enums.Language.English
                    ucfAC_ExpenseCenter.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No

                    Me.Text = "Cost center" : lblucfAC_ExpenseCenter.Text = "Primary cost center" : lblRowCode.Text = "Cost center code" : lblRowName.Text = "Cost center name" : ucfAC_ExpenseCenter.FieldCodeCaption = "Cost center code" : ucfAC_ExpenseCenter.FieldDescCaption = "Cost center name" : chkIsActive.Text = "Active" : lblRowDesc.Text = "Description" : btnSaveAndNew.Text = "Save and New" : btnSaveAndClose.Text = "Save and Close" : btnExit.Text = "Close"

                    ' Applies the stored left-layout positions to every label, star, textbox,
                    ' checkbox and button.
                    lblucfAC_ExpenseCenter.Location = lblucfAC_ExpenseCenter_Left_Location : lblRowCode.Location = lblRowCode_Left_Location : lblRowName.Location = lblRowName_Left_Location : ucfAC_ExpenseCenter.Location = ucfAC_ExpenseCenter_Left_Location : lblucfAC_ExpenseCenterStar.Location = lblucfAC_ExpenseCenterStar_Left_Location : lblRowCodeStar.Location = lblRowCodeStar_Left_Location : lblRowNameStar.Location = lblRowNameStar_Left_Location
                    lblRowDesc.Location = lblRowDesc_Left_Location : txtRowCode.Location = txtRowCode_Left_Location : txtFullRowCode.Location = txtFullRowCode_Left_Location : txtRowName.Location = txtRowName_Left_Location : txtRowDesc.Location = txtRowDesc_Left_Location : chkIsActive.Location = chkIsActive_Left_Location : btnSaveAndNew.Location = btnSaveAndNew_Left_Location : btnSaveAndClose.Location = btnSaveAndClose_Left_Location : btnExit.Location = btnExit_Left_Location
                    '---
                    lblucfAC_ExpenseCenter.Anchor = AnchorStyles.Top Or AnchorStyles.Left : lblRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left : lblRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left : ucfAC_ExpenseCenter.Anchor = AnchorStyles.Top Or AnchorStyles.Left : lblucfAC_ExpenseCenterStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left : lblRowCodeStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left : lblRowNameStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ' Labels, inputs and buttons are pinned to the left edge so resizing keeps
                    ' them in place; the description box stretches with both edges, and the
                    ' checkbox stays anchored right.
                    lblRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left : txtRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left : txtFullRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left : txtRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left : txtRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right : chkIsActive.Anchor = AnchorStyles.Top Or AnchorStyles.Right : btnSaveAndNew.Anchor = AnchorStyles.Top Or AnchorStyles.Left : btnSaveAndClose.Anchor = AnchorStyles.Top Or AnchorStyles.Left : btnExit.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ' Left alignment keeps the full code reading from the left edge in the
                    ' left-to-right layout.
                    txtFullRowCode.TextAlign = HorizontalAlignment.Left

                Case Enums.Language.Arabic
                    ucfAC_ExpenseCenter.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "مركز التكلفة" : lblucfAC_ExpenseCenter.Text = "مركز التكلفة الأساسي" : lblRowCode.Text = "رمز مركز التكلفة" : lblRowName.Text = "اسم مركز التكلفة" : ucfAC_ExpenseCenter.FieldCodeCaption = "رمز مركز التكلفة" : ucfAC_ExpenseCenter.FieldDescCaption = "اسم مركز التكلفة" : chkIsActive.Text = "فعال" : lblRowDesc.Text = "وصف" : btnSaveAndNew.Text = "حفظ وجديد" : btnSaveAndClose.Text = "حفظ وأغلق" : btnExit.Text = "خروج"

            End Select

        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
