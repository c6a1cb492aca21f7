' A dialog for adding, editing or viewing one goods category record, optionally placed under a
' parent category picked in ucfCM_GoodCategory. The caller sets FormMode_, RowID_,
' CM_GoodCategory_ID_ and CalledForm_ before showing it; on Load, FormLoadEvents sets up the
' controls for that mode and, in edit and view modes, fills them through SHOW_INFO_. A save runs
' SaveData, then Validating_ (which normalizes and checks the text and asks the data layer about
' duplicates), then INSERT_ or UPDATE_ inside one transaction, and finally closes the form or
' clears it for the next entry. After a save, a visible calling CM_FrmSelectGoodCategory is
' refilled, and txtFullRowCode is rebuilt whenever the parent or the typed code changes.
Option Explicit On

Imports DevComponents.DotNetBar
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.CommodityManagement

Public Class CM_FrmNewGoodCategory
    ''' <summary>
    ''' Read once by FormLoadEvents and again on each save, so it must be set before the form is
    ''' shown; it chooses between insert, update, and (in view mode) no write at all.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.NEW_MODE
    ''' <summary>
    ''' Key of the record in edit and view modes: it is loaded by SHOW_INFO_, sent to Update_ and to
    ''' both uniqueness checks, and searched for in the caller's grid after an edit. In new mode it
    ''' stays -1 and is still passed to the uniqueness checks as is.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Parent category to preselect in ucfCM_GoodCategory on load; -1 leaves the control's ID as it
    ''' is.
    ''' </summary>
    Public CM_GoodCategory_ID_ As Int64 = -1
    ''' <summary>
    ''' Refreshed after a successful save only when it is a CM_FrmSelectGoodCategory that is still
    ''' visible; any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

#Region "Button Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        ' Saves and keeps the form open, cleared for another entry; FormLoadEvents disables this
        ' button in edit and view modes.
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        ' Saves and closes the form, but only if validation and the database write both succeed.
        SaveData(True)
    End Sub

#End Region

#Region "Form Events"
    ''' <summary>
    ''' Runs on every close, including the close that follows a successful save-and-close.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        SaveSettings()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick, which does nothing on a disabled button, so F2 has no
    ''' effect in edit mode and F2/F3 have none in view mode.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

#End Region

#Region "TextBoxes Events"
    ''' <summary>
    ''' Enter in any of the three text boxes moves focus to the next control, so Enter cannot add a
    ''' line break in txtRowDesc.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                ' Marking the key handled and suppressing it keeps the textbox from also
                ' processing Enter before the simulated Tab arrives.
                e.Handled = True
                e.SuppressKeyPress = True
                Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "Other Controls Events"
    ''' <summary>
    ''' The full code preview depends on both the selected parent and the typed code, so either
    ''' change rebuilds it.
    ''' </summary>
    Private Sub ucfCM_GoodCategory_selectedID_Changed() Handles ucfCM_GoodCategory.selectedID_Changed
        Show_FullRowCode()
    End Sub
    Private Sub txtRowCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRowCode.TextChanged
        Show_FullRowCode()
    End Sub
#End Region

#Region "SaveData"
    ''' <summary>
    ''' Stops without closing or clearing when validation or the write fails; those functions have
    ''' already shown the error, so the user can correct the input and retry.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'اعتبار سنجي
        If Not Validating_() Then
            Exit Sub
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NEW_MODE
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'افزودن
                If Not INSERT_() Then
                    Exit Sub
                End If
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case ERP_Common.Enums.FrmNewEditModes.EDIT_MODE
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'ویرایش
                If Not UPDATE_() Then
                    Exit Sub
                End If
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        End Select
        ' The caller refresh below runs after Me.Close() as well, because the method keeps running
        ' once Close returns.
        If IsCloseAfterSave_ Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.Close()
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Else
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'پاک کردن اطلاعات و آماده سازی اولیه فرم جهت ثبت آیتم جدید
            Me.CLEAR_DATA_()
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'بعد از ثبت اطلاعات، فرم فراخواننده دوباره پر میشود
        If Not IsNothing(CalledForm_) Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If TypeOf CalledForm_ Is CM_FrmSelectGoodCategory Then
                ' Refilling reloads the grid and moves the current row, so in edit mode the edited
                ' row is then searched for by its RowID_ column to select it again. A newly
                ' inserted row's ID is not known here, so no search follows an insert.
                Dim CalledForm2_ As CM_FrmSelectGoodCategory = (CType(CalledForm_, CM_FrmSelectGoodCategory))
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If CalledForm2_.Visible Then
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    CalledForm2_.Fill_Grid()
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EDIT_MODE Then
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'سعی در پیدا کردن ردیف ویرایش شده
                        CalledForm2_.GridEX1.Find(CalledForm2_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    End If
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                End If
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    End Sub

    ''' <summary>
    ''' Returns False on the first failed check, after showing a message and focusing the offending
    ''' box. The text boxes are rewritten first (trim, collapse extra blanks, then GetFarsi), so the
    ''' user sees the normalized text, and every later check and the saved values use it.
    ''' </summary>
    Private Function Validating_() As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim CM_GoodCategory_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowCode.Text.Trim)
        ' Each box is trimmed before GetRemoveExtraBlank runs, so leading and trailing blanks are
        ' gone before inner blanks are handled.
        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowName.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'convert std to pst
        Me.txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowCode.Text)
        ' The conversion runs after blank removal and before the checks, so the numeric checks
        ' below test the converted code text.
        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowName.Text)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Me.txtRowCode.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("کد طبقه بندی را وارد کنید", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Not IsNumeric(Me.txtRowCode.Text) Then
            WelmeviaLibrary.Msg.Err("کد طبقه بندی صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If CType(Me.txtRowCode.Text, Double) <= 0 Then
            WelmeviaLibrary.Msg.Err("کد طبقه بندی صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Me.txtRowCode.Text.Trim.Contains(".") Then
            WelmeviaLibrary.Msg.Err("کد طبقه بندی صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Me.txtRowName.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("نام طبقه بندی را وارد کنید", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Not CM_GoodCategory_.IsUnique_RowCode(Me.txtRowCode.Text.Trim, Me.RowID_, CLng(Me.ucfCM_GoodCategory.ReturnId)) Then
            WelmeviaLibrary.Msg.Err("کد تکراری می باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Not CM_GoodCategory_.IsUnique_RowName(Me.txtRowName.Text.Trim, Me.RowID_, CLng(Me.ucfCM_GoodCategory.ReturnId)) Then
            WelmeviaLibrary.Msg.Err("نام تکراری می باشد", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Return True
    End Function

    ''' <summary>
    ''' Uses its own connection and one transaction. If Insert_ returns False, Exit Try skips
    ''' Commit and the error held in Err_ is shown. An exception is caught here as well and its
    ''' message is shown. In both cases the result is False. Closing the connection without Commit
    ''' discards the transaction's work.
    ''' </summary>
    Private Function INSERT_() As Boolean
        ' result becomes True only after Commit; the Exit Try path leaves it False, so the error
        ' in Err_ is shown at the end.
        Dim result As Boolean = False
        ' Clears any earlier error so that the MsgErr call at the end reports only what this
        ' insert recorded.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            cn.Open()
            Dim DBTrans_ As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim CM_GoodCategory_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory(DBTrans_, cn)
            ' A fresh unique identifier is generated for each insert and passed to Insert_ as the
            ' new record's code value.
            Dim CM_GoodCategoryNewCode_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If Not CM_GoodCategory_.Insert_(ucfCM_GoodCategory.ReturnId, _
                                            Me.txtRowCode.Text.Trim, _
                                            Me.txtRowName.Text.Trim, _
                                            Me.txtRowDesc.Text.Trim, _
                                            CM_GoodCategoryNewCode_ _
                                           ) Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Exit Try
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            DBTrans_.Commit()
            result = True
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Catch ex_ As Exception
            ' The connection is closed before the message box, so it is not held open while the
            ' user reads the error.
            If cn.State = ConnectionState.Open Then cn.Close()
            WelmeviaLibrary.Msg.Err(ex_.Message, "خطا")
            Return False
        End Try
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If cn.State = ConnectionState.Open Then cn.Close()
        If Not result Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return result
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    End Function

    ''' <summary>
    ''' Same pattern as INSERT_: nothing is committed unless Update_ returns True, and any failure
    ''' shows an error message.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim result As Boolean = False
        ' Clears any earlier error so that a failed Update_ reports only its own message through
        ' MsgErr below.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            cn.Open()
            Dim DBTrans_ As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim CM_GoodCategory_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory(DBTrans_, cn)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If Not CM_GoodCategory_.Update_(Me.RowID_, _
                                            ucfCM_GoodCategory.ReturnId, _
                                            Me.txtRowCode.Text.Trim, _
                                            Me.txtRowName.Text.Trim, _
                                            Me.txtRowDesc.Text.Trim, _
                                            Me.chkIsActive.Checked _
                                            ) Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Exit Try
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            DBTrans_.Commit()
            result = True
        Catch ex_ As Exception
            ' The connection is closed before the message box, so the uncommitted work is dropped
            ' and the connection is not held open while the message is shown.
            If cn.State = ConnectionState.Open Then cn.Close()
            WelmeviaLibrary.Msg.Err(ex_.Message, "خطا")
            Return False
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        If Not result Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return result
    End Function

#End Region
    ''' <summary>
    ''' Loads the record for RowID_ into the controls. If no row is found the controls keep their
    ''' current values and no message appears. Null columns fall back to "", -1 (no parent) and
    ''' False.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim CM_GoodCategory_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory
            Dim DataTable As New DataTable
            ' Uses the data layer object's own connection, because this is a read outside any
            ' transaction.
            DataTable = CM_GoodCategory_.Select_By_RowID(RowID_)
            If DataTable.Rows.Count > 0 Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Me.txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DataTable.Rows(0).Item("RowCode"), "")
                Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DataTable.Rows(0).Item("RowName"), "")
                Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DataTable.Rows(0).Item("RowDesc"), "")
                ' Writing the stored parent id into the lookup replaces any id set earlier from
                ' CM_GoodCategory_ID_, so in edit and view modes the database value wins.
                ucfCM_GoodCategory.ID = Convert.ToDouble(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DataTable.Rows(0).Item("CM_GoodCategory_ID"), -1D))
                Me.chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(DataTable.Rows(0).Item("IsActive"), False)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            End If
            result = True
        Catch ex_ As Exception
            ' An exception ends the load here after its message; the controls keep whatever was
            ' filled before the failure.
            WelmeviaLibrary.Msg.Err(ex_.Message, "خطا")
            Exit Sub
        End Try
        If Not result Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Order matters here: the lookup gets its connection and company filter before any ID is set,
    ''' the mode branch can then overwrite that ID through SHOW_INFO_, and only after that is the
    ''' full-code area hidden or kept based on the final parent.
    ''' </summary>
    Private Sub FormLoadEvents()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.txtRowCode.MaxLength = 10
        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim EntityTitle_ As String
        With Me.ucfCM_GoodCategory
            .ConnectionString = ERP_Common.PublicVariables.CnString
            ' Limits the lookup to categories of the current company, using that company's RowID.
            Dim ExtraWhere_ As String = ""
            'فقط ردیف های شرکت جاری
            ExtraWhere_ += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '------------------------------------------------------------
            .WhereClause = ExtraWhere_
            '------------------------------------------------------------
            If Me.CM_GoodCategory_ID_ <> -1 Then .ID = Me.CM_GoodCategory_ID_
            '------------------------------------------------------------
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        EntityTitle_ = "طبقه بندی کالا"
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NEW_MODE
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Me.Text = "افزودن " & EntityTitle_
                Me.chkIsActive.Visible = False
                ' The parent lookup is locked in all three modes, so the parent comes only from
                ' CM_GoodCategory_ID_ or from the loaded record.
                Me.ucfCM_GoodCategory.ButtonEnabled = False
                Me.ucfCM_GoodCategory.txtCodeEnabled = False
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case ERP_Common.Enums.FrmNewEditModes.EDIT_MODE
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Me.Text = "ویرایش " & EntityTitle_
                ' Save-and-new would clear the form after updating this record, so it is disabled
                ' in edit mode.
                btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()
                Me.ucfCM_GoodCategory.ButtonEnabled = False
                Me.ucfCM_GoodCategory.txtCodeEnabled = False
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case ERP_Common.Enums.FrmNewEditModes.VIEW_MODE
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Me.Text = "مشاهده " & EntityTitle_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                Me.ucfCM_GoodCategory.ButtonEnabled = False
                Me.ucfCM_GoodCategory.txtCodeEnabled = False
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Me.txtRowCode.ReadOnly = True
                Me.txtRowCode.BackColor = System.Drawing.SystemColors.Info
                Me.txtRowCode.TabStop = False
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Me.txtRowName.ReadOnly = True
                Me.txtRowName.BackColor = System.Drawing.SystemColors.Info
                Me.txtRowName.TabStop = False
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                Me.txtRowDesc.TabStop = False
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Me.chkIsActive.Enabled = False
                '-----------------------------------------------------------------------------
                SHOW_INFO_()
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        End Select
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If ucfCM_GoodCategory.ReturnId = -1 Then
            Me.lblStart1.Visible = False
            Me.txtFullRowCode.Visible = False
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Set Minimum of Form Size
        Me.MinimumSize = Me.Size
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Set User Access
        SetUserAccess()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'LOAD SAVED SETTINGS
        LoadSettings()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    End Sub

    ''' <summary>
    ''' Clears only the three text boxes; the parent selection and chkIsActive are kept, so several
    ''' categories can be entered in a row under the same parent.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.txtRowCode.Text = ""
        Me.txtRowName.Text = ""
        Me.txtRowDesc.Text = ""
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'FOCUS
        Me.txtRowCode.Focus()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    End Sub

    ''' <summary>
    ''' Builds the preview as the parent's FullRowCode, then "-", then the typed code when it is
    ''' numeric. For example, parent "1-2" with code "5" gives "1-2-5"; a non-numeric code gives
    ''' "1-2-"; with no matching parent row the result is "-5".
    ''' </summary>
    Private Sub Show_FullRowCode()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim FullRowCode_ As String = ""
            Dim CM_GoodCategory_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory
            Dim DataTable As DataTable
            ' Looks up the parent itself, not this record, by the id currently returned by the
            ' lookup control.
            DataTable = CM_GoodCategory_.Select_By_RowID(CLng(ucfCM_GoodCategory.ReturnId))
            If DataTable.Rows.Count > 0 Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                FullRowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DataTable.Rows(0).Item("FullRowCode"), "")
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim Code_Str As String = ""
            ' A non-numeric code is left out rather than shown, so partial input like "5a" does
            ' not appear in the preview.
            If IsNumeric(Me.txtRowCode.Text) Then
                Code_Str = Me.txtRowCode.Text
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.txtFullRowCode.Text = FullRowCode_ & "-" & Code_Str.Trim
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Catch ex_ As Exception

        End Try
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    End Sub

    ''' <summary>
    ''' LOAD SAVED SETTINGS
    ''' </summary>
    Private Sub LoadSettings()
        '-----------------------------------------------------------------------------
        Try
        Catch ex_ As Exception
        End Try
        '-----------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' SAVE SETTINGS
    ''' </summary>
    Private Sub SaveSettings()
        '-----------------------------------------------------------------------------
        Try
        Catch ex_ As Exception
        End Try
        '-----------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' SET FORM CONTROLS ACCESS ACCORDING CURRENT USER
    ''' </summary>
    Private Sub SetUserAccess()
        '-----------------------------------------------------------------------------

        '-----------------------------------------------------------------------------
    End Sub

End Class
