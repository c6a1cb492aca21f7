' Runs a small dialog that adds, edits or shows a float account group made of a code, a name, a
' description and, when editing, an active flag. The public fields must be set before the form is
' shown, because the load handler reads FormMode_ to pick the title and lock controls, and reads
' RowID_ to load the record. A save runs Validating_ first, then INSERT_ or UPDATE_, each in its
' own connection and transaction. After a save the dialog closes or clears, and it refreshes the
' calling selection form when CalledFormName_ names it.
Option Strict On
Option Explicit On

Imports ERP_Common

Public Class AC_FrmNewAccountFloatGroup
    ''' <summary>
    ''' Chooses between insert and update when saving, and sets the title and which controls are
    ''' locked on load; it defaults to a new record.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Is_New
    ''' <summary>
    ''' Key of the record to load and update; -1 means no record, which is also the value passed to
    ''' the uniqueness checks for a new row.
    ''' </summary>
    Public RowID_ As Int64 = -1

    ''' <summary>
    ''' Only the value "AC_FrmSelectAccountFloatGroup" has an effect, making SaveData refresh that
    ''' form's grid; any other value skips the refresh.
    ''' </summary>
    Public CalledFormName_ As String = ""


#Region " #Events "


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

    ''' <summary>
    ''' The shortcuts go through PerformClick, so in view mode, where the save buttons are disabled,
    ''' F2 and F3 do nothing.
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter is swallowed and replaced by a Tab so the user moves to the next field instead of
    ''' triggering a default button.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}") ' ارسال تب هنگام زدن اینتر
        End Select
    End Sub


#End Region


    ''' <summary>
    ''' A failed validation or save returns before the form is closed or cleared, so the user keeps
    ''' the typed values to correct them.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Is_New
                If Not INSERT_() Then Exit Sub

            Case Enums.FrmNewEditModes.Is_Edit
                If Not UPDATE_() Then Exit Sub

        End Select

        ' Me.Close does not stop this method, so the refresh of the calling form below still runs
        ' after closing.
        If IsCloseAfterSave_ Then  ' بستن پس از ذخیره
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        '-------- بروز رسانی فرم انتخاب؟
        Select Case CalledFormName_

            Case "AC_FrmSelectAccountFloatGroup"
                If My.Forms.AC_FrmSelectAccountFloatGroup.Visible Then
                    My.Forms.AC_FrmSelectAccountFloatGroup.Fill_Grid()

                    ' Only edits move the grid cursor, because RowID_ holds a real key only in
                    ' edit mode; a new row's key is never read back here.
                    If FormMode_ = Enums.FrmNewEditModes.Is_Edit Then
                        My.Forms.AC_FrmSelectAccountFloatGroup.GridEX1.Find(My.Forms.AC_FrmSelectAccountFloatGroup.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)

                    End If
                End If

        End Select
        '--------
    End Sub

    ''' <summary>
    ''' Each text box is first trimmed and normalized in place, so the values checked here are the
    ''' same ones INSERT_ and UPDATE_ save. The code must be numeric, above zero and free of a dot:
    ''' "12" passes, "0" and "-3" fail the zero test, and "1.5" fails the dot test. The database
    ''' uniqueness checks come last, after all the cheap local checks.
    ''' </summary>
    Private Function Validating_() As Boolean
        'اعتبار سنجی

        Dim FloatGroup As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup

        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim())
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        '--------

        If txtRowCode.Text.Trim() = "" Then
            WelmeviaLibrary.Msg.Err("کد گروه را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If Not IsNumeric(txtRowCode.Text) Then
            WelmeviaLibrary.Msg.Err("کد گروه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If CDbl(txtRowCode.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("کد گروه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If txtRowCode.Text.Trim.Contains(".") Then
            WelmeviaLibrary.Msg.Err("کد گروه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        '--------
        If txtRowName.Text.Trim() = "" Then
            WelmeviaLibrary.Msg.Err("نام گروه را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        '---------

        If Not FloatGroup.IsUnique_RowCode(txtRowCode.Text.Trim(), RowID_) Then
            WelmeviaLibrary.Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If Not FloatGroup.IsUnique_RowName(txtRowName.Text.Trim(), RowID_) Then
            WelmeviaLibrary.Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Opens a fresh connection and transaction, then commits only when Insert_ reports success and
    ''' rolls back when it reports failure. An exception shows its message and leaves the result
    ''' False, and the Finally block closes the connection on every path.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IS_SUCCESSFULL As Boolean = False

        Dim cn As New Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As Data.SqlClient.SqlTransaction
        Try

            cn.Open()
            tr = cn.BeginTransaction

            Dim FloatGroup As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(tr, cn)

            ' Each insert gets a newly generated identifier as its fourth value, separate from the
            ' user-typed RowCode.
            Dim FloatGroupCODE_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()

            If FloatGroup.Insert_(txtRowCode.Text.Trim(), txtRowName.Text.Trim(), txtRowDesc.Text.Trim(), FloatGroupCODE_) Then

                tr.Commit()    'اتمام و تایید تراکنش
                IS_SUCCESSFULL = True
            Else

                tr.Rollback()   ' بازگشت از تراکنش
                IS_SUCCESSFULL = False
            End If

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            cn.Close()
            tr = Nothing
            cn = Nothing

        End Try


        Return IS_SUCCESSFULL
    End Function

    ''' <summary>
    ''' Uses the same connection and transaction pattern as INSERT_. It also writes the active
    ''' checkbox, which is hidden and not sent in new mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IS_SUCCESSFULL As Boolean = False

        Dim cn As New Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As Data.SqlClient.SqlTransaction
        Try

            cn.Open()
            tr = cn.BeginTransaction
            Dim FloatGroup As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(tr, cn)

            If FloatGroup.Update_(RowID_, txtRowCode.Text.Trim(), txtRowName.Text.Trim(), txtRowDesc.Text.Trim(), chkIsActive.Checked) Then

                tr.Commit()    'اتمام و تایید تراکنش
                IS_SUCCESSFULL = True
            Else

                tr.Rollback()   ' بازگشت از تراکنش
                IS_SUCCESSFULL = False
            End If

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            cn.Close()
            tr = Nothing
            cn = Nothing
        End Try

        Return IS_SUCCESSFULL
    End Function
    ''' <summary>
    ''' Loads the record for RowID_ and copies the first row into the controls, with null columns
    ''' turned into an empty string or False. If no row matches, the controls stay as they were.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim FloatGroup As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup
        Dim DT_INFO As New DataTable

        DT_INFO = FloatGroup.Select_By_RowID(RowID_)

        If DT_INFO.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_INFO.Rows(0)("RowCode"), "")
            txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_INFO.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_INFO.Rows(0)("RowDesc"), "")
            chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(DT_INFO.Rows(0)("IsActive"), False)


        End If

        DT_INFO = Nothing
        FloatGroup = Nothing
    End Sub
    ''' <summary>
    ''' MaxLength limits typing to 10, 100 and 500 characters, so longer values cannot reach
    ''' validation.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        '-------- 
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Is_New
                Me.Text = "افزودن گروه حساب شناور"
                chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.Is_Edit
                Me.Text = "ویرایش گروه حساب شناور"
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.Is_View
                Me.Text = "مشاهده گروه حساب شناور"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                txtRowCode.ReadOnly = True : txtRowCode.BackColor = System.Drawing.SystemColors.Info : txtRowCode.TabStop = False
                txtRowName.ReadOnly = True : txtRowName.BackColor = System.Drawing.SystemColors.Info : txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = System.Drawing.SystemColors.Info : txtRowDesc.TabStop = False
                chkIsActive.Enabled = False
                ' View mode loads the data only after every control is locked, and it leaves no
                ' enabled save button.
                SHOW_INFO_()
        End Select

        '---------

        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Resets only the text fields for the next entry after Save and New; the active checkbox,
    ''' FormMode_ and RowID_ keep their values.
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


End Class
