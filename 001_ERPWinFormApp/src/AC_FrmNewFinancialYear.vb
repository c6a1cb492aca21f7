Imports WelmeviaLibrary

''' <summary>
''' Add, edit and view dialog for one fiscal period row. The caller sets the public fields and then
''' shows the form. Load lays out the controls and fills them for the current mode. The save buttons
''' and F2/F3 run SaveData, which validates, writes in its own transaction, and then either closes
''' the form or clears it for another entry.
''' </summary>
Public Class AC_FrmNewFinancialYear

#Region " Public variables "
    ''' <summary>
    ''' Read in FormLoadEvents and SaveData, so it must be set before the form is shown. NewMode
    ''' inserts, EditMode updates, and ViewMode only displays the row with both save buttons
    ''' disabled.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes
    ''' <summary>
    ''' Key of the period row. SHOW_INFO_ loads it, UPDATE_ writes to it, the overlap and uniqueness
    ''' checks receive it, and SaveData uses it to reselect the edited row in the parent grid.
    ''' </summary>
    Public RowID_ As Long
    ''' <summary>
    ''' Company that owns the period. It is passed to every database check and to Insert_.
    ''' </summary>
    Public GN_Company_ID_ As Long
    ''' <summary>
    ''' Name of the form that opened this dialog. Only the value "GN_FrmCompanySelect" makes
    ''' SaveData refresh a parent grid; any other value skips the refresh.
    ''' </summary>
    Public CalledFormName_ As String
#End Region

#Region " Private variables "
    ''' <summary>
    ''' Positions applied by ApplyLanguage for the right-to-left layouts (Farsi and Arabic), one per
    ''' moved control.
    ''' </summary>
    Private lblRowName_Right_Location As Point
    Private lblRowNameStar_Right_Location As Point
    Private lblFarsiDate1_Right_Location As Point
    Private lblFarsiDate1Star_Right_Location As Point
    Private lblFarsiDate2_Right_Location As Point
    Private lblFarsiDate2Star_Right_Location As Point
    Private lblRowDesc_Right_Location As Point
    Private txtRowName_Right_Location As Point
    Private chkIsActive_Right_Location As Point
    Private UcFarsiDate1_Right_Location As Point
    Private UcFarsiDate2_Right_Location As Point
    Private txtRowDesc_Right_Location As Point
    Private btnSaveAndNew_Right_Location As Point
    Private btnSaveAndClose_Right_Location As Point
    Private btnExit_Right_Location As Point

    ''' <summary>
    ''' Positions applied by ApplyLanguage for the left-to-right English layout, matching the
    ''' right-hand set control for control.
    ''' </summary>
    Private lblRowName_Left_Location As Point
    Private lblRowNameStar_Left_Location As Point
    Private lblFarsiDate1_Left_Location As Point
    Private lblFarsiDate1Star_Left_Location As Point
    Private lblFarsiDate2_Left_Location As Point
    Private lblFarsiDate2Star_Left_Location As Point
    Private lblRowDesc_Left_Location As Point
    Private txtRowName_Left_Location As Point
    Private chkIsActive_Left_Location As Point
    Private UcFarsiDate1_Left_Location As Point
    Private UcFarsiDate2_Left_Location As Point
    Private txtRowDesc_Left_Location As Point
    Private btnSaveAndNew_Left_Location As Point
    Private btnSaveAndClose_Left_Location As Point
    Private btnExit_Left_Location As Point
#End Region

#Region " Form Controls "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves and keeps the dialog open, cleared for the next period.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    ''' <summary>
    ''' Saves, then closes the dialog if the save succeeded.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Reaches the form before the focused control only because the designer sets KeyPreview to
    ''' True. Routing through PerformClick makes each shortcut behave exactly like its button.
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

    ''' <summary>
    ''' All startup work lives in FormLoadEvents, so the public fields are read at Load time, after
    ''' the caller has set them.
    ''' </summary>
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter in the name and description boxes into a Tab, moving focus along the tab order
    ''' instead of acting on Enter.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Handled plus SuppressKeyPress keep the Enter keystroke from reaching the text
                ' box, so no KeyPress for it is raised there.
                e.Handled = True
                e.SuppressKeyPress = True
                ' SendKeys queues the Tab to the active window, so the focus move happens after
                ' this handler returns.
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region " Local "
    ''' <summary>
    ''' Order matters: validation first, then the mode-specific write; a failed write exits before
    ''' closing, clearing or refreshing. A mode other than New or Edit matches neither case, so
    ''' nothing is written, yet the form still closes or clears.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                If INSERT_() = False Then Exit Sub
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select
        ' Close does not end this method, so the parent refresh below still runs after a
        ' save-and-close.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' Refresh Parent Form
        Select Case CalledFormName_
            ' GN_FrmCompanySelect is used through its default form instance; the refresh happens
            ' only if that instance is visible.
            Case "GN_FrmCompanySelect"
                If GN_FrmCompanySelect.Visible = True Then
                    GN_FrmCompanySelect.Fill_Grid_2()
                    ' After a new insert there is no known row to reselect, so only an edit moves
                    ' the grid's current row back to RowID_. It does this by searching the RowID
                    ' column for an equal value.
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
                        GN_FrmCompanySelect.GridEX2.Find(GN_FrmCompanySelect.GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs eight checks in a fixed order and stops at the first failure. Each failure shows a
    ''' message in the current language, focuses the offending control and returns False. The cheap
    ''' local checks come before the database lookups, and the two voucher-date checks apply only in
    ''' EditMode.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim ObjFinYear As New ERP_DatabaseLayer.Accounting.AC_FinancialYear
        Dim ObjDocH As New ERP_DatabaseLayer.Accounting.AC_DocH

        ' The cleaned text is written back into the boxes. The values that get checked are
        ' therefore the same ones INSERT_ and UPDATE_ later save.
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        '----- 01 -----
        If txtRowName.Text.Trim = "" Then
            ' Check 01: a name that is empty after trimming is rejected.
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    Msg.Err("نام دوره مالی را وارد کنید", "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("Enter the name of the financial period", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("أدخل اسم الفترة المالية", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If
        '----- 02 -----
        If FarsiDate.Test_Date(UcFarsiDate1.Value) <> "" Then
            ' Check 02: Test_Date returns a non-empty string for an invalid start date. In Farsi
            ' that string is the message itself; the other languages use a fixed text.
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    ' Test_Date is called a second time here only to get the message text to
                    ' display.
                    Msg.Err(FarsiDate.Test_Date(UcFarsiDate1.Value), "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("Date is not correct", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("تاريخ غير صحيح", "خطأ")
            End Select
            UcFarsiDate1.Focus()
            Return False
        End If
        '----- 03 -----
        If FarsiDate.Test_Date(UcFarsiDate2.Value) <> "" Then
            ' Check 03: the same date test applied to the end date.
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    Msg.Err(FarsiDate.Test_Date(UcFarsiDate2.Value), "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("Date is not correct", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("تاريخ غير صحيح", "خطأ")
            End Select
            UcFarsiDate2.Focus()
            Return False
        End If
        '----- 04 -----
        If UcFarsiDate2.Value < UcFarsiDate1.Value Then
            ' Check 04: the dates are compared as strings, which orders them correctly only while
            ' both have the fixed-width year/month/day form of the date mask. For example,
            ' "1402/12/29" < "1403/01/01" rejects an end before the start. Equal dates pass, so a
            ' one-day period is allowed.
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    Msg.Err("تاریخ پایان دوره مالی نمیتواند از تاریخ شروع آن کوچکتر باشد", "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("Period end date can not be smaller than the start date", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("تاريخ انتهاء الفترة لا يمكن أن يكون أصغر من تاريخ البدء", "خطأ")
            End Select
            UcFarsiDate2.Focus()
            Return False
        End If
        '----- 05 -----
        If ObjFinYear.IsUnique_RowName(txtRowName.Text.Trim, CInt(GN_Company_ID_), RowID_) = False Then
            ' Check 05: the name must be unique for this company, with RowID_ passed along. CInt
            ' narrows the company id here, so an id above Integer.MaxValue would raise
            ' OverflowException.
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    Msg.Err("نام تکراری می باشد", "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("The name is a duplicate", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("الاسم هو نسخة مكررة", "خطأ")
            End Select
            txtRowName.Focus()
            Return False
        End If
        '----- 06 -----
        If ObjFinYear.IsExist_FDate(GN_Company_ID_, UcFarsiDate1.Value, UcFarsiDate2.Value, RowID_) = True Then
            ' Check 06: rejects a date range that IsExist_FDate reports as overlapping another
            ' period of the same company. Focus goes to the start date.
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    Msg.Err("محدوده تاریخ دوره مالی با سایر دوره های مالی تداخل دارد", "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("Date range financial period may interfere with other financial periods", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("قد تتداخل الفترة المالية نطاق التاريخ مع فترات مالية أخرى", "خطأ")
            End Select
            UcFarsiDate1.Focus()
            Return False
        End If
        '----- 07 -----
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
            ' Get Min FDate
            Dim Min_FDate As String = ObjDocH.Get_MIN_FDate(GN_Company_ID_, RowID_)
            ' Check 07, edit only: the start date may not move past the earliest voucher date
            ' already posted in this period. For example, with a new start of 1402/02/01 and an
            ' earliest voucher on 1402/01/15, "1402/02/01" > "1402/01/15" and the change is
            ' refused. An empty result means no vouchers, so the start date is unrestricted.
            If UcFarsiDate1.Value > Min_FDate And Min_FDate.Trim <> "" Then
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Farsi
                        Msg.Err("تاریخ شروع دوره مالی با تاریخ اسناد ثبت شده در این دوره مغایرت دارد" & vbNewLine & "سندی با تاریخ " & Min_FDate & " در این دوره مالی ثبت شده است", "خطا")
                    Case ERP_Common.Enums.Language.English
                        Msg.Err("Start date of the financial period on records during this period has been inconsistent", "Error")
                    Case ERP_Common.Enums.Language.Arabic
                        Msg.Err("تاريخ الفترة المالية على سجلات تبدأ خلال هذه الفترة كانت غير متناسقة", "خطأ")
                End Select
                UcFarsiDate1.Focus()
                Return False
            End If
        End If
        '----- 08 -----
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
            ' Get Max FDate
            Dim Max_FDate As String = ObjDocH.Get_MAX_FDate(GN_Company_ID_, RowID_)
            ' Check 08, edit only: the end date may not move before the latest posted voucher
            ' date. For example, a new end of 1402/11/30 against a voucher on 1402/12/10 is
            ' refused. The Farsi message also shows the conflicting voucher date.
            If UcFarsiDate2.Value < Max_FDate And Max_FDate.Trim <> "" Then
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Farsi
                        Msg.Err("تاریخ پایان دوره مالی با تاریخ اسناد ثبت شده در این دوره مغایرت دارد" & vbNewLine & "سندی با تاریخ " & Max_FDate & " در این دوره مالی ثبت شده است", "خطا")
                    Case ERP_Common.Enums.Language.English
                        Msg.Err("End date of the financial period on records during this period has been inconsistent", "Error")
                    Case ERP_Common.Enums.Language.Arabic
                        Msg.Err("وكان تاريخ نهاية الفترة المالية على السجلات خلال هذه الفترة غير متناسقة", "خطأ")
                End Select
                UcFarsiDate2.Focus()
                Return False
            End If
        End If

        '----- OK -----
        Return True
    End Function

    ''' <summary>
    ''' Inserts the new period on a private connection inside its own transaction. It returns True
    ''' only when Insert_ reports success and the commit has run. The active flag is not passed,
    ''' because the checkbox is hidden in NewMode.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim ReturnValue As Boolean = False
        ' Each save opens a fresh connection from the shared connection string and closes it in
        ' Finally, whatever the outcome.
        Dim Con As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction
        Try
            Con.Open()
            Tr = Con.BeginTransaction
            ' The data-layer object is built on this connection and transaction, so its insert
            ' joins the transaction committed or rolled back below.
            Dim ObjFinYear As New ERP_DatabaseLayer.Accounting.AC_FinancialYear(Tr, Con)
            ' The name and description are the values Validating_ has just trimmed and written
            ' back.
            If ObjFinYear.Insert_(txtRowName.Text, txtRowDesc.Text, GN_Company_ID_, UcFarsiDate1.Value, UcFarsiDate2.Value) = True Then
                Tr.Commit()
                ReturnValue = True
            Else
                Tr.Rollback()
                ReturnValue = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            ' Any exception skips the assignments to ReturnValue, so the function returns False
            ' and SaveData leaves the form open with its data.
            Con.Close()
            Tr = Nothing
            Con = Nothing
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Same transaction pattern as INSERT_, but updates row RowID_ and also saves the active flag,
    ''' which is visible in EditMode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim ReturnValue As Boolean = False
        Dim Con As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction
        Try
            Con.Open()
            Tr = Con.BeginTransaction
            Dim ObjFinYear As New ERP_DatabaseLayer.Accounting.AC_FinancialYear(Tr, Con)
            If ObjFinYear.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, UcFarsiDate1.Value, UcFarsiDate2.Value, chkIsActive.Checked) = True Then
                Tr.Commit()
                ReturnValue = True
            Else
                Tr.Rollback()
                ReturnValue = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            Con.Close()
            Tr = Nothing
            Con = Nothing
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Fills the controls from row RowID_ for edit and view modes. If no row comes back, the
    ''' controls keep their current values.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim ObjFinYear As New ERP_DatabaseLayer.Accounting.AC_FinancialYear
        Dim dt As New DataTable
        ' The result replaces the empty table created on the line above.
        dt = ObjFinYear.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            ' Each value is read from the first row only, with "" (or False for IsActive) given as
            ' the fallback argument.
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            UcFarsiDate1.Value = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDateStart"), "")
            UcFarsiDate2.Value = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDateEnd"), "")
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsActive"), False)
        End If
        dt = Nothing
        ObjFinYear = Nothing
    End Sub

    ''' <summary>
    ''' Startup sequence: language and layout first, then input limits and mode-specific setup, then
    ''' the minimum size. The order matters because SHOW_INFO_ must run after ApplyLanguage has set
    ''' the controls' text and positions.
    ''' </summary>
    Private Sub FormLoadEvents()
        ApplyLanguage()
        ' The length limits are set in code here, not in the designer, so they apply in every
        ' mode.
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        LoadSettings()
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Farsi
                        Me.Text = "افزودن دوره مالی جدید"
                    Case ERP_Common.Enums.Language.English
                        Me.Text = "Add new financial period"
                    Case ERP_Common.Enums.Language.Arabic
                        Me.Text = "إضافة فترة مالية جديدة"
                End Select
                ' A new period is created without the active flag: INSERT_ never reads it, so the
                ' checkbox is hidden.
                chkIsActive.Visible = False
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Farsi
                        Me.Text = "ویرایش دوره مالی"
                    Case ERP_Common.Enums.Language.English
                        Me.Text = "Edit the financial period"
                    Case ERP_Common.Enums.Language.Arabic
                        Me.Text = "تحرير الفترة المالية"
                End Select
                ' Save-and-new is disabled in EditMode because clearing the form after an update
                ' would leave it editing the same RowID_ with empty fields.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.ViewMode
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Farsi
                        Me.Text = "مشاهده"
                    Case ERP_Common.Enums.Language.English
                        Me.Text = "View"
                    Case ERP_Common.Enums.Language.Arabic
                        Me.Text = "رأي"
                End Select
                ' View mode disables both save buttons but still loads the row, so the form is
                ' display-only through its buttons.
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
        End Select

        ' Taken after the mode-specific setup, so the user cannot shrink the form below its size
        ' at load time.
        Me.MinimumSize = Me.Size
        SetUserAccess()
    End Sub

    ''' <summary>
    ''' Used after Save and New. It empties the text and date fields and returns focus to the name,
    ''' but leaves chkIsActive unchanged. With empty dates, checks 02 and 03 will fail until new
    ''' dates are entered.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        UcFarsiDate1.Value = ""
        UcFarsiDate2.Value = ""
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

    ''' <summary>
    ''' Public, so the layout can be switched again after load. Farsi and Arabic share the
    ''' right-to-left positions and Right anchoring; English uses the left-hand positions and Left
    ''' anchoring. Any exception is swallowed, leaving the layout partly applied.
    ''' </summary>
    Public Sub ApplyLanguage()
        ClsGeneral.Save_Control_Locations(Me)
        Try
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    ' Sets the form's RightToLeft before the controls are moved, since WinForms
                    ' passes this setting down to child controls.
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    lblRowName.Text = "نام دوره مالی"
                    lblRowDesc.Text = "توضیحات"
                    lblFarsiDate1.Text = "تاریخ شروع"
                    lblFarsiDate2.Text = "تاریخ پایان"
                    chkIsActive.Text = "فعال"
                    btnSaveAndNew.Text = "ثبت و جدید"
                    btnSaveAndClose.Text = "ثبت و خروج"
                    btnExit.Text = "خروج"

                    ' Every moved control takes its position from the matching _Right_Location
                    ' field, so the two sets must be kept in step when a control is added.
                    lblRowName.Location = lblRowName_Right_Location
                    lblRowNameStar.Location = lblRowNameStar_Right_Location
                    lblFarsiDate1.Location = lblFarsiDate1_Right_Location
                    lblFarsiDate1Star.Location = lblFarsiDate1Star_Right_Location
                    lblFarsiDate2.Location = lblFarsiDate2_Right_Location
                    lblFarsiDate2Star.Location = lblFarsiDate2Star_Right_Location
                    lblRowDesc.Location = lblRowDesc_Right_Location
                    txtRowName.Location = txtRowName_Right_Location
                    UcFarsiDate1.Location = UcFarsiDate1_Right_Location
                    UcFarsiDate2.Location = UcFarsiDate2_Right_Location
                    txtRowDesc.Location = txtRowDesc_Right_Location
                    chkIsActive.Location = chkIsActive_Right_Location
                    btnSaveAndNew.Location = btnSaveAndNew_Right_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Right_Location
                    btnExit.Location = btnExit_Right_Location

                    ' Right anchoring keeps these controls fixed to the right edge when the form
                    ' is widened, in line with right-to-left reading.
                    lblRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblRowNameStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate1Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate2Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblRowDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    ' The description box is anchored on both sides in every language, so it
                    ' stretches with the form's width.
                    txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    ' The checkbox is anchored to the side opposite the labels, Left here and
                    ' Right in English, so it stays on the far side of the name box.
                    chkIsActive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)

                Case ERP_Common.Enums.Language.English
                    ' English switches to left-to-right before the controls take their left-hand
                    ' positions.
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
                    lblRowName.Text = "Name"
                    lblRowDesc.Text = "Description"
                    lblFarsiDate1.Text = "Start Date"
                    lblFarsiDate2.Text = "End date"
                    chkIsActive.Text = "Active"
                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Close"

                    ' Mirrors the Farsi block control for control, using the _Left_Location
                    ' fields.
                    lblRowName.Location = lblRowName_Left_Location
                    lblRowNameStar.Location = lblRowNameStar_Left_Location
                    lblFarsiDate1.Location = lblFarsiDate1_Left_Location
                    lblFarsiDate1Star.Location = lblFarsiDate1Star_Left_Location
                    lblFarsiDate2.Location = lblFarsiDate2_Left_Location
                    lblFarsiDate2Star.Location = lblFarsiDate2Star_Left_Location
                    lblRowDesc.Location = lblRowDesc_Left_Location
                    txtRowName.Location = txtRowName_Left_Location
                    UcFarsiDate1.Location = UcFarsiDate1_Left_Location
                    UcFarsiDate2.Location = UcFarsiDate2_Left_Location
                    txtRowDesc.Location = txtRowDesc_Left_Location
                    chkIsActive.Location = chkIsActive_Left_Location
                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    ' Left anchoring pins these controls to the left edge when the English form is
                    ' resized.
                    lblRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblRowNameStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate1Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate2Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblRowDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    chkIsActive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

                Case ERP_Common.Enums.Language.Arabic
                    ' Arabic reuses the Farsi right-to-left positions and anchors; only the texts
                    ' differ.
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    lblRowName.Text = "اسم الفترة المالية"
                    lblRowDesc.Text = "وصف"
                    lblFarsiDate1.Text = "بدء التسجيل"
                    lblFarsiDate2.Text = "تاريخ انتهاء"
                    chkIsActive.Text = "فعال"
                    btnSaveAndNew.Text = "حفظ وجديد"
                    btnSaveAndClose.Text = "حفظ وأغلق"
                    btnExit.Text = "خروج"

                    lblRowName.Location = lblRowName_Right_Location
                    lblRowNameStar.Location = lblRowNameStar_Right_Location
                    lblFarsiDate1.Location = lblFarsiDate1_Right_Location
                    lblFarsiDate1Star.Location = lblFarsiDate1Star_Right_Location
                    lblFarsiDate2.Location = lblFarsiDate2_Right_Location
                    lblFarsiDate2Star.Location = lblFarsiDate2Star_Right_Location
                    lblRowDesc.Location = lblRowDesc_Right_Location
                    txtRowName.Location = txtRowName_Right_Location
                    UcFarsiDate1.Location = UcFarsiDate1_Right_Location
                    UcFarsiDate2.Location = UcFarsiDate2_Right_Location
                    txtRowDesc.Location = txtRowDesc_Right_Location
                    chkIsActive.Location = chkIsActive_Right_Location
                    btnSaveAndNew.Location = btnSaveAndNew_Right_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Right_Location
                    btnExit.Location = btnExit_Right_Location

                    lblRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblRowNameStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate1Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblFarsiDate2Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    lblRowDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    chkIsActive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
