' A Windows Forms dialog for adding, editing or viewing one organizational post, which is a code,
' a name, a description and duties tied to an organization chart entry. On load, FormMode_ decides
' which buttons and fields are usable and whether the stored row is read into the controls. Saving
' runs Validating_ first and then either INSERT_ or UPDATE_, each inside its own connection and
' transaction. After a successful save, the form either closes or clears its fields, and then
' refreshes a visible HO_FrmSelectPost that opened it. The caller sets the public fields before
' the form loads, because FormLoadEvents reads them only once.
Imports MelriRia
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.HumanAndOrganization
Imports ERP_DatabaseLayer.General
Imports System.Data.SqlClient


Public Class HO_FrmNewPost

#Region "Variables"
    ''' <summary>
    ''' Chooses the load layout and the save path. It is read in FormLoadEvents and again in
    ''' SaveData.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.AddNew_
    ''' <summary>
    ''' Id of the row to show or edit, and -1 for a new row. It is also passed to the uniqueness
    ''' checks and used to reselect the grid row after an edit.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' When it is not -1, it preselects this organization chart entry on load, and in add mode it
    ''' also locks the picker.
    ''' </summary>
    Public HO_OrganizationChart_ID_ As Int64 = -1
    ''' <summary>
    ''' The form that opened this one. Only an HO_FrmSelectPost is refreshed after saving.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

#End Region

#Region "Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnExit.Click

        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnSaveAndNew.Click

        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnSaveAndClose.Click

        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing

        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown

        ' The shortcuts go through PerformClick, so each key runs the same handler as clicking its
        ' button.
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()
            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.Load

        FormLoadEvents()

    End Sub

    ''' <summary>
    ''' txtDutiesOfPost is not in this list, so Enter in that box keeps its normal behaviour.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRowDesc.KeyDown, txtRowName.KeyDown, txtRowCode.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                ' Marking the key as handled and suppressing it stops the Enter keystroke from
                ' reaching the text box. SendKeys then moves focus to the next control in tab
                ' order.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "SubsAndFunctions"
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not (Validating_()) Then
            Exit Sub
        End If

        ' ShowInfo_ falls through without writing anything, but the close-or-clear step below
        ' still runs.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.AddNew_
                If Not (INSERT_()) Then Exit Sub

            Case Enums.FrmNewEditModes.EditInfo_
                If Not (UPDATE_()) Then Exit Sub

            Case Enums.FrmNewEditModes.ShowInfo_
                'Do not need to save information

        End Select

        ' Close does not end this method, so the refresh of the calling form below still runs
        ' after this form closes.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) Then
            If TypeOf (CalledForm_) Is HO_FrmSelectPost Then
                Dim Frm_ As HO_FrmSelectPost = CType(CalledForm_, HO_FrmSelectPost)

                If Frm_.Visible Then
                    Frm_.Fill_Grid()

                    ' The row id is known here only in edit mode, because INSERT_ does not hand
                    ' back the new row's id. A newly added row is therefore not reselected.
                    If Me.FormMode_ = Enums.FrmNewEditModes.EditInfo_ Then
                        Frm_.GridEX1.Find(Frm_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    Private Function Validating_() As Boolean
        Dim Ob_HO_Post As New HO_Post

        'Remove extra blank
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        'Change character to Farsi
        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtRowCode.Text)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)

        If Me.txtRowCode.Text.Trim = "" Then
            Msg.Err("کد را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        Else
            ' The order of these checks matters. IsNumeric runs before CDbl so that text like
            ' "abc" is rejected without a conversion exception. "0" and "-3" fail the <= 0 check,
            ' "1.5" fails the "." check, and "12" passes all three.
            If Not IsNumeric(Me.txtRowCode.Text) Then
                Msg.Err("کد صحیح نمی باشد", "خطا")
                txtRowCode.Focus()
                Return False

            ElseIf CDbl(Me.txtRowCode.Text) <= 0 Then
                Msg.Err("کد صحیح نمی باشد", "خطا")
                txtRowCode.Focus()
                Return False

            ElseIf Me.txtRowCode.Text.Trim.Contains(".") Then
                Msg.Err("کد صحیح نمی باشد", "خطا")
                txtRowCode.Focus()
                Return False

            End If
        End If

        If Me.txtRowName.Text.Trim = "" Then
            Msg.Err("نام را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' RowID_ is -1 in add mode and the edited row's id in edit mode.
        If Not Ob_HO_Post.IsUnique_RowCode(Me.txtRowCode.Text.Trim, RowID_) Then
            Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If Not Ob_HO_Post.IsUnique_RowName(Me.txtRowName.Text.Trim, RowID_) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    Private Function INSERT_() As Boolean
        Dim ReturnValue_ As Boolean = False
        Err_.ClearErr()

        Dim SqConnection As New SqlConnection(CnString)
        Try
            SqConnection.Open()

            Dim SqTran As SqlTransaction = SqConnection.BeginTransaction
            ' The data-layer object gets this transaction and connection, so its insert belongs to
            ' the transaction committed below.
            Dim ob_ As New ERP_DatabaseLayer.HumanAndOrganization.HO_Post(SqTran, SqConnection)

            Dim NewGuid_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' chkIsActive is not sent on insert. It is hidden in add mode, and only UPDATE_ passes
            ' it.
            If Not ob_.Insert_(ucfHO_OrganizationChart.ReturnId, Me.txtRowCode.Text, _
                                  Me.txtRowName.Text, _
                                  Me.txtDutiesOfPost.Text, _
                                  Me.txtRowDesc.Text, _
                                  NewGuid_) Then Exit Try

            SqTran.Commit()
            ReturnValue_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' The close sits after the Try block, so it runs after success, after Exit Try and after
        ' an exception alike.
        If SqConnection.State = ConnectionState.Open Then SqConnection.Close()

        If Not ReturnValue_ Then Err_.MsgErr()

        Return ReturnValue_
    End Function

    Private Function UPDATE_() As Boolean
        Dim ReturnValue_ As Boolean = False
        Err_.ClearErr()

        Dim SqConnection As New SqlConnection(CnString)
        Try
            SqConnection.Open()

            Dim SqTran As SqlTransaction = SqConnection.BeginTransaction

            Dim ob_ As New ERP_DatabaseLayer.HumanAndOrganization.HO_Post(SqTran, SqConnection)
            ' Unlike INSERT_, this passes RowID_ to identify the row and passes the active flag.
            ' It sends no new identifier.
            If Not ob_.Update_(Me.RowID_, ucfHO_OrganizationChart.ReturnId, _
                                  Me.txtRowCode.Text, _
                                  Me.txtRowName.Text, _
                                  Me.txtDutiesOfPost.Text, _
                                  Me.txtRowDesc.Text, _
                                  Me.chkIsActive.Checked) Then Exit Try

            SqTran.Commit()
            ReturnValue_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If SqConnection.State = ConnectionState.Open Then SqConnection.Close()

        If Not ReturnValue_ Then Err_.MsgErr()

        Return ReturnValue_
    End Function

    Private Sub SHOW_INFO_()
        Dim ReturnValue_ As Boolean = False
        Err_.ClearErr()

        Try

            Dim Dt As New DataTable
            Dim ob_ As New ERP_DatabaseLayer.HumanAndOrganization.HO_Post

            Dt = ob_.Select_By_RowID(RowID_)

            ' If no row matches RowID_, the fields stay as they are and ReturnValue_ still becomes
            ' True, so no error is shown.
            If Dt.Rows.Count > 0 Then
                txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("RowCode"), "")
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("RowName"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("RowDesc"), "")
                txtDutiesOfPost.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("DutiesOfPost"), "")

                ' A null chart id becomes -1 here.
                ucfHO_OrganizationChart.ID = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("HO_OrganizationChart_ID"), -1)

                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(Dt.Rows(0)("IsActive"), False)

            End If

            ReturnValue_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            ' A failed load disables Save and Close, so a half-filled form cannot be saved with
            ' that button.
            btnSaveAndClose.Enabled = False
        End Try

        If Not ReturnValue_ Then Err_.MsgErr()

    End Sub

    Private Sub FormLoadEvents()
        'Set maximum length
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        txtDutiesOfPost.MaxLength = 1000


        With ucfHO_OrganizationChart
            .ConnectionString = CnString
            Dim Wh_ As String = ""
            ' The where clause limits the organization chart picker to rows of the current
            ' company. For example, a company RowID of 5 gives "(GN_Company_ID = 5)".
            Wh_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = Wh_

            If Me.HO_OrganizationChart_ID_ <> -1 Then
                .ID = HO_OrganizationChart_ID_
            End If
        End With

        Dim FormName_ = "پست سازمانی"
        Select Case FormMode_

            Case Enums.FrmNewEditModes.AddNew_
                Me.Text = "افزودن " & FormName_
                chkIsActive.Visible = False

                ' When the caller fixed the chart entry, the picker is locked, so every post added
                ' in this session goes under that entry.
                If HO_OrganizationChart_ID_ <> -1 Then
                    ucfHO_OrganizationChart.ButtonEnabled = False
                    ucfHO_OrganizationChart.txtCodeEnabled = False
                End If

            Case Enums.FrmNewEditModes.EditInfo_
                Me.Text = "ویرایش " & FormName_
                ' Save and New is disabled in edit mode, because clearing the fields would leave
                ' RowID_ still pointing at the edited row.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                SHOW_INFO_()

            Case Enums.FrmNewEditModes.ShowInfo_
                Me.Text = "مشاهده " & FormName_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                ucfHO_OrganizationChart.ButtonEnabled = False
                ucfHO_OrganizationChart.txtCodeEnabled = False

                txtRowCode.ReadOnly = True
                txtRowCode.BackColor = SystemColors.Info
                txtRowCode.TabStop = False

                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                txtDutiesOfPost.ReadOnly = True
                txtDutiesOfPost.BackColor = SystemColors.Info
                txtDutiesOfPost.TabStop = False

                chkIsActive.Enabled = False

                SHOW_INFO_()
        End Select

        ' This is set after the mode-specific setup, so the form cannot be resized smaller than
        ' its loaded size.
        Me.MinimumSize = Me.Size
        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' The chart selection and chkIsActive are not reset, so the next post entered after Save and
    ''' New goes under the same chart entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtDutiesOfPost.Text = ""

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
