' Adds, edits or views one person category type record, scoped to a person type ID that the caller
' supplies or that is read from the stored row. On load, FormLoadEvents resolves the person type
' and the title, sets up the controls for the mode and, in Edit or View, fills the fields from the
' database. A save validates first, then inserts or updates inside its own connection and
' transaction, then closes or clears the form, and finally refreshes the calling selection form's
' grid if that form is visible. Callers set FormMode_, RowID_ and, for Add, GN_Fix_PersonType_ID_
' before the form loads, because Load reads them.
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary
Imports ERP_Common
Imports System.Data.SqlClient

Public Class GN_FrmNewPersonCategoryType

    ''' <summary>
    ''' Picks the branch in both FormLoadEvents and SaveData; in View, SaveData has no matching case
    ''' and would skip the database step, but both save buttons are disabled then.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes
    ''' <summary>
    ''' Stays -1 in Add mode and is passed as-is to IsUnique_RowName; in Edit it is the row that is
    ''' loaded, updated and then found again in the caller's grid.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Only a GN_FrmSelectPersonCategoryType instance is refreshed after a save; a caller of any
    ''' other type is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing 'This Form Will Be Updated 
    ''' <summary>
    ''' In Edit or View, SET_FormMode_GN_Fix_PersonType_ID overwrites this with the stored row's
    ''' value before anything else uses it.
    ''' </summary>
    Public GN_Fix_PersonType_ID_ As Int64 = -1

    ''' <summary>
    ''' Appended to the mode prefix in the title; it stays empty when the person type ID matches
    ''' none of the listed cases.
    ''' </summary>
    Private PartOfFormName_ As String = ""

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
    ''' Shortcuts go through PerformClick, so a button that the mode has disabled also blocks its
    ''' shortcut.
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
    ''' Enter moves focus to the next control; SuppressKeyPress keeps the text box from also
    ''' processing the Enter key.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    '=============== Save Events =============== Start
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' Validating_ rewrites the text boxes, so the values saved below are the normalized ones;
        ' on failure the form stays open with its input.
        If Not Validating_() Then
            Exit Sub
        End If

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                If Not INSERT_() Then
                    Exit Sub
                End If
            Case Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then
                    Exit Sub
                End If
        End Select

        ' Clearing only happens after an Add, because btnSaveAndNew is disabled in Edit mode.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is GN_FrmSelectPersonCategoryType Then
                Dim _Form As GN_FrmSelectPersonCategoryType = CalledForm_
                If _Form.Visible Then
                    _Form.Fill_Grid()

                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        ' After the grid reloads, this looks up the edited RowID so the caller
                        ' lands on that row; it only runs for Edit because the ID of a newly
                        ' inserted row is not known here.
                        _Form.GridEX1.Find(_Form.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Trims, collapses extra blanks and applies GetFarsi to both boxes in place before checking.
    ''' It returns False, shows a message and focuses the name when the name is empty or when
    ''' IsUnique_RowName rejects it for the same person type, with RowID_ passed in.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim objPersonCategoryType As New GN_PersonCategoryType
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowName.Text.Trim = "" Then
            Msg.Err("نوع طبقه بندی را وارد کنید", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If

        If objPersonCategoryType.IsUnique_RowName(Me.GN_Fix_PersonType_ID_, Me.txtRowName.Text.Trim, Me.RowID_) = False Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Each call opens a new connection and transaction and passes a freshly generated unique
    ''' identifier string as the row guid. True is returned only after Commit. An exception rolls
    ''' back, shows its message and returns without reaching Err. A False result from Insert_ jumps
    ''' to Err, skipping Commit, and MsgErr then reports the shared error state that ClearErr reset
    ''' at the start.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim _OK As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim _Cn As New SqlConnection(PublicVariables.CnString)
        Dim _Tr As SqlTransaction
        Try
            _Cn.Open()
            _Tr = _Cn.BeginTransaction
            Dim objGN_PersonCategoryType As New GN_PersonCategoryType(_Tr, _Cn)

            Dim RowGuid As String
            RowGuid = Functions.Get_UniqueIdentifier.ToString

            If objGN_PersonCategoryType.Insert_(Me.GN_Fix_PersonType_ID_, Me.txtRowName.Text, Me.txtRowDesc.Text, RowGuid) = False Then
                GoTo Err
            End If

            _Tr.Commit()
            _OK = True
        Catch ex As Exception
            If _Tr IsNot Nothing AndAlso _Tr.Connection IsNot Nothing Then _Tr.Rollback()
            If _Cn.State = ConnectionState.Open Then _Cn.Close()
            Msg.Err(ex.Message, "خطا")
            Return False
        End Try
' Reached on success and on failure. Commit happens only on the success path,
' and _OK stays False unless Commit returned.
Err:

        If _Cn.State = ConnectionState.Open Then
            _Cn.Close()
        End If

        If _OK = False Then PublicVariables.Err_.MsgErr()
        Return _OK
    End Function
    ''' <summary>
    ''' Follows the same flow as INSERT_, but sends RowID_, both texts and the IsActive check box to
    ''' Update_; the active flag can only change here because chkIsActive is hidden in Add mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim _OK As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim _Cn As New SqlConnection(PublicVariables.CnString)
        Try
            _Cn.Open()
            Dim _Tr As SqlTransaction = _Cn.BeginTransaction
            Dim objGN_PersonCategoryType As New GN_PersonCategoryType(_Tr, _Cn)

            If objGN_PersonCategoryType.Update_(Me.RowID_, Me.txtRowName.Text, Me.txtRowDesc.Text, Me.chkIsActive.Checked) = False Then
                GoTo Err
            End If

            _Tr.Commit()
            _OK = True
        Catch ex As Exception
            If _Cn.State = ConnectionState.Open Then _Cn.Close()
            Msg.Err(ex.Message, "خطا")
            Return False
        End Try
Err:
        If _Cn.State = ConnectionState.Open Then
            _Cn.Close()
        End If

        If _OK = False Then PublicVariables.Err_.MsgErr()
        Return _OK
    End Function
    '=============== Save Events =============== End

    Private Sub SHOW_INFO_()
        ' Fills the fields from the first row returned for RowID_; if no row comes back, the
        ' fields keep their current values and no error is shown. Null columns fall back to empty
        ' text and unchecked. An exception is stored in ErrDesc and shown once through MsgErr.
        Dim _OK As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim objPersonCategoryType As New GN_PersonCategoryType
            Dim _DT_GN_PersonCategoryType_Info As New DataTable
            _DT_GN_PersonCategoryType_Info = objPersonCategoryType.Select_By_RowID(Me.RowID_)
            If _DT_GN_PersonCategoryType_Info.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(_DT_GN_PersonCategoryType_Info.Rows(0)("RowName"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(_DT_GN_PersonCategoryType_Info.Rows(0)("RowDesc"), "")
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(_DT_GN_PersonCategoryType_Info.Rows(0)("IsActive"), False)
            End If
            _OK = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If _OK = False Then PublicVariables.Err_.MsgErr()
    End Sub
    Private Sub FormLoadEvents()
        ' Caps typing at 100 characters for the name and 500 for the description.
        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500

        ' This has to run before the Select Case, because every title below uses PartOfFormName_,
        ' which depends on the resolved person type.
        SET_FormMode_GN_Fix_PersonType_ID()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                Me.Text = "افزودن " & Me.PartOfFormName_
                Me.chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & Me.PartOfFormName_
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & Me.PartOfFormName_
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True

                Me.txtRowName.ReadOnly = True
                Me.txtRowName.BackColor = SystemColors.Info
                Me.txtRowName.TabStop = False

                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtRowDesc.TabStop = False

                Me.chkIsActive.Enabled = False

                SHOW_INFO_()
        End Select
        ' The size after mode setup becomes the minimum, so the user can enlarge the form but not
        ' shrink it below its designed layout.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' For Edit and View, the person type comes from the stored row rather than the caller; then
    ''' the label for the title is chosen. Any exception disables both save buttons, so a record
    ''' whose type could not be resolved cannot be saved.
    ''' </summary>
    Private Sub SET_FormMode_GN_Fix_PersonType_ID()
        Try

            If Me.FormMode_ = Enums.FrmNewEditModes.Edit Or Me.FormMode_ = Enums.FrmNewEditModes.View Then
                Dim objFrmEditMode As New ERP_DatabaseLayer.General.GN_PersonCategoryType
                Dim dbt_info As DataTable = objFrmEditMode.Select_By_RowID(Me.RowID_)
                If dbt_info.Rows.Count > 0 Then
                    ' A null column yields the -1 default, which matches no label case and leaves
                    ' the title suffix empty.
                    Me.GN_Fix_PersonType_ID_ = WelmeviaValidation.Validating.GetNumericValue(dbt_info.Rows(0)("GN_Fix_PersonType_ID"), -1D)
                End If
            End If

            Select Case Me.GN_Fix_PersonType_ID_
                Case 4
                    Me.PartOfFormName_ = "نوع طبقه بندی پرسنل"
                Case 5
                    Me.PartOfFormName_ = "نوع طبقه بندی کارپرداز"
                Case 3
                    Me.PartOfFormName_ = "نوع طبقه بندی فروشنده"
                Case 2
                    Me.PartOfFormName_ = "نوع طبقه بندی مشتری"
                Case 6
                    Me.PartOfFormName_ = "نوع طبقه بندی واسطه فروش"
            End Select

        Catch ex As Exception
            Me.btnSaveAndClose.Enabled = False
            Me.btnSaveAndNew.Enabled = False
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    ''' <summary>
    ''' Only the text is cleared; FormMode_, RowID_ and the person type ID are kept, so the next
    ''' save is another insert for the same type.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtRowName.Focus()
    End Sub

    Private Sub LoadSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every FormClosing, including the close that SaveData triggers after a successful
    ''' save.
    ''' </summary>
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called after the mode has set up the controls and before LoadSettings.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub

End Class
