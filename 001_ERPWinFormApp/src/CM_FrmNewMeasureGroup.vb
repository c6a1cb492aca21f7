' The form adds, edits or shows one measure group record. The caller sets FormMode_ and RowID_
' before the form loads. On load, FormLoadEvents sets the caption and control states for the mode,
' and in edit or view mode it fills the fields from the row with RowID_. Saving runs Validating_,
' then INSERT_ or UPDATE_ in a transaction on a fresh connection, then closes the form or clears
' it for another entry. A visible calling CM_FrmSelectMeasureGroup then has its grid refilled.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Public Class CM_FrmNewMeasureGroup

    ''' <summary>
    ''' Read at load for captions and control states, and again in SaveData to choose between insert
    ''' and update. ViewForm matches neither save branch, but both save buttons are disabled in that
    ''' mode.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewForm
    ''' <summary>
    ''' Stays -1 for a new record. It is the key for loading, updating and re-finding the row, and
    ''' it is passed with the name to the uniqueness check.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Used only after a save, to refresh a selection form that opened this one.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

#Region "   Events"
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
    ''' The shortcuts go through PerformClick, so they take the same path as clicking the buttons.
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
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Handled and SuppressKeyPress keep Enter from reaching the textbox, and the sent Tab moves
    ''' focus to the next control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "   Functions And Subs"
    ''' <summary>
    ''' Validation comes first, so nothing is written for bad input. The caller is refreshed only
    ''' after a successful write. That refresh still runs after Me.Close(), because Close does not
    ''' end this method.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
    If Validating_() = False Then Exit Sub

    Select Case FormMode_
      Case Enums.FrmNewEditModes.NewForm
        If INSERT_() = False Then Exit Sub
      Case Enums.FrmNewEditModes.EditForm
        If UPDATE_() = False Then Exit Sub
    End Select

    If IsCloseAfterSave_ = True Then
      Me.Close()
    Else
      CLEAR_DATA_()
    End If

    If IsNothing(CalledForm_) = False AndAlso TypeOf (CalledForm_) Is CM_FrmSelectMeasureGroup Then
      With DirectCast(CalledForm_, CM_FrmSelectMeasureGroup)
        If .Visible = True Then
          .Fill_Grid()
          If FormMode_ = Enums.FrmNewEditModes.EditForm Then
            ' After the refill, the grid is moved back to the edited row by its RowID. New rows
            ' have no RowID_ to search for.
            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
          End If
        End If
      End With
    End If
  End Sub
    ''' <summary>
    ''' Both texts are trimmed, extra blanks are collapsed, GetFarsi is applied, and the results are
    ''' written back to the boxes. This way the values that are checked and saved match what the
    ''' user sees. An empty name or a name that IsUnique_RowName rejects stops the save and puts
    ''' focus on the name box.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim _CM_MeasureGroup As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام گروه را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        If Not _CM_MeasureGroup.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A new identifier string is generated for each insert. If Insert_ returns False, Exit Try
    ''' skips Commit and _Res stays False, so the message in Err_ is shown.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim _Res As Boolean = False
        Err_.ClearErr()
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)

        Try
            Cn_.Open()
            Dim Tr_ = Cn_.BeginTransaction
            Dim _CM_MeasureGroup As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(Tr_, Cn_)

            Dim NewID_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If _CM_MeasureGroup.Insert_(txtRowName.Text, txtRowDesc.Text, NewID_) = False Then Exit Try
            Tr_.Commit()
            _Res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        ' Closed on both success and failure, because the Catch keeps every exception in Err_.
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        If _Res = False Then Err_.MsgErr()

        Return _Res
    End Function
    ''' <summary>
    ''' This follows the same pattern as INSERT_. It also passes chkIsActive.Checked, because the
    ''' active flag can only be changed in edit mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim _Res As Boolean = False
        Err_.ClearErr()

        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Try
            Cn_.Open()
            Dim Tr_ = Cn_.BeginTransaction
            Dim _CM_MeasureGroup As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(Tr_, Cn_)

            If _CM_MeasureGroup.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then Exit Try
            Tr_.Commit()
            _Res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        If _Res = False Then Err_.MsgErr()

        Return _Res
    End Function
    ''' <summary>
    ''' This read uses no transaction. If no row matches, the fields keep their current values.
    ''' Missing values fall back to an empty string or False.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim _Res As Boolean = False
        Err_.ClearErr()
        Try
            Dim _CM_MeasureGroup As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup
            Dim _CM_DT As New DataTable

            _CM_DT = _CM_MeasureGroup.Select_By_RowID(RowID_)
            If _CM_DT.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(_CM_DT.Rows(0)("RowName"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(_CM_DT.Rows(0)("RowDesc"), "")
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(_CM_DT.Rows(0)("IsActive"), False)
            End If

            _Res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If _Res = False Then Err_.MsgErr()
    End Sub
    Private Sub FormLoadEvents()
        ' General Controls Properties
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        Dim FormName_ As String = "گروه اندازه گیری"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewForm
                Me.Text = "افزودن " & FormName_
                chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.EditForm
                Me.Text = "ویرایش " & FormName_
                ' Save-and-new is disabled here because CLEAR_DATA_ would keep edit mode and the
                ' old RowID_. The next save would then update that same row.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.ViewForm
                Me.Text = "مشاهده " & FormName_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False

                SHOW_INFO_()
        End Select

        ' The minimum size is taken from the form's size at load, so the window cannot be shrunk
        ' below it.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' chkIsActive is left unchanged. This path runs only in new mode, where the box is hidden and
    ''' not saved.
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
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
