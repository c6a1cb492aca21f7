Imports System.Data
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

''' <summary>
''' Edits one floating account group record in a window whose behaviour depends on FormMode_, RowID_
''' and CalledFormName_, which the caller must set before the form loads. On load, FormLoadEvents
''' sets the caption, hides or locks controls for the mode and, in EditMode and ReadOnlyMode, fills
''' the boxes from the database through SHOW_INFO_. A save runs Validating_, then INSERT_ or UPDATE_
''' on a connection and transaction of its own, then closes or clears the form and refreshes the
''' selection form that opened it. Keyboard shortcuts and Enter-as-Tab go through the same button
''' handlers, and ApplyLanguage swaps the texts and, for English, mirrors the layout.
''' </summary>
Public Class AC_FrmNewAccountFloatGroup
    ''' <summary>
    ''' Read in both FormLoadEvents and SaveData, so it must be set before Show and must not change
    ''' while the form is open; ReadOnlyMode matches no case in SaveData, so nothing is written in
    ''' that mode.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes
    ''' <summary>
    ''' Key of the record being shown or edited; SHOW_INFO_, UPDATE_, CanEdit, the uniqueness checks
    ''' and the grid re-selection all read it.
    ''' </summary>
    Public RowID_ As Long
    ''' <summary>
    ''' Compared by exact string in SaveData; only the value "AC_FrmSelectAccountFloatGroup"
    ''' triggers a grid refresh, and any other value skips it.
    ''' </summary>
    Public CalledFormName_ As String


    ''' <summary>
    ''' Positions that ApplyLanguage gives each control when the English, left-to-right layout is
    ''' applied; the Farsi and Arabic branches leave the designer positions alone.
    ''' </summary>
    Dim lblRowCode_Left_Location As Point
    Dim lblRowCodeStar_Left_Location As Point
    Dim lblRowName_Left_Location As Point
    Dim lblRowNameStar_Left_Location As Point
    Dim lblRowDesc_Left_Location As Point
    Dim txtRowCode_Left_Location As Point
    Dim txtRowName_Left_Location As Point
    Dim txtRowDesc_Left_Location As Point
    Dim chkIsActive_Left_Location As Point
    Dim btnSaveAndNew_Left_Location As Point
    Dim btnSaveAndClose_Left_Location As Point
    Dim btnExit_Left_Location As Point

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '-------------- Save Settings
        SaveSettings()
    End Sub

    ''' <summary>
    ''' These shortcuts reach the form even while a text box has focus, because KeyPreview is True
    ''' in the designer; going through PerformClick keeps a single save path for keys and mouse.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape : btnExit.PerformClick()
            Case Windows.Forms.Keys.F2 : btnSaveAndNew.PerformClick()
            Case Windows.Forms.Keys.F3 : btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts as Tab, so with the designer tab order (code 1, name 2, description 3, Save and
    ''' New 4) pressing Enter in the description box moves focus to Save and New; SuppressKeyPress
    ''' stops the key from also reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown, txtRowCode.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#Region "Functions"
    ''' <summary>
    ''' The order matters: nothing is written unless Validating_ passes, and the form is neither
    ''' closed nor cleared unless the insert or update returned True, so a failed save leaves the
    ''' user's input in place.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '-------------------- Validating Form
        If Validating_() = False Then Exit Sub

        '-------------------- Inserting
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                If INSERT_() = False Then Exit Sub

                '-------------------- Updating
            Case Enums.FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select

        '-------------------- Clear All DataEntry Controls And Focus
        If IsCloseAfterSave_ = True Then
            ' Close does not end this method, so the refresh of the calling form below still runs
            ' after the window has closed.
            Me.Close()
        Else
            ' The button that leads here is disabled in EditMode and ReadOnlyMode.
            CLEAR_DATA_()
        End If

        '-------------------- Refresh calling form and Re-select row
        Select Case CalledFormName_
            Case "AC_FrmSelectAccountFloatGroup"
                ' Uses the default instance of the selection form and refreshes it only while it
                ' is shown, so a hidden instance is not reloaded.
                If AC_FrmSelectAccountFloatGroup.Visible = True Then
                    AC_FrmSelectAccountFloatGroup.Fill_Grid()
                    ' Only in EditMode is RowID_ the saved record's key, so only then is the row
                    ' looked up in the RowID column and selected again after Fill_Grid has
                    ' reloaded the grid.
                    If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        AC_FrmSelectAccountFloatGroup.GridEX1.Find(AC_FrmSelectAccountFloatGroup.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' The cleaned text is written back into the boxes before any check, so the user sees the
    ''' normalised values even when validation fails, and INSERT_ and UPDATE_ later read these same
    ''' values. The cheap local checks run before the two uniqueness checks, which use this instance
    ''' created without the save transaction.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim cls As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup

        '--------- Remove Not Standard Blanks
        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)


        '--------- Change Not Standard Characters
        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        '----------- Editing Permissions
        If FormMode_ = Enums.FrmNewEditModes.EditMode Then
            ' When CanEdit returns False, this method shows no message of its own and simply stops
            ' the save.
            If cls.CanEdit(RowID_, True) = False Then
                Return False
            End If
        End If

        '----------- Validate RowCode
        If txtRowCode.Text.Trim = "" Then
            Select Case CurrentLanguage
                Case Enums.Language.FarsiLanguage : WelmeviaLibrary.Msg.Err("کد گروه را وارد کنید", "خطا")
                Case Enums.Language.EnglishLanguage : WelmeviaLibrary.Msg.Err("Enter the group code.", "Error")
                Case Enums.Language.ArabicLanguage : WelmeviaLibrary.Msg.Err("أدخل رمز المجموعة.", "خطأ")
            End Select
            txtRowCode.Focus() : Return False
        End If
        '--------- Validate Value Of RowCode 
        If Not IsNumeric(txtRowCode.Text) Then
            Select Case CurrentLanguage
                Case Enums.Language.FarsiLanguage : WelmeviaLibrary.Msg.Err("کد گروه صحیح نمی باشد", "خطا")
                Case Enums.Language.EnglishLanguage : WelmeviaLibrary.Msg.Err("Account group code is not correct", "Error")
                Case Enums.Language.ArabicLanguage : WelmeviaLibrary.Msg.Err("رمز مجموعة حساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus() : Return False
        End If
        ' With the text converted to a number for the comparison, "0" or "-5" is rejected here;
        ' "12.0" passes this test and is caught by the decimal-point check that follows.
        If txtRowCode.Text <= 0 Then
            Select Case CurrentLanguage
                Case Enums.Language.FarsiLanguage : WelmeviaLibrary.Msg.Err("کد گروه صحیح نمی باشد", "خطا")
                Case Enums.Language.EnglishLanguage : WelmeviaLibrary.Msg.Err("Account group code is not correct", "Error")
                Case Enums.Language.ArabicLanguage : WelmeviaLibrary.Msg.Err("رمز مجموعة حساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus() : Return False
        End If
        ' Rejects a decimal point anywhere, so "12.0" fails even though its value is a whole
        ' number; together with the two checks above, only positive whole numbers of up to 10
        ' characters (the MaxLength) reach the uniqueness check.
        If txtRowCode.Text.Trim.Contains(".") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then
            Select Case CurrentLanguage
                Case Enums.Language.FarsiLanguage : WelmeviaLibrary.Msg.Err("کد گروه صحیح نمی باشد", "خطا")
                Case Enums.Language.EnglishLanguage : WelmeviaLibrary.Msg.Err("Account group code is not correct", "Error")
                Case Enums.Language.ArabicLanguage : WelmeviaLibrary.Msg.Err("رمز مجموعة حساب غير صحيح", "خطأ")
            End Select
            txtRowCode.Focus() : Return False
        End If

        '----------- Validate RowName
        If txtRowName.Text.Trim = "" Then
            Select Case CurrentLanguage
                Case Enums.Language.FarsiLanguage : WelmeviaLibrary.Msg.Err("نام گروه را وارد کنید", "خطا")
                Case Enums.Language.EnglishLanguage : WelmeviaLibrary.Msg.Err("Enter the account name", "Error")
                Case Enums.Language.ArabicLanguage : WelmeviaLibrary.Msg.Err("أدخل اسم الحساب", "خطأ")
            End Select
            txtRowName.Focus() : Return False
        End If

        '--------- Validate Uniqueness Of RowCode 
        If cls.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_) = False Then
            Select Case CurrentLanguage
                Case Enums.Language.FarsiLanguage : WelmeviaLibrary.Msg.Err("کد تکراری می باشد", "خطا")
                Case Enums.Language.EnglishLanguage : WelmeviaLibrary.Msg.Err("Code is duplicated", "Error")
                Case Enums.Language.ArabicLanguage : WelmeviaLibrary.Msg.Err("يتم تكرار التعليمات البرمجية", "خطأ")
            End Select
            txtRowCode.Focus() : Return False
        End If

        '--------- Validate Uniqueness Of RowName 
        If cls.IsUnique_RowName(txtRowName.Text.Trim, RowID_) = False Then
            Select Case CurrentLanguage
                Case Enums.Language.FarsiLanguage : WelmeviaLibrary.Msg.Err("نام تکراری می باشد", "خطا")
                Case Enums.Language.EnglishLanguage : WelmeviaLibrary.Msg.Err("The name is duplicated", "Error")
                Case Enums.Language.ArabicLanguage : WelmeviaLibrary.Msg.Err("يتم تكرار الاسم", "خطأ")
            End Select
            txtRowName.Focus() : Return False
        End If


        Return True
    End Function
    ''' <summary>
    ''' The return value starts as False and is set True only after Commit, so an exception,
    ''' whose message the Catch shows, leaves False and SaveData keeps the form open. The connection
    ''' is closed in Finally on every path.
    ''' </summary>
    Private Function INSERT_() As Boolean
        INSERT_ = False
        Dim AccountFloatGroupID_ As String

        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Trans As SqlTransaction
        Try
            cn.Open()
            Trans = cn.BeginTransaction

            Dim cls As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(Trans, cn)

            ' A new identifier string is created on the client for each insert, so every Save and
            ' New produces a distinct ID.
            AccountFloatGroupID_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' The active flag is not an argument here; chkIsActive is hidden in NewMode.
            If cls.Insert_(txtRowCode.Text.Trim _
                         , txtRowName.Text.Trim _
                         , txtRowDesc.Text.Trim _
                         , AccountFloatGroupID_) Then

                ' Commit and Rollback depend only on the Boolean that Insert_ returns, so the
                ' class has to report a failure through its return value for the transaction to be
                ' rolled back.
                Trans.Commit() : INSERT_ = True
            Else
                Trans.Rollback() : INSERT_ = False
            End If
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "Error")
        Finally
            cn.Close() : Trans = Nothing : cn = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same transaction pattern as INSERT_, but keyed by RowID_ and also sending the active flag,
    ''' which the user can only change in EditMode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        UPDATE_ = False

        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Trans As SqlTransaction
        Try
            cn.Open()
            Trans = cn.BeginTransaction

            Dim cls As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(Trans, cn)

            If cls.Update_(RowID_ _
                         , txtRowCode.Text.Trim _
                         , txtRowName.Text.Trim _
                         , txtRowDesc.Text.Trim _
                         , chkIsActive.Checked) Then

                Trans.Commit() : UPDATE_ = True
            Else
                Trans.Rollback() : UPDATE_ = False
            End If
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "Error")
        Finally
            cn.Close() : Trans = Nothing : cn = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads only the first row returned; if none is found the boxes keep their current values. ""
    ''' and False are passed as fallbacks for the text fields and the active flag.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim cls As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup
        Dim dt As New DataTable

        dt = cls.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowCode"), "")
            txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False)
        End If
        dt = Nothing : cls = Nothing
    End Sub
    Private Sub FormLoadEvents()
        '-------------------- Set MaxLength Of TextBoxes
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        '-------------------- FormMode_ 
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                Select Case CurrentLanguage
                    Case Enums.Language.FarsiLanguage : Me.Text = "افزودن گروه حساب شناور"
                    Case Enums.Language.EnglishLanguage : Me.Text = "Add account float group"
                    Case Enums.Language.ArabicLanguage : Me.Text = "إضافة مجموعة تعويم حساب"
                End Select
                chkIsActive.Visible = False

            Case Enums.FrmNewEditModes.EditMode
                Select Case CurrentLanguage
                    Case Enums.Language.FarsiLanguage : Me.Text = "ویرایش گروه حساب شناور"
                    Case Enums.Language.EnglishLanguage : Me.Text = "Edit account float group"
                    Case Enums.Language.ArabicLanguage : Me.Text = "تحرير مجموعة تعويم الحساب"
                End Select
                ' Save and New is turned off because clearing the boxes after an update would
                ' leave RowID_ pointing at the record that was just saved.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ' Called after the caption and control states are set, so the loaded values land
                ' in controls that are already configured for the mode.
                SHOW_INFO_()

            Case Enums.FrmNewEditModes.ReadOnlyMode
                Select Case CurrentLanguage
                    Case Enums.Language.FarsiLanguage : Me.Text = "مشاهده گروه حساب شناور"
                    Case Enums.Language.EnglishLanguage : Me.Text = "View account float group"
                    Case Enums.Language.ArabicLanguage : Me.Text = "عرض مجموعة تعويم الحساب"
                End Select

                ' Both save buttons are disabled, so the F2 and F3 shortcuts, which only call
                ' PerformClick, have no enabled button to act through.
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                chkIsActive.Visible = True
                ' Read-only boxes get the Info background and drop out of the tab order, so
                ' Enter-as-Tab and Tab skip them.
                txtRowCode.ReadOnly = True : txtRowCode.BackColor = SystemColors.Info : txtRowCode.TabStop = False
                txtRowName.ReadOnly = True : txtRowName.BackColor = SystemColors.Info : txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = SystemColors.Info : txtRowDesc.TabStop = False
                chkIsActive.Enabled = False

                SHOW_INFO_()
        End Select

        '-------------------- Form Size
        Me.MinimumSize = Me.Size

        '-------------------- Set User Acess
        SetUserAccess()

        '-------------------- Load Settings
        LoadSettings()
    End Sub
    Private Sub CLEAR_DATA_()
        ' chkIsActive is not reset; it stays hidden in NewMode, the only mode that reaches this
        ' method.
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
    ''' The English branch sets RightToLeft to No, moves each control to its stored left-side
    ''' position and anchors it to the left, so resizing grows the form to the right; txtRowDesc is
    ''' anchored to both sides so that it stretches. Any exception in the switch is swallowed by the
    ''' empty Catch.
    ''' </summary>
    Sub ApplyLanguage()
        Try
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case Enums.Language.FarsiLanguage
                    '---------------- Form Attributes
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "گروه حساب شناور"
                    '----------------
                    lblRowCode.Text = "کد گروه شناور"
                    lblRowName.Text = "نام گروه شناور"
                    lblRowDesc.Text = "توضیحات"
                    chkIsActive.Text = "فعال"
                    btnSaveAndNew.Text = "ثبت و جدید"
                    btnSaveAndClose.Text = "ثبت و خروج"
                    btnExit.Text = "خروج"

                Case Enums.Language.EnglishLanguage
                    '---------------- Form Attributes
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Account float group"
                    '----------------
                    lblRowCode.Text = "Group code"
                    lblRowName.Text = "Group name"
                    lblRowDesc.Text = "Description"
                    chkIsActive.Text = "Active"
                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Close"

                    lblRowCode.Location = lblRowCode_Left_Location
                    lblRowCodeStar.Location = lblRowCodeStar_Left_Location
                    lblRowName.Location = lblRowName_Left_Location
                    lblRowNameStar.Location = lblRowNameStar_Left_Location
                    lblRowDesc.Location = lblRowDesc_Left_Location
                    txtRowCode.Location = txtRowCode_Left_Location
                    txtRowName.Location = txtRowName_Left_Location
                    txtRowDesc.Location = txtRowDesc_Left_Location
                    chkIsActive.Location = chkIsActive_Left_Location
                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    ' These anchors take the place of the designer's Top and Right anchors, which
                    ' only suit the right-to-left layout.
                    lblRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblRowCodeStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblRowNameStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    chkIsActive.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnSaveAndNew.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnSaveAndClose.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnExit.Anchor = AnchorStyles.Top Or AnchorStyles.Left


                Case Enums.Language.ArabicLanguage
                    '---------------- Form Attributes
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "مجموعات تعويم حساب"
                    '----------------
                    lblRowCode.Text = "رمز مجموعة"
                    lblRowName.Text = "اسم المجموعة"
                    lblRowDesc.Text = "وصف"
                    chkIsActive.Text = "فعال"
                    btnSaveAndNew.Text = "حفظ وجديد"
                    btnSaveAndClose.Text = "حفظ وأغلق"
                    btnExit.Text = "خروج"
            End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class
