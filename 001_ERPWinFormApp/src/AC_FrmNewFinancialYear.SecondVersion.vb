' Creates, edits or displays one financial-year period of a company: its name, description, start
' and end dates and, when editing, an active flag. On load, FormMode_ picks the title, the buttons
' and whether SHOW_INFO_ fills the controls from the database. Saving runs Validating_ first, then
' writes in its own transaction through INSERT_ or UPDATE_. It then closes or clears the form, and
' finally refreshes the company-selection form's second grid when that form opened this one.
Imports ERP_Common
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports System.Data.SqlClient
Public Class AC_FrmNewFinancialYear

#Region "Variables"

    ''' <summary>
    ''' Set by the caller before showing. It decides the load behaviour and which write SaveData
    ''' runs; view mode matches neither save branch.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.InsertMode
    ''' <summary>
    ''' Key passed to SHOW_INFO_, UPDATE_ and the uniqueness, overlap and document-date checks. It
    ''' stays -1 in insert mode.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' The name check narrows this with CInt, which throws for values outside the Int32 range.
    ''' </summary>
    Public GN_Company_ID_ As Long = -1
    ''' <summary>
    ''' Only "GN_FrmCompanySelect" triggers the grid refresh after saving; any other value skips it.
    ''' </summary>
    Public CalledFormName_ As String = ""

#End Region

#Region "Form Events"


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' PerformClick does nothing on a disabled button, so F2 and F3 are blocked in the same modes
    ''' as the save buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                Me.btnExit.PerformClick()

            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()

            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts as Tab here: suppressing the key press keeps it out of the box, and SendKeys
    ''' moves focus on.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")

        End Select
    End Sub

#End Region

#Region "Sub And Functions"

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' A failed check or write exits here, leaving the form open with its data for correction.
        If Me.Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.InsertMode
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' This runs after Close or CLEAR_DATA_, once the write is committed. In edit mode it also
        ' moves the grid to the row with RowID_.
        Select Case CalledFormName_
            Case "GN_FrmCompanySelect"
                If GN_FrmCompanySelect.Visible = True Then
                    GN_FrmCompanySelect.Fill_Grid_2()
                    If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        GN_FrmCompanySelect.GridEX2.Find(GN_FrmCompanySelect.GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Checks stop at the first failure and focus the offending control. The order is: name
    ''' present, both dates valid, end not before start, name unique for the company, and no overlap
    ''' with other periods. In edit mode it then checks that the range still covers the documents
    ''' already posted. Exit Function returns False, the Boolean default.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim AC_FinancialYear_ As New AC_FinancialYear
        Dim AC_DocH_ As New AC_DocH
        ' Written back to the boxes, so the saved text is the trimmed form with inner blank runs
        ' collapsed.
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام دوره مالی را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        ' Test_Date returns an empty string for a valid date and error text otherwise. It is
        ' called again to fetch the text for display.
        If WelmeviaLibrary.FarsiDate.Test_Date(UcFarsiDate1.Value) <> "" Then
            Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(UcFarsiDate1.Value), "خطا")
            UcFarsiDate1.Focus()
            Return False
        End If
        If WelmeviaLibrary.FarsiDate.Test_Date(UcFarsiDate2.Value) <> "" Then
            Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(UcFarsiDate2.Value), "خطا")
            UcFarsiDate2.Focus()
            Return False
        End If
        If UcFarsiDate2.Value < UcFarsiDate1.Value Then
            Msg.Err("تاریخ پایان دوره مالی نمیتواند از تاریخ شروع آن کوچکتر باشد", "خطا")
            UcFarsiDate2.Focus()
            Return False
        End If
        If AC_FinancialYear_.IsUnique_RowName(txtRowName.Text.Trim, CInt(GN_Company_ID_), RowID_) = False Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Exit Function
        End If
        If AC_FinancialYear_.IsExist_FDate(GN_Company_ID_, UcFarsiDate1.Value, UcFarsiDate2.Value, RowID_) = True Then
            Msg.Err("محدوده تاریخ دوره مالی با سایر دوره های مالی تداخل دارد", "خطا")
            UcFarsiDate1.Focus()
            Exit Function
        End If

        'کنترل تشابه بازه تاریخ دوره مالی با اسناد ثبت شده در آن

        If FormMode_ = Enums.FrmNewEditModes.EditMode Then
            Dim FDate_ As String = ""
            ' An empty result means no documents, so the check passes. Otherwise, if the new start
            ' is later than the earliest document date, the edit is rejected and that date is
            ' shown.
            FDate_ = AC_DocH_.Get_MIN_FDate(GN_Company_ID_, RowID_)
            If UcFarsiDate1.Value > FDate_ And FDate_.Trim <> "" Then
                Msg.Err("تاریخ شروع دوره مالی با تاریخ اسناد ثبت شده در این دوره مغایرت دارد" & vbCrLf & "سندی با تاریخ " & FDate_ & " در این دوره مالی ثبت شده است", "خطا")
                UcFarsiDate1.Focus()
                Exit Function
            End If
        End If

        If FormMode_ = Enums.FrmNewEditModes.EditMode Then
            Dim FDate_ As String = ""
            ' Mirror check: the new end must not fall before the latest document date in the
            ' period.
            FDate_ = AC_DocH_.Get_MAX_FDate(GN_Company_ID_, RowID_)
            If UcFarsiDate2.Value < FDate_ And FDate_.Trim <> "" Then
                Msg.Err("تاریخ پایان دوره مالی با تاریخ اسناد ثبت شده در این دوره مغایرت دارد" & vbCrLf & "سندی با تاریخ " & FDate_ & " در این دوره مالی ثبت شده است", "خطا")
                UcFarsiDate2.Focus()
                Exit Function
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Commits when Insert_ reports True and rolls back when it reports False. An exception shows
    ''' its message and leaves the result False. The active flag is not passed, since its checkbox
    ''' is hidden in insert mode.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim _Res As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr_ As SqlTransaction
        Try
            cn_.Open()
            tr_ = cn_.BeginTransaction

            Dim AC_FinancialYear_ As New AC_FinancialYear(tr_, cn_)
            If AC_FinancialYear_.Insert_(Me.txtRowName.Text, Me.txtRowDesc.Text, GN_Company_ID_ _
                                              , Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value) = True Then

                tr_.Commit()
                _Res = True
            Else
                tr_.Rollback()
                _Res = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            ' Runs on every path, so the connection closes after commit, rollback or exception.
            cn_.Close()
            tr_ = Nothing
            cn_ = Nothing
        End Try
        Return _Res

    End Function

    ''' <summary>
    ''' Same transaction pattern as INSERT_, applied to row RowID_ and including the active flag.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim _Res As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr_ As SqlTransaction
        Try
            cn_.Open()
            tr_ = cn_.BeginTransaction

            Dim AC_FinancialYear_ As New AC_FinancialYear(tr_, cn_)
            If AC_FinancialYear_.Update_(RowID_, Me.txtRowName.Text, Me.txtRowDesc.Text _
                                              , Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, Me.chkIsActive.Checked) = True Then

                tr_.Commit()
                _Res = True
            Else
                tr_.Rollback()
                _Res = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            cn_.Close()
            tr_ = Nothing
            cn_ = Nothing
        End Try
        Return _Res

    End Function

    ''' <summary>
    ''' Reads only the first returned row. Null columns become an empty string or False through the
    ''' supplied defaults, and with no row the controls keep their values.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim AC_FinancialYear_ As New AC_FinancialYear
        Dim dt_ As New DataTable
        dt_ = AC_FinancialYear_.Select_By_RowID(RowID_)
        If dt_.Rows.Count > 0 Then
            With dt_
                Me.txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowName"), "")
                Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowDesc"), "")
                Me.UcFarsiDate1.Value = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("FDateStart"), "")
                Me.UcFarsiDate2.Value = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("FDateEnd"), "")
                Me.chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt_.Rows(0)("IsActive"), False)
            End With
        End If
        dt_ = Nothing
        AC_FinancialYear_ = Nothing

    End Sub

    Private Sub FormLoadEvents()

        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500

        LoadSettings()

        ' View mode disables both save buttons, and edit mode disables Save and New, so
        ' CLEAR_DATA_ runs only in insert mode.
        Select Case FormMode_

            Case Enums.FrmNewEditModes.InsertMode
                Me.Text = "افزودن دوره مالی جدید"
                Me.chkIsActive.Visible = False

            Case Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش دوره مالی"
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()

            Case Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده"
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()

        End Select

        ' Set after the mode setup, so the form can grow but never shrink below its loaded size.
        Me.MinimumSize = Me.Size

        SetUserAccess()
    End Sub

    ''' <summary>
    ''' chkIsActive is left unchanged, which is harmless because it is hidden in insert mode, the
    ''' only mode that reaches this.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        Me.txtRowName.Text = ""
        Me.txtRowDesc.Text = ""

        Me.UcFarsiDate1.Value = ""
        Me.UcFarsiDate2.Value = ""

        Me.txtRowName.Focus()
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
