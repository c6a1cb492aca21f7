Imports DevComponents.DotNetBar
Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Public Class BN_FrmNewAccountBookPage

    ''' <summary>
    ''' Set by the caller before the form is shown. EditMode loads the page and saves it, ViewMode
    ''' loads it read-only, and in EmptyMode nothing is loaded and SaveData writes nothing.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.EmptyMode
    ''' <summary>
    ''' Key of the page row, passed to Select_By_RowID, Get_IsUsed, Update_ and the grid search. It
    ''' stays -1 unless the caller sets it.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' After a save, the calling grid is refreshed only when this is a BN_FrmSelectAccountBook.
    ''' </summary>
    Public CalledForm_ As Form = Nothing


#Region "Buttons"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

#End Region

#Region "Form"

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' KeyPreview is on in the designer, so these keys reach the form whatever control has focus.
    ''' Esc and F3 go through the buttons' click handlers rather than calling Close or SaveData
    ''' directly.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2

            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab. SuppressKeyPress keeps the key from reaching the text box, and SendKeys
    ''' then moves focus to the next control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSerial.KeyDown, txtRowDesc.KeyDown, txtBanReason.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' The order is validate, write (EditMode only), close or clear, then refresh the caller. If
    ''' UPDATE_ returns False the method exits early, so the form stays open with the user's input
    ''' and the caller is not refreshed. Close does not end this method, so the refresh below still
    ''' runs after the form closes.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case FrmNewEditModes.EmptyMode
            Case FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select

        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is BN_FrmSelectAccountBook Then
                Dim frm As BN_FrmSelectAccountBook = CalledForm_
                If frm.Visible = True Then
                    frm.Fill_Grid_2()
                    If FormMode_ = FrmNewEditModes.EditMode Then
                        ' After Fill_Grid_2 reloads the grid, the row whose RowID equals RowID_ is
                        ' found again so the edited page stays current.
                        frm.GridEX2.Find(frm.GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                    
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Besides checking, this rewrites the text boxes in place. The cleaned text is what UPDATE_
    ''' saves, and it is what the user sees even when a check fails.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim db As New ERP_DatabaseLayer.Banking.BN_AccountBookPage

        ' The reason is cleared before cleaning when the page is not blocked, so only blocked
        ' pages can carry a reason.
        If chkIsBanned.Checked = False Then
            txtBanReason.Text = ""
        End If

        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtBanReason.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBanReason.Text.Trim)

        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        txtBanReason.Text = WelmeviaValidation.Validating.GetFarsi(txtBanReason.Text)

        ' Serial checks, for example: "12a" fails IsNumeric, "0" or "-3" fails the positive check,
        ' and "12.5" passes both but fails the decimal-point check.
        If IsNumeric(txtSerial.Text) = False Then
            Msg.Err("سریال برگه صحیح نمی باشد", "خطا")
            txtSerial.Focus()
            Return False
        End If

        If CDbl(txtSerial.Text) <= 0 Then
            Msg.Err("سریال برگه صحیح نمی باشد", "خطا")
            txtSerial.Focus()
            Return False
        End If

        If txtSerial.Text.Contains(".") = True Then
            Msg.Err("سریال برگه صحیح نمی باشد", "خطا")
            txtSerial.Focus()
            Return False
        End If

        ' Get_IsUsed is queried once for each check. A used page can still be saved when both the
        ' void and blocked boxes are clear.
        If db.Get_IsUsed(RowID_) = True And chkIsVoid.Checked = True Then
            Msg.Err("این برگه استفاده شده است.امکان ابطال آن وجود ندارد", "خطا")
            chkIsVoid.Focus()
            Return False
        End If

        If db.Get_IsUsed(RowID_) = True And chkIsBanned.Checked = True Then
            Msg.Err("این برگه استفاده شده است.امکان مسدود کردن آن وجود ندارد", "خطا")
            chkIsBanned.Focus()
            Return False
        End If

        ' Because the reason was emptied above when the box is clear, this requires a reason only
        ' for blocked pages.
        If chkIsBanned.Checked = True And txtBanReason.Text.Trim = "" Then
            Msg.Err("دلیل مسدودی را وارد کنید", "خطا")
            txtBanReason.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens its own connection so that the page update and the book update share one transaction.
    ''' On a False result Exit Try skips Commit, and any exception is shown and not rethrown, so every failure
    ''' path returns False with the work uncommitted.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim b As Boolean = False
        Dim cn As New SqlConnection(CnString)
        Dim tr As SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction

            Dim db As New ERP_DatabaseLayer.Banking.BN_AccountBookPage(tr, cn)
            ' Round-tripping through CDbl normalises the serial text, for example "00125" is
            ' stored as "125".
            Dim blnSuccess_0 As Boolean = db.Update_(RowID_, CStr(CDbl(txtSerial.Text)), chkIsVoid.Checked, chkIsBanned.Checked, txtBanReason.Text, txtRowDesc.Text)
            If blnSuccess_0 = False Then Exit Try

            Dim BN_AccountBook_ID As Int64 = db.Get_BN_AccountBook_ID(RowID_)

            Dim db1 As New ERP_DatabaseLayer.Banking.BN_AccountBook(tr, cn)
            ' Runs inside the same transaction as the page update, so the two writes commit
            ' together or not at all.
            Dim blnSuccess_1 As Boolean = db1.Update_IsFinished(BN_AccountBook_ID)
            If blnSuccess_1 = False Then Exit Try

               

            tr.Commit()
            b = True

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
        End Try

        ' Reached on success and failure alike, because the Catch block never rethrows.
        If cn.State = ConnectionState.Open Then cn.Close()

        tr = Nothing
        cn = Nothing

        Return b
    End Function

    ''' <summary>
    ''' Only the first returned row is used. If no row exists, the controls keep their current
    ''' values, and null columns fall back to "" or False.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim DB As New ERP_DatabaseLayer.Banking.BN_AccountBookPage
        Dim dt As New DataTable
        dt = DB.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            txtSerial.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("Serial"), "")
            txtBanReason.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("BanReason"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            chkIsVoid.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsVoid"), False)
            chkIsBanned.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsBanned"), False)
        End If
        dt = Nothing
        DB = Nothing
    End Sub

    Private Sub FormLoadEvents()

        ' Caps typed input. The serial is limited to 15 characters.
        txtBanReason.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtSerial.MaxLength = 15

        Select Case FormMode_
            Case FrmNewEditModes.EmptyMode

            Case FrmNewEditModes.EditMode
                Me.Text = "ویرایش برگه"
                SHOW_INFO_()
            Case FrmNewEditModes.ViewMode
                Me.Text = "مشاهده برگه"
                btnSaveAndClose.Enabled = False

                txtSerial.ReadOnly = True
                txtSerial.BackColor = SystemColors.Info
                txtSerial.TabStop = False

                txtBanReason.ReadOnly = True
                txtBanReason.BackColor = SystemColors.Info
                txtBanReason.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsVoid.Enabled = False
                chkIsBanned.Enabled = False
                SHOW_INFO_()
        End Select

        ' Runs after the mode-specific setup, so the form cannot be resized smaller than its
        ' designed size.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub CLEAR_DATA_()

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
