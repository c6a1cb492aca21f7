' Provides a dialog for adding, editing or viewing one floating account: its group, code, name,
' description and, outside add mode, its active flag. The caller sets FormMode_, RowID_ and
' optionally a fixed group and calling form before showing it. On load, FormLoadEvents configures
' the group lookup, arranges the controls for the mode and, in edit or view mode, fills them from
' the stored row. Saving runs Validating_, then INSERT_ or UPDATE_ inside a database transaction,
' and finally refreshes the calling selection form if it is still visible.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports DevComponents.DotNetBar
Imports System.Data.SqlClient
Public Class AC_FrmNewAccountFloat

    ''' <summary>
    ''' Selects both the layout built in FormLoadEvents and whether SaveData inserts or updates;
    ''' defaults to adding.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add_New
    ''' <summary>
    ''' Key of the edited or viewed record; -1 means no record, which is what the uniqueness checks
    ''' receive in add mode.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' When not -1, FormLoadEvents preselects this group and disables the lookup button, so the
    ''' user cannot change it.
    ''' </summary>
    Public AC_AccountFloatGroup_ID_ As Long = -1
    ''' <summary>
    ''' When this is an AC_FrmSelectAccountFloat, its grid is reloaded after each successful save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region "General Button"

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        ' Saves but keeps the form open and clears the fields for the next entry. It is disabled
        ' in edit and view modes.
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

#End Region

#Region "General Form Event"

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Shortcut keys go through PerformClick, so they follow the same paths as the
                ' matching buttons.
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
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter moves focus to the next control instead of being typed. Suppressing the
                ' key press stops the text box from acting on it.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
            Case Else
        End Select
    End Sub
#End Region

#Region "General Private Sub And Fanctions"

    ''' <summary>
    ''' Any failed step (validation, insert or update) exits before the form is closed or cleared,
    ''' so the user can correct the input and try again.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '----------------------------------------
        If Validating_() = False Then
            Exit Sub
        End If
        '----------------------------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add_New
                If INSERT_() = False Then
                    Exit Sub
                End If
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then
                    Exit Sub
                End If

        End Select
        '----------------------------------------
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            ' Only the code, name and description are cleared. The group selection and FormMode_
            ' stay, so a series of new accounts can share one group.
            CLEAR_DATA_()
        End If
        '----------------------------------------
        If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is AC_FrmSelectAccountFloat Then
            Dim frm_ As AC_FrmSelectAccountFloat = CalledForm_
            If frm_.Visible = True Then
                frm_.Fill_Grid()
                If FormMode_ = Enums.FrmNewEditModes.Edit Then
                    frm_.GridEX1.Find(frm_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalizes the three text boxes in place, so the saved values are the cleaned ones. It then
    ''' checks them in a fixed order and stops at the first failure, showing an error and focusing
    ''' the control at fault.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim a_ As New AC_AccountFloat
        '----------------------------
        txtRowCode.Text = Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim())
        txtRowName.Text = Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRowCode.Text = Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = Validating.GetFarsi(txtRowDesc.Text)
        '----------------------------
        If ucfAC_AccountFloatGroup.ReturnId = -1 Then
            Msg.Err("گروه حساب را انتخاب کنید", "خطا")
            ucfAC_AccountFloatGroup.Focus()
            Return False
        End If

        If txtRowCode.Text.Trim = "" Then
            Msg.Err("کد حساب را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        ' The code must be numeric, above zero and without a decimal point. For example "12"
        ' passes, "0" and "-3" fail the <= 0 test, and "1.5" passes IsNumeric and the sign test
        ' but is rejected for its ".".
        If IsNumeric(txtRowCode.Text) = False Then
            Msg.Err("کد حساب صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        If CDbl(txtRowCode.Text) <= 0 Then
            Msg.Err("کد حساب صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        If txtRowCode.Text.Trim().Contains(".") Then
            Msg.Err("کد حساب صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام حساب را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        ' Uniqueness is checked last, so the database is queried only after the cheaper local
        ' checks have passed. RowID_ is passed along with each value.
        If a_.IsUnique_RowCode(txtRowCode.Text.Trim(), RowID_) = False Then
            Msg.Err("کد حساب تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        If a_.IsUnique_RowName(txtRowName.Text.Trim(), RowID_) = False Then
            Msg.Err("نام حساب تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Opens its own connection and transaction and hands both to AC_AccountFloat. It commits only
    ''' when Insert_ returns True and otherwise rolls back. An exception is shown as a message and
    ''' leaves the result False. The active flag is not passed, because chkIsActive is hidden in add
    ''' mode.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Result_ As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction
        '---------------------------
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction
            '---------------------------
            Dim a_ As New AC_AccountFloat(Tr, Cn)
            If a_.Insert_(ucfAC_AccountFloatGroup.ReturnId, _
                          txtRowCode.Text.Trim, _
                          txtRowName.Text.Trim, _
                          txtRowDesc.Text.Trim()) = True Then
                '---------------------------
                Tr.Commit()
                Result_ = True
            Else
                Tr.Rollback()
                Result_ = False
            End If
        Catch ex As Exception
            ' The connection is still closed in Finally, whether the insert succeeded, failed or
            ' threw.
            Msg.Err(ex.Message, "خطا")
        Finally
            Cn.Close()
            Tr = Nothing
            Cn = Nothing
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Mirrors INSERT_, but updates the row identified by RowID_ and also writes the active flag
    ''' from chkIsActive.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result_ As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction
        '---------------------------
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction
            '---------------------------
            Dim a_ As New AC_AccountFloat(Tr, Cn)
            If a_.Update_(RowID_, _
                          ucfAC_AccountFloatGroup.ReturnId, _
                          txtRowCode.Text.Trim, _
                          txtRowName.Text.Trim, _
                          txtRowDesc.Text.Trim(), _
                          chkIsActive.Checked) = True Then
                '---------------------------
                Tr.Commit()
                Result_ = True
            Else
                Tr.Rollback()
                Result_ = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            Cn.Close()
            Tr = Nothing
            Cn = Nothing
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Loads the row for RowID_ into the controls. Null columns fall back to empty text, group -1
    ''' or inactive. If no row is found, the controls are left as they are.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim dt_ As New DataTable
        Dim a_ As New AC_AccountFloat
        '----------------------------
        dt_ = a_.Select_By_RowID(RowID_)
        If dt_.Rows.Count > 0 Then
            '------------------------------------
            txtRowCode.Text = Validating.GetStringValue(dt_.Rows(0).Item("RowCode"), "")
            txtRowName.Text = Validating.GetStringValue(dt_.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = Validating.GetStringValue(dt_.Rows(0).Item("RowDesc"), "")
            ' Setting ID selects the group in the lookup control. The group filter must already be
            ' set for this to work, which is why FormLoadEvents configures the lookup first.
            ucfAC_AccountFloatGroup.ID = CType(Validating.GetNumericValue(dt_.Rows(0).Item("AC_AccountFloatGroup_ID"), -1), Double)
            chkIsActive.Checked = Validating.GetBooleanValue(dt_.Rows(0).Item("IsActive"), False)
            '-----------------
        End If
        '----------------------------
        dt_ = Nothing
        a_ = Nothing
    End Sub

    Private Sub FormLoadEvents()
        ' These lengths bound the input before it reaches Validating_ and the database layer.
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        '---------------------------
        Set_ucf_Properties_ucfAC_AccountFloatGroup()
        '---------------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add_New
                Me.Text = "افزودن حساب شناور"
                chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش حساب شناور"
                ' Save-and-new makes no sense while editing one existing row, so it is disabled
                ' here.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                SHOW_INFO_()
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده حساب شناور"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                '--------------
                ucfAC_AccountFloatGroup.ButtonEnabled = False
                ucfAC_AccountFloatGroup.txtCodeEnabled = False
                '--------------
                txtRowCode.ReadOnly = True
                txtRowCode.BackColor = SystemColors.Info
                txtRowCode.TabStop = False
                '--------------
                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False
                '--------------
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False
                '--------------
                chkIsActive.Enabled = False

                SHOW_INFO_()
        End Select
        ' The size reached after the mode-specific setup becomes the smallest size the user can
        ' shrink the form to.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Builds the SQL filter for the group lookup. Groups are always limited to the current
    ''' company. In add mode only active groups are offered. In edit mode, active groups plus the
    ''' group the account already belongs to are offered. For example, with company 5 and stored
    ''' group 7, the filter reads (GN_Company_ID = 5) and ((IsActive = 1) OR (RowID = 7)). This
    ''' keeps an inactive current group selectable.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfAC_AccountFloatGroup()
        With ucfAC_AccountFloatGroup
            .ConnectionString = PublicVariables.CnString
            '----------------
            Dim WhereClause_ As String = ""
            '----------------
            WhereClause_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '----------------
            If FormMode_ = Enums.FrmNewEditModes.Add_New Then
                WhereClause_ &= "and (IsActive=1)" & vbCrLf
            ElseIf FormMode_ = Enums.FrmNewEditModes.Edit Then
                Dim AC_AccountFloatGroupTemp_ As Long = -1
                dim TmpAC_AccountFloat_ as new AC_AccountFloat
                Dim TmpAC_AccountFloatTable_ as datatable = TmpAC_AccountFloat_.Select_By_RowID(RowID_)
                
                if TmpAC_AccountFloatTable_.Rows.Count > 0 then
                    ' If the account row is not found, this stays -1, and the OR clause then adds
                    ' nothing beyond active groups.
                    AC_AccountFloatGroupTemp_ = Convert.ToInt64(Validating.GetNumericValue(TmpAC_AccountFloatTable_.Rows(0).Item("AC_AccountFloatGroup_ID"), -1))
                End If

                WhereClause_ &= "and ((IsActive = 1) OR (RowID = " & CType(AC_AccountFloatGroupTemp_, String) & ")) " & vbCrLf
            End If
            '----------------
            .WhereClause = WhereClause_
            ' A group supplied by the caller overrides any choice and locks the lookup button. In
            ' edit mode, SHOW_INFO_ later overwrites ID with the stored group.
            If Me.AC_AccountFloatGroup_ID_ <> -1 Then
                .ID = Me.AC_AccountFloatGroup_ID_
                .ButtonEnabled = False
            End If
            '----------------
        End With
    End Sub

    ''' <summary>
    ''' Focus returns to the code box, ready for the next entry after a save-and-new.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        '---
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

#End Region

   
End Class
