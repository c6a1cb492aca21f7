' Lets the user add, edit or view one workflow record. The load handler sets up the form from
' FormMode_ and, in edit or view mode, fills the fields from the row with key RowID_. Saving
' validates first. It then inserts or updates through its own SQL connection and transaction, and
' afterwards either closes the form or clears it for another entry. When CalledFormName_ names the
' selection form and that form is visible, its grid is refilled and, after an edit, moved back to
' the edited row. Callers must set the three public fields before the form loads, because the load
' handler reads them only once.
Imports ERP_DatabaseLayer.Workflow
Imports ERP_DatabaseLayer.General
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports System.Data.SqlClient

Public Class WF_FrmNewWorkflow

#Region " Properties "

    ''' <summary>
    ''' Chooses add, edit or view behaviour in both FormLoadEvents and SaveData; SaveData only
    ''' writes to the database for AddNew and Edit.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Nothing
    ''' <summary>
    ''' Key of the record to show or update, -1 when none; it is also passed along with the name to
    ''' the uniqueness check.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Name of the form that opened this one; SaveData compares it with a fixed form name to decide
    ''' which caller to refresh, so any other value, including empty, refreshes nothing.
    ''' </summary>
    Public CalledFormName_ As String = ""

#End Region

#Region " Event "

    ''' <summary>
    ''' مربوط به دکمه خروج می باشد
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' مربوط به دکمه ذخیره و جدید می باشد
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click

        SaveData(False)

    End Sub

    ''' <summary>
    ''' مربوط به دکمه ذخیره و خروج می باشد
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click

        SaveData(True)

    End Sub

    ''' <summary>
    ''' مربوط به رویداد بستن فرم می باشد
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveSettings()

    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick so the same button handlers run: Escape exits, F2 saves
    ''' and stays, F3 saves and closes.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                '-----------------
                btnExit.PerformClick()

            Case Keys.F2
                '-----------------
                btnSaveAndNew.PerformClick()

            Case Keys.F3
                '-----------------
                btnSaveAndClose.PerformClick()

        End Select

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()

    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter

                ' Suppressing the key press keeps Enter from reaching the text box, and the sent
                ' Tab moves focus to the next control instead.
                e.Handled = True
                e.SuppressKeyPress = True

                SendKeys.Send("{TAB}")

        End Select

    End Sub

    ''' <summary>
    ''' ذخیره کردن اطلاعات
    ''' </summary>
    ''' <param name="IsCloseAfterSave_">بعد از ذخیره کردن بسته شود؟</param>
    ''' <remarks></remarks>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' Validation also rewrites the text boxes, so the values inserted or updated below are the
        ' cleaned ones.
        If Validating_() = False Then
            Exit Sub
        End If

        '--------------------------------------------------------------------------
        '---- ثبت 
        Select Case FormMode_

            Case Enums.FrmNewEditModes.AddNew  '---- ثبت اطلاعات جدید

                ' On a failed insert or update the form stays open with its data; INSERT_ and
                ' UPDATE_ have already shown the error.
                If INSERT_() = False Then
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes.Edit   '---- ویرایش
                If UPDATE_() = False Then
                    Exit Sub
                End If

        End Select

        '----------------------------------------------------------------------------
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' Save and New keeps the current mode and clears only name and description, so the
            ' next save in add mode inserts another row.
            CLEAR_DATA_()
        End If

        '---- 
        Select Case CalledFormName_

            Case "WF_FrmSelectWorkflow"
                '-----------------
                If WF_FrmSelectWorkflow.Visible = True Then
                    WF_FrmSelectWorkflow.Fill_Grid()

                    ' After an edit the refilled grid is searched for the row whose RowID column
                    ' equals RowID_, so the edited row becomes current again.
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        WF_FrmSelectWorkflow.GridEX1.Find(WF_FrmSelectWorkflow.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If

        End Select

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' اعتبار سنجی
    ''' </summary>
    ''' <returns>معتبر است ؟</returns>
    ''' <remarks></remarks>
    Private Function Validating_() As Boolean

        '---ورود متغیرها
        Dim Obj_WF_Workflow As New ERP_DatabaseLayer.Workflow.WF_Workflow

        ' The cleaned text is written back into the boxes, so the empty check, the uniqueness
        ' check and the later save all use the same value.
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام گردش کار را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' RowID_ goes with the name to the uniqueness check; on a clash focus returns to the name
        ' box and saving stops.
        If Obj_WF_Workflow.IsUnique_RowName(txtRowName.Text.Trim, RowID_) = False Then
            Msg.Err("نام گردش کار تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' تابع اینزرت جدول
    ''' </summary>
    ''' <remarks></remarks>
    Private Function INSERT_() As Boolean

        ' Result starts False and becomes True only after Commit, so an exception or a False from
        ' Insert_ leaves it False and the stored error is shown below.
        Dim Result As Boolean = False
        ' The shared error holder is cleared first so a message from an earlier call is not shown
        ' again.
        PublicVariables.Err_.ClearErr()
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Dim Trn_ As SqlTransaction = Nothing

        Try
            Cn_.Open()
            Trn_ = Cn_.BeginTransaction

            '-------------------------------------------------------------------------
            Dim UID_ As String = Functions.Get_UniqueIdentifier.ToString
            ' The data-layer object is built with this transaction and connection, so its insert,
            ' stored with the fresh unique identifier, is part of the transaction committed below.
            Dim _WF_Workflow As New ERP_DatabaseLayer.Workflow.WF_Workflow(Trn_, Cn_)

            '------------------------------------------ثبت در جدول
            If _WF_Workflow.Insert_(txtRowName.Text, txtRowDesc.Text, UID_) = False Then
                ' Leaving the Try here skips Commit and Result = True; the Finally block still
                ' runs.
                Exit Try
            End If
            '------------------------------------------
            Dim RowID_ As Long = WelmeviaValidation.Validating.GetNumericValue(Functions.Get_RowID_By_UniqueIdentifier("WF_Workflow", UID_), -1D)

            '-------------------------------------------------------------------------
            Trn_.Commit()
            Result = True

        Catch ex As Exception
            ' Only the exception message is kept; MsgErr below displays it after the connection is
            ' closed.
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally
            ' Runs on success, on an early exit and after an exception alike.
            If Cn_.State = ConnectionState.Open Then
                Cn_.Close()
            End If
        End Try

        Trn_ = Nothing
        Cn_ = Nothing

        ' The error is shown outside the Try, once the connection is closed.
        If Result = False Then
            PublicVariables.Err_.MsgErr()
        End If

        Return Result

    End Function

    ''' <summary>
    ''' اپدیت جدول
    ''' </summary>
    ''' <remarks></remarks>
    Private Function UPDATE_() As Boolean

        ' Follows the same connection, transaction and error pattern as INSERT_, but sends RowID_
        ' and the active flag to Update_.
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Dim Trn_ As SqlTransaction = Nothing

        Try
            Cn_.Open()
            Trn_ = Cn_.BeginTransaction

            '-------------------------------------------------------------------------
            Dim _WF_Workflow As New ERP_DatabaseLayer.Workflow.WF_Workflow(Trn_, Cn_)

            '------------------------------------------ثبت در جدول		

            If _WF_Workflow.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then
                ' A False from Update_ skips Commit, so Result stays False and the error is shown
                ' below.
                Exit Try
            End If

            '------------------------------------------
            Dim ID_ As Long = RowID_
            '-------------------------------------------------------------------------
            Trn_.Commit()
            Result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally
            If Cn_.State = ConnectionState.Open Then
                Cn_.Close()
            End If
        End Try

        Trn_ = Nothing
        Cn_ = Nothing

        If Result = False Then
            PublicVariables.Err_.MsgErr()
        End If

        Return Result

    End Function

    ''' <summary>
    ''' نمایش اطلاعات
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SHOW_INFO_()

        '---ورود متغیرها
        Dim Obj_WF_Workflow As New ERP_DatabaseLayer.Workflow.WF_Workflow

        '---پر کردن عناصر کنترلی از روی بانک اطلاعاتی
        Dim dt_ As New DataTable

        ' Only the first returned row is used; when no row comes back the fields keep their
        ' current values.
        dt_ = Obj_WF_Workflow.Select_By_RowID(RowID_)

        If dt_.Rows.Count > 0 Then

            ' The second argument is the default used when the column value cannot be read as
            ' text; the active flag defaults to False the same way.
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowDesc"), "")

            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt_.Rows(0).Item("IsActive"), False)


        End If

        dt_ = Nothing
        Obj_WF_Workflow = Nothing

    End Sub

    ''' <summary>
    ''' فراخوانی اولیه
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormLoadEvents()

        ' MaxLength limits only typed input; text assigned in code, as SHOW_INFO_ does, is not cut
        ' to these lengths.
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        '------------------------------------------------------------------------------
        Select Case FormMode_

            Case Enums.FrmNewEditModes.AddNew     '-- جدید

                Me.Text = "افزودن گردش کار"
                ' The active flag is hidden when adding because only UPDATE_ sends chkIsActive to
                ' the database.
                chkIsActive.Visible = False

            Case Enums.FrmNewEditModes.Edit    '---- ویرایش

                Me.Text = "ویرایش گردش کار"
                ' Clearing after an edit would leave the form in Edit mode for the same RowID_, so
                ' only Save and Close is offered.
                btnSaveAndNew.Enabled = False

                chkIsActive.Visible = True
                SHOW_INFO_()

            Case Enums.FrmNewEditModes.ViewInfo  '---- مشاهده اطلاعات

                Me.Text = "مشاهده گردش کار"
                ' View mode disables both save buttons, and SaveData has no database case for this
                ' mode.
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                chkIsActive.Visible = True
                SHOW_INFO_()

        End Select


        '------ تنظیم سایز فرم
        Me.MinimumSize = Me.Size

        ' Runs after the mode setup, so access rules and saved settings are applied to the form as
        ' configured above.
        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' پاک کردن اطلاعات
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CLEAR_DATA_()

        '----------------پاکسازی فیلد ها
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        ' Focus returns to the name box for the next entry; chkIsActive and RowID_ keep their
        ' values.
        txtRowName.Focus()

    End Sub

    ''' <summary>
    ''' بارگذاری تنظیمات فرم
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadSettings()

        Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' ذخیره کردن تنظیمات فرم
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveSettings()

        Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' تنظیم دسترسی
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
