' Edits one cheque book page: it loads the page's serial, description and void flag by RowID_,
' lets the user change the description and void flag, and writes the changes back inside a
' transaction. The caller sets FormMode_, RowID_ and CalledFormName_ before showing the form,
' because Load and SaveData read them. After a successful save the form closes and, if the
' selection form that opened it is still visible, refreshes its grid and reselects the edited row.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Public Class TR_FrmNewChequeBookPage

    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Key of the page row. The same value drives the lookup in SHOW_INFO_, the usage check, the
    ''' update and the grid reselection.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only the value "TR_FrmSelectChequeBookPage" triggers a grid refresh after saving. Any other
    ''' value skips the refresh.
    ''' </summary>
    Public CalledFormName_ As String = ""

#Region "FORM EVENTS"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' PerformClick runs the same handler as a mouse click, and only when the button can be
    ''' selected. So in view mode, where btnSaveAndClose is disabled, F3 saves nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts like Tab here, and suppressing the key press keeps the Enter key from reaching
    ''' the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtSerial.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region


    ''' <summary>
    ''' Validation runs first and aborts the save. In edit mode a failed UPDATE_ also aborts, so the
    ''' form stays open and the grid is not refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        Dim Result01_ As Boolean = False
        Select Case (FormMode_)
            Case Enums.FrmNewEditModes.NewMode
            Case Enums.FrmNewEditModes.EditMode
                Result01_ = UPDATE_()
                If Result01_ = False Then Exit Sub
        End Select

        If IsCloseAfterSave_ = True Then Me.Close() Else CLEAR_DATA_()

        ' The code still runs after Me.Close, so RowID_ and FormMode_ remain readable for
        ' refreshing the caller.
        Select Case CalledFormName_
            Case "TR_FrmSelectChequeBookPage"
                If TR_FrmSelectChequeBookPage.Visible = True Then
                    TR_FrmSelectChequeBookPage.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        ' After Fill_Grid reloads the rows, this searches the RowID column for the
                        ' saved key so the edited row becomes current again.
                        TR_FrmSelectChequeBookPage.GridEX1.Find(TR_FrmSelectChequeBookPage.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
        End Select
    End Sub
    Private Function Validating_() As Boolean
        Dim obj_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage

        ' The cleaned description is written back to the text box, so the saved text is the
        ' normalized text.
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' Both operands are Booleans, so And evaluates the existence query even when the box is
        ' unchecked. Voiding is refused only when the page is already used in ChequePayH and the
        ' box is checked.
        If (obj_.IsExist_In_TR_ChequePayH(RowID_) And chkIsVoid.Checked) = True Then
            Msg.Err("این برگه در چکها استفاده شده است.امکان ابطال آن وجود ندارد", "خطا")
            chkIsVoid.Focus()
            Return False
        End If

        Return True
    End Function
    ' Only For Edit
    Private Function UPDATE_() As Boolean
        ' Saved becomes True only after Update_ returns True and the commit succeeds. Any
        ' exception shows its message and leaves Saved False.
        Dim Saved As Boolean = False

        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction
            Dim obj_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage(Tr, Cn)
            If obj_.Update_(RowID_, chkIsVoid.Checked, txtRowDesc.Text) = True Then
                Tr.Commit()
                Saved = True
            End If
        Catch objException As Exception
            Msg.Err(objException.Message, "خطا")
        Finally
        End Try
        ' The close sits after the Try block, so it runs on both the success path and the
        ' exception path.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing : Cn = Nothing

        Return Saved
    End Function
    Private Sub SHOW_INFO_()
        Dim obj_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
        Dim _Tb As New DataTable
        ' Only the first returned row is used. If no row matches, the controls keep their current
        ' values.
        _Tb = obj_.Select_By_RowID(RowID_)
        If _Tb.Rows.Count > 0 Then
            txtSerial.Text = WelmeviaValidation.Validating.GetStringValue(_Tb.Rows(0).Item("Serial"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(_Tb.Rows(0).Item("RowDesc"), "")
            ' GetStringValue and GetBooleanValue take defaults of "" and False for the case where
            ' the column value cannot be read as that type.
            chkIsVoid.Checked = WelmeviaValidation.Validating.GetBooleanValue(_Tb.Rows(0).Item("IsVoid"), False)
        End If
        _Tb = Nothing : obj_ = Nothing
    End Sub

    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtSerial.ReadOnly = True : txtSerial.BackColor = SystemColors.Info : txtSerial.TabStop = False
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode

            Case Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش برگه چک"
                SHOW_INFO_()
                Dim tmp_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
                ' The void box is disabled up front when the page is already used. Validating_
                ' repeats the check at save time.
                If tmp_.IsExist_In_TR_ChequePayH(RowID_) = True Then
                    chkIsVoid.Enabled = False
                End If
            Case Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده برگه چک"
                btnSaveAndClose.Enabled = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = SystemColors.Info : txtRowDesc.TabStop = False
                chkIsVoid.Enabled = False
                SHOW_INFO_()
        End Select

        ' The form's size after the mode adjustments becomes its minimum size, so the user cannot
        ' shrink the form below the size it opens at.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub CLEAR_DATA_()
    End Sub
    Private Sub LoadSettings()
        Try

        Catch objException As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try

        Catch objException As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub

End Class
