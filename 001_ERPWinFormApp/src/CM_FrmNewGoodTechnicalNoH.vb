' Provides a dialog for adding, editing or viewing one technical number and description attached
' to a good. The caller sets FormMode_, RowID_, CM_Good_ID_ and optionally CalledForm_ before
' showing the form. Loading then sets the caption, button states and read-only styling, and in
' edit and view modes fills the fields from the stored row. Saving first normalises and validates
' the text, then inserts or updates inside a fresh connection and transaction. Afterwards it
' closes or clears the form and refreshes the calling goods form's grid, and failures are reported
' through the shared Err_ object.
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer

Public Class CM_FrmNewGoodTechnicalNoH
    ''' <summary>
    ''' FormLoadEvents reads this only once, at load, so it must be set before the form is shown.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.INSERT_MODE
    ''' <summary>
    ''' The value -1 means no stored row. In edit and view modes it selects the row to load and
    ''' update, and it is always passed to the uniqueness check.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' This is the good that the technical number belongs to. In edit and view modes SHOW_INFO_
    ''' overwrites it from the stored row, or with -1 if that column yields no number.
    ''' </summary>
    Public CM_Good_ID_ As Long = -1
#Region "Events Handelers"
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
    ''' The shortcuts go through PerformClick, which raises no Click on a disabled button. So F2 and
    ''' F3 do nothing in the modes where load disabled the matching save button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()
            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
            txtRowDesc.KeyDown, _
            txtTechnicalNo.KeyDown
        ' Enter is turned into a Tab so focus moves to the next field. Marking the key handled and
        ' suppressed keeps Enter itself from reaching the text box.
        Select Case e.KeyCode
            Case Keys.Enter : e.Handled = True : e.SuppressKeyPress = True : SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region
#Region "Function"
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Me.Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.INSERT_MODE
                If Me.INSERT_() = False Then Exit Sub
            Case ERP_Common.Enums.FrmNewEditModes.EDIT_MODE
                If Me.UPDATE_() = False Then Exit Sub
        End Select
        ' Clearing keeps CM_Good_ID_, so after Save and New the next entry goes to the same good.
        ' Save and New is enabled only in insert mode.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Me.CLEAR_DATA_()
        End If
        ' The caller's grid is refreshed only when the caller is a CM_FrmNewGood that is still
        ' visible. The fields read here still hold their values after Close.
        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is CM_FrmNewGood Then
                Dim FName As CM_FrmNewGood = CType(CalledForm_, CM_FrmNewGood)
                If FName.Visible = True Then
                    FName.Fill_Grid_CM_GoodTechnicalNoH()
                    ' After an edit, the grid moves back to the edited row by matching RowID. An
                    ' insert leaves RowID_ at -1, so no row is searched for.
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EDIT_MODE Then
                        FName.GridEX_CM_GoodTechnicalNoH.Find(FName.GridEX_CM_GoodTechnicalNoH.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    Private Function Validating_() As Boolean
        Dim _CM_GoodTechnicalNoH As New CommodityManagement.CM_GoodTechnicalNoH()
        ' Each field is trimmed, stripped of extra blanks and converted, and the result is written
        ' back into the box. This makes the saved text match what the user sees.
        Me.txtTechnicalNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtTechnicalNo.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)
        Me.txtTechnicalNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtTechnicalNo.Text)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)
        If Me.txtTechnicalNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره فنی را وارد کنید", "خطا")
            Me.txtTechnicalNo.Focus()
            Return False
        End If
        ' The number is checked together with the owning good and the current row id, so the check
        ' is scoped to this good's entries.
        If _CM_GoodTechnicalNoH.IsUnique_TechnicalNo(Me.txtTechnicalNo.Text, CM_Good_ID_, RowID_) = False Then
            WelmeviaLibrary.Msg.Err("شماره فنی تکراری می باشد", "خطا")
            Me.txtTechnicalNo.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Each insert uses its own connection and transaction. If Insert_ returns False, the jump to
    ''' EndProc skips Commit, and closing the connection discards the uncommitted work.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsOK_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim SQLCn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            SQLCn_.Open()
            Dim TR As SqlClient.SqlTransaction = SQLCn_.BeginTransaction
            Dim _CM_GoodTechnicalNoH As New CommodityManagement.CM_GoodTechnicalNoH(TR, SQLCn_)
            ' A new unique identifier is generated for every inserted row and stored with it.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If _CM_GoodTechnicalNoH.Insert_(CM_Good_ID_, Me.txtTechnicalNo.Text, Me.txtRowDesc.Text, UniqueIdentifier_) = False Then GoTo EndProc
            TR.Commit()
            IsOK_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
EndProc:
        If SQLCn_.State = ConnectionState.Open Then SQLCn_.Close()
        ' An exception's message is kept in Err_, so the user sees it with what was recorded there.
        If IsOK_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return IsOK_
    End Function
    ''' <summary>
    ''' This follows the same pattern as INSERT_ but changes only the text fields of the row named
    ''' by RowID_. The owning good is not passed, so it stays as stored.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsOK_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim SQLCn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            SQLCn_.Open()
            Dim TR As SqlClient.SqlTransaction = SQLCn_.BeginTransaction
            Dim _CM_GoodTechnicalNoH As New CommodityManagement.CM_GoodTechnicalNoH(TR, SQLCn_)
            If _CM_GoodTechnicalNoH.Update_(Me.RowID_, Me.txtTechnicalNo.Text, Me.txtRowDesc.Text) = False Then GoTo EndProc
            TR.Commit()
            IsOK_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
EndProc:
        If SQLCn_.State = ConnectionState.Open Then SQLCn_.Close()
        If IsOK_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return IsOK_
    End Function
    Private Sub SHOW_INFO_()
        Dim IsOK_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            Dim _CM_GoodTechnicalNoH As New CommodityManagement.CM_GoodTechnicalNoH
            Dim DataTable_ = New DataTable
            ' If no row matches RowID_, the fields stay empty and no error is shown, because IsOK_
            ' is still set to True.
            DataTable_ = _CM_GoodTechnicalNoH.Select_By_RowID(Me.RowID_)
            If DataTable_.Rows.Count > 0 Then
                Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DataTable_.Rows(0)("RowDesc"), "")
                Me.txtTechnicalNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DataTable_.Rows(0)("TechnicalNo"), "")
                Me.CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DataTable_.Rows(0)("CM_Good_ID"), -1)
            End If
            IsOK_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If IsOK_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub
    Private Sub FormLoadEvents()
        ' These limits bound what the user can type before any validation runs.
        Me.txtTechnicalNo.MaxLength = 50
        Me.txtRowDesc.MaxLength = 500
        Fill_Combo()
        Dim FName As String = "شماره فنی کالا"
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.INSERT_MODE
                Me.Text = "افزودن " & FName
            Case ERP_Common.Enums.FrmNewEditModes.EDIT_MODE
                Me.Text = "ویرایش " & FName
                Me.btnSaveAndNew.Enabled = False
                ' In edit mode, Save and New is disabled and the stored row is loaded into the
                ' fields.
                Me.SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.READONLY_MODE
                Me.Text = "مشاهده " & FName
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                ' View mode also disables both save buttons. So F2 and F3 do nothing here and only
                ' Escape, through the exit button, still responds.
                Me.txtTechnicalNo.ReadOnly = True : Me.txtTechnicalNo.BackColor = System.Drawing.SystemColors.Info : Me.txtTechnicalNo.TabStop = False
                Me.txtRowDesc.ReadOnly = True : Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Info : Me.txtRowDesc.TabStop = False
                Me.SHOW_INFO_()
        End Select
        ' The minimum size is taken after setup, from the designed size, so the window cannot
        ' shrink below its layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub Fill_Combo()

    End Sub
    Private Sub CLEAR_DATA_()
        Me.txtRowDesc.Text = ""
        Me.txtTechnicalNo.Text = ""
        ' Focus returns to the technical number field, ready for the next entry.
        Me.txtTechnicalNo.Focus()
    End Sub
#End Region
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
