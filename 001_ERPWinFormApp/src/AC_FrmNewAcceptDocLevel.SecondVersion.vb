' Adds, edits or views one accounting document acceptance level, which has a name, a level number
' and a description. On load, FormMode_ sets the title, the enabled buttons and whether the boxes
' are read-only. It then either fills in a suggested next level number or loads the row given by
' RowID_. Saving runs Validating_, then INSERT_ or UPDATE_, each in its own transaction;
' afterwards the form closes or clears, and it refills AC_FrmSelectAcceptDocLevel's grid when that
' form is named in CalledFormName_. The caller must set FormMode_, RowID_ and CalledFormName_
' before the form loads, because FormLoadEvents and SaveData read them.
Option Explicit On
Imports ERP_Common
Imports ERP_Common.Enums
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary

Public Class AC_FrmNewAcceptDocLevel

    'FormMode_ : This is the form mode (New Mode, Edit Mode, View Mode), Public Field
    Public FormMode_ As FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Row id of the acceptance level being edited or viewed. SHOW_INFO_ and UPDATE_ use it to pick
    ''' the row, and both uniqueness checks receive it with the value being tested. It stays -1
    ''' unless the caller sets it.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' SaveData compares this against "AC_FrmSelectAcceptDocLevel" to decide whether to refresh
    ''' that list; any other value refreshes nothing.
    ''' </summary>
    Public CalledFormName_ As String = ""           'Called From Form Name

#Region "Buttons Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        Me.SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        Me.SaveData(True)
    End Sub
#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.SaveSettings()
    End Sub
    ''' <summary>
    ''' Shortcuts go through PerformClick, so Escape, F2 and F3 take the same path as clicking Exit,
    ''' Save-and-New and Save-and-Close.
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
        Me.FormLoadEvents()
    End Sub
#End Region

#Region "TextBoxes KeyDown Events"
    ''' <summary>
    ''' Enter acts like Tab in these boxes. The key is marked handled and suppressed so the box
    ''' itself never receives it.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAcceptLevel.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "Funcation Procedures"

    ''' <summary>
    ''' Nothing is written unless validation passes, and the form neither closes nor clears when the
    ''' insert or update fails. In view mode neither branch of the Select runs, but the close/clear
    ''' and refresh steps still do.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Validating_() = False Then Exit Sub

        Select Case FormMode_

            Case Enums.FrmNewEditModes.NewMode

                If INSERT_() = False Then Exit Sub

            Case Enums.FrmNewEditModes.EditMode

                If UPDATE_() = False Then Exit Sub

        End Select

        ' Save-and-New keeps the form open and resets the boxes for the next entry through
        ' CLEAR_DATA_.
        If IsCloseAfterSave_ = True Then
            'Close the form
            Me.Close()

        Else
            'Clear the data
            Me.CLEAR_DATA_()

        End If

        'Refresh Form AC_FrmSelectAcceptDocLevel
        Select Case CalledFormName_

            Case "AC_FrmSelectAcceptDocLevel"

                If My.Forms.AC_FrmSelectAcceptDocLevel.Visible = True Then
                    Call My.Forms.AC_FrmSelectAcceptDocLevel.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        ' After the grid is refilled, this moves the grid back to the edited row
                        ' by matching its RowID column against RowID_. New mode skips this step.
                        Call My.Forms.AC_FrmSelectAcceptDocLevel.GridEX1.Find(My.Forms.AC_FrmSelectAcceptDocLevel.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Normalizes the three boxes in place, so INSERT_ and UPDATE_ save exactly the text that was
    ''' checked. Rules are checked in order; the first one broken shows an error, focuses its box
    ''' and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        'Check All Rules And Show Error Message If Any Rule Violated
        Dim Ac_AcceptDocNo As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel

        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtAcceptLevel.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtAcceptLevel.Text.Trim())
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtAcceptLevel.Text = WelmeviaValidation.Validating.GetFarsi(txtAcceptLevel.Text.Trim())
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        '---------------------------------------------------------------------
        If txtRowName.Text.Trim() = "" Then
            Msg.Err("نام سطح تایید را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        If Ac_AcceptDocNo.IsUnique_RowName(txtRowName.Text.Trim(), RowID_) = False Then
            Msg.Err("نام سطح تایید تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        '---------------------------------------------------------------------
        If txtAcceptLevel.Text.Trim() = "" Then
            Msg.Err("شماره سطح تایید را وارد کنید", "خطا")
            txtAcceptLevel.Focus()
            Return False
        End If

        ' IsNumeric accepts forms such as "1.5", so the later checks are still needed.
        If IsNumeric(txtAcceptLevel.Text) = False Then
            Msg.Err("شماره سطح تایید صحیح نمی باشد", "خطا")
            txtAcceptLevel.Focus()
            Return False
        End If

        ' The level must lie from 1 to 99. The Integer conversion rounds decimals, so "99.6"
        ' becomes 100 and is rejected here, while "1.5" becomes 2, passes the range checks and is
        ' caught by the "." check below.
        If CType(txtAcceptLevel.Text(), Integer) <= 0 Then
            Msg.Err("شماره سطح تایید صحیح نمی باشد", "خطا")
            txtAcceptLevel.Focus()
            Return False
        End If

        If CType(txtAcceptLevel.Text(), Integer) >= 100 Then
            Msg.Err("شماره سطح تایید صحیح نمی باشد", "خطا")
            txtAcceptLevel.Focus()
            Return False
        End If

        If txtAcceptLevel.Text.Contains(".") Then
            Msg.Err("شماره سطح تایید صحیح نمی باشد", "خطا")
            txtAcceptLevel.Focus()
            Return False
        End If

        ' The uniqueness check receives RowID_ along with the level, as IsUnique_RowName does for
        ' the name.
        If Ac_AcceptDocNo.IsUnique_AcceptLevel(CLng(txtAcceptLevel.Text.Trim()), RowID_) = False Then
            Msg.Err("شماره سطح تایید تکراری می باشد", "خطا")
            txtAcceptLevel.Focus()
            Return False
        End If

        ' Return
        Return True
    End Function
    ''' <summary>
    ''' Clears the shared error state, then inserts inside a transaction. If Insert_ returns False,
    ''' Exit Try skips Commit. If it throws, the message goes into Err_.ErrDesc. Either way
    ''' IsSuccessfull stays False and the shared error message is shown.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsSuccessfull As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TR As SqlClient.SqlTransaction
        Try

            'Open Connection
            Cn.Open()

            'Begin Transaction
            TR = Cn.BeginTransaction

            ' A fresh unique identifier is passed along with the new row to Insert_.
            Dim Temp_UniqueID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()

            Dim Ac_AcceptDocNo As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel(TR, Cn)

            If Ac_AcceptDocNo.Insert_(txtRowName.Text, CType(txtAcceptLevel.Text(), Integer), txtRowDesc.Text, Temp_UniqueID) = False Then
                Exit Try
            End If

            TR.Commit()
            IsSuccessfull = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        ' Runs on both success and failure; a transaction that was never committed leaves nothing
        ' saved once the connection closes.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        TR = Nothing
        Cn = Nothing

        If IsSuccessfull = False Then ERP_Common.PublicVariables.Err_.MsgErr()

        Return IsSuccessfull
    End Function
    ''' <summary>
    ''' Same transaction and error pattern as INSERT_, but updates the row given by RowID_ and
    ''' passes no unique identifier.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsSuccessfull As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TR As SqlClient.SqlTransaction
        Try

            'Open Connection
            Cn.Open()

            'Begin Transaction
            TR = Cn.BeginTransaction

            Dim Ac_AcceptDocNo As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel(TR, Cn)

            If Ac_AcceptDocNo.Update_(RowID_, txtRowName.Text, CType(txtAcceptLevel.Text(), Integer), txtRowDesc.Text) = False Then
                Exit Try
            End If

            TR.Commit()
            IsSuccessfull = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()
        TR = Nothing
        Cn = Nothing

        If IsSuccessfull = False Then ERP_Common.PublicVariables.Err_.MsgErr()

        Return IsSuccessfull
    End Function

    ''' <summary>
    ''' Fills the boxes from the row with RowID_. A null column becomes "", and if no row is found
    ''' the boxes keep their current text.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Ac_AcceptDocNo As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel
        Dim dt As New DataTable
        dt = Ac_AcceptDocNo.Select_By_RowID(RowID_)

        If dt.Rows.Count > 0 Then
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            txtAcceptLevel.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("AcceptLevel"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
        End If

        dt = Nothing
        Ac_AcceptDocNo = Nothing
    End Sub
    ''' <summary>
    ''' The three-character limit fits levels up to 99 but still allows entries such as "1.5", which
    ''' Validating_ rejects.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        txtAcceptLevel.MaxLength = 3

        Select Case FormMode_

            Case Enums.FrmNewEditModes.NewMode

                Me.Text = "افزودن سطح تایید سند حسابداری"

                Me.Show_New_AcceptLevel()

            Case Enums.FrmNewEditModes.EditMode

                Me.Text = "ویرایش سطح تایید سند حسابداری"
                ' In edit mode only Save-and-Close stays enabled.
                btnSaveAndNew.Enabled = False

                Me.SHOW_INFO_()

            Case Enums.FrmNewEditModes.ViewMode

                Me.Text = "مشاهده سطح تایید سند حسابداری"
                ' View mode turns off both save buttons and makes every box read-only, tinted and
                ' skipped by Tab.
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                txtAcceptLevel.ReadOnly = True
                txtAcceptLevel.BackColor = System.Drawing.SystemColors.Info
                txtAcceptLevel.TabStop = False

                txtRowName.ReadOnly = True
                txtRowName.BackColor = System.Drawing.SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False

                Me.SHOW_INFO_()

            Case Else

        End Select

        ' The form cannot be resized smaller than its size at load.
        Me.MinimumSize = Me.Size

        Call Me.SetUserAccess()
        Call Me.LoadSettings()

    End Sub
    ''' <summary>
    ''' Clears the name and description. In new mode the level box is refilled with the next
    ''' suggested number instead of being left empty; focus returns to the name box.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            Me.Show_New_AcceptLevel()
        End If

        txtRowName.Focus()
    End Sub

    ''' <summary>
    ''' Asks the database layer for the next level number. Any exception is swallowed, so loading
    ''' and clearing go on and the box keeps its previous text.
    ''' </summary>
    Private Sub Show_New_AcceptLevel()
        Try

            Dim Ac_AcceptDocNo As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel
            txtAcceptLevel.Text = Ac_AcceptDocNo.Get_New_AcceptLevel().ToString()

        Catch ex As Exception

        End Try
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
