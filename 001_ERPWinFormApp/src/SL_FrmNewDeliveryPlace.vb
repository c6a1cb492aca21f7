' Edits one sales delivery-place record (name, description and, when editing, an active flag) in a
' dialog whose FormMode_, RowID_ and CalledForm_ the caller sets before showing it. Load sets the
' caption and controls for the mode and, for edit or read-only, fills the fields through
' SHOW_INFO_. Saving runs Validating_, then INSERT_ or UPDATE_, each on its own connection and
' transaction, then closes or clears the form. A visible SL_FrmSelectDeliveryPlace opener then has
' its grid refilled, and after an edit the edited row is selected again.
Imports ERP_Common.Enums
Imports System.Data.SqlClient

Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports MelriRia
Imports ERP_DatabaseLayer.General.Functions

Public Class SL_FrmNewDeliveryPlace

    ''' <summary>
    ''' Read by FormLoadEvents and SaveData, so it must be set before the form loads. A value
    ''' matching none of the cases leaves the caption unset, and SaveData then skips the database
    ''' step.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = Nothing
    ''' <summary>
    ''' Key of the record shown or edited. It is passed unchanged to IsUnique_RowName, so in new
    ''' mode that check receives -1.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Optional opener. Only an SL_FrmSelectDeliveryPlace instance is refreshed after a save; any
    ''' other form is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region "Events"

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

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts go through PerformClick so they follow the same path as the buttons.
        ' PerformClick does nothing on a disabled button, so F2 and F3 have no effect where Load
        ' disabled those buttons.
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

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        ' Enter moves focus to the next control like Tab, and suppressing the key press keeps it
        ' from reaching the textbox.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Method"

    ''' <summary>
    ''' Each step depends on the previous one: a failed validation or a failed insert or update
    ''' exits before the form is closed or cleared, and before the opener is refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        'Validating
        If Validating_() = False Then Exit Sub

        Select Case FormMode_

            Case FrmNewEditModes.Mode_NewForm
                If INSERT_() = False Then Exit Sub
            Case FrmNewEditModes.Mode_EditForm
                If UPDATE_() = False Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' CLEAR_DATA_ keeps FormMode_ and RowID_. That is why Load disables Save-and-New in
            ' edit mode: another save would run UPDATE_ on the same RowID_ again.
            CLEAR_DATA_()
        End If

        'Fill_Grid
        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is SL_FrmSelectDeliveryPlace Then
                Dim Frm = CType(CalledForm_, SL_FrmSelectDeliveryPlace)

                If Frm.Visible Then
                    Frm.Fill_Grid()
                    ' Refilling the grid loses the current row, so after an edit the grid searches
                    ' its RowID column for RowID_. A newly inserted row is not located, because
                    ' its key is not known here.
                    If FormMode_ = FrmNewEditModes.Mode_EditForm Then
                        Frm.GridEX1.Find(Frm.GridEX1.CurrentTable.Columns("RowID"), _
                                         Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)

                    End If
                End If

            End If
        End If

    End Sub

    Private Function Validating_() As Boolean

        Dim SL_DeliveryPlace As New ERP_DatabaseLayer.Sale.SL_DeliveryPlace()

        ' Rewrites the textboxes in place, so the stored values match what the user sees: trimmed,
        ' with extra blanks removed, then passed through GetFarsi.
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' Shows an error, focuses the name box and rejects an empty or blank-only name.
        If txtRowName.Text.Trim() = "" Then
            Msg.Err("نام را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' The uniqueness check gets the cleaned name together with RowID_.
        If SL_DeliveryPlace.IsUnique_RowName(txtRowName.Text.Trim(), RowID_) = False Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True only after Commit. Err_ is cleared first so MsgErr reports only failures from
    ''' this call. An exception shows its own message and returns early, skipping MsgErr.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim OK As New Boolean
        OK = False

        'Clear Objects Error...
        Err_.ClearErr()

        ' Make Connection...
        Dim Cn As New SqlConnection(CnString)

        Try
            Cn.Open()

            'Begin Tran
            Dim SqlTran As SqlClient.SqlTransaction
            SqlTran = Cn.BeginTransaction

            Dim SL_DeliveryPlace As New ERP_DatabaseLayer.Sale.SL_DeliveryPlace(SqlTran, Cn)
            Dim UniqueID As String = Get_UniqueIdentifier.ToString()

            ' If Insert_ returns False, Exit Try skips Commit, OK stays False, and the code after
            ' the Try closes the connection and calls MsgErr. No active flag is passed, and
            ' chkIsActive is hidden in new mode.
            If SL_DeliveryPlace.Insert_(txtRowName.Text, _
                                   txtRowDesc.Text, _
                                   UniqueID) = False Then Exit Try

            'Commit Tran
            SqlTran.Commit()

            OK = True  'Insert Ok...

        Catch ex As Exception
            'Rollback Tran
            'It's automaticly done begore Connection.Close() if Commit not done.
            System.Diagnostics.Trace.WriteLine(ex.ToString())
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Msg.Err(ex.Message, "خطا")
            Return False

        End Try

        'If Connection is open, Then close it...
        If Cn.State = ConnectionState.Open Then Cn.Close()

        'If insert faild, Then show error message...
        If OK = False Then Err_.MsgErr()

        Return OK

    End Function

    ''' <summary>
    ''' Follows the same pattern as INSERT_, but sends RowID_ and the active flag instead of a new
    ''' unique identifier.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim OK As New Boolean
        OK = False

        'Clear Objects Error...
        Err_.ClearErr()

        ' Make Connection...
        Dim Cn As New SqlConnection(CnString)

        Try
            Cn.Open()

            'Begin Tran
            Dim SqlTran As SqlClient.SqlTransaction
            SqlTran = Cn.BeginTransaction

            Dim SL_DeliveryPlace As New ERP_DatabaseLayer.Sale.SL_DeliveryPlace(SqlTran, Cn)

            If SL_DeliveryPlace.Update_(RowID_, _
                                         txtRowName.Text, _
                                         txtRowDesc.Text, _
                                         chkIsActive.Checked) = False Then Exit Try

            'Commit Tran
            SqlTran.Commit()

            OK = True

        Catch ex As Exception
            'Rollback Tran
            'It's automaticly done begore Connection.Close() if Commit not done.
            System.Diagnostics.Trace.WriteLine(ex.ToString())
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Msg.Err(ex.Message, "خطا")
            Return False

        End Try

        'If Connection is open, Then close it...
        If Cn.State = ConnectionState.Open Then Cn.Close()

        'If update faild, Then show error message...
        If OK = False Then Err_.MsgErr()

        Return OK

    End Function

    ''' <summary>
    ''' Reads the row for RowID_. If nothing is found, the fields keep their current values and no
    ''' error appears. Null columns fall back to an empty string or False. An exception is stored in
    ''' Err_.ErrDesc and shown by MsgErr.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim OK As Boolean = False

        'Clear Objects Error...
        Err_.ClearErr()

        Try
            Dim SL_DeliveryPlace As New ERP_DatabaseLayer.Sale.SL_DeliveryPlace()
            Dim Table As New DataTable()

            Table = SL_DeliveryPlace.Select_By_RowID(RowID_)

            If Table.Rows.Count > 0 Then
                With Table.Rows(0)

                    txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(.Item("RowName"), "")
                    txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(.Item("RowDesc"), "")
                    chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(.Item("IsActive"), False)

                End With
            End If
            OK = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If OK = False Then Err_.MsgErr()

    End Sub

    Private Sub FormLoadEvents()

        ' These limits cap what the user can type: 100 characters for the name and 500 for the
        ' description.
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        ' The caption is a mode verb followed by this section title.
        Dim SecTitle = "مکان تحویل فروش"

        Select Case FormMode_
            Case FrmNewEditModes.Mode_NewForm

                Me.Text = "افزودن " & SecTitle
                chkIsActive.Visible = False

            Case FrmNewEditModes.Mode_EditForm

                Me.Text = "ویرایش " & SecTitle
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                SHOW_INFO_()

            ' Read-only mode disables both save buttons, and the fields become read-only, shaded
            ' and left out of the tab order.
            Case FrmNewEditModes.Mode_ReadOnly

                Me.Text = "مشاهده " & SecTitle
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


        ' Set after the mode-specific setup, so the user cannot shrink the form below its size at
        ' load.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Clears only the two textboxes; chkIsActive, FormMode_ and RowID_ are left unchanged.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        txtRowName.Focus()
    End Sub

#End Region

#Region "Settings"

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

#End Region

#Region "User Access"

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
