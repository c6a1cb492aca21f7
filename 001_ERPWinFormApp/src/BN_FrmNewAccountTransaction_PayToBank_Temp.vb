Imports WelmeviaLibrary.Msg
Imports ERP_Common.PublicVariables
Imports System.Drawing
Imports ERP_DatabaseLayer.Banking.BN_AccountTransaction
Imports ERP_Common.PublicVariables.Err_
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation
Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer
''' <summary>
''' Dialog used as a round trip: the caller sets Return_INFO before showing it, and after it closes
''' reads IsSelected and, if that is True, the edited Return_INFO.
''' </summary>
Public Class BN_FrmNewAccountTransaction_PayToBank_Temp


    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.LoadData
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Holds the details shown on load; on confirm it is overwritten with the tidied textbox text.
    ''' </summary>
    Private Return_INFO_ As PayTo_INFO
    ''' <summary>
    ''' Stays False unless SaveData passed validation, so the caller can tell confirm apart from
    ''' Exit, Esc or the close box.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    ''' <summary>
    ''' Runs on every close path, confirm or cancel alike.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' KeyPreview is True, so the form sees keys before the focused control; Escape goes through
    ''' btnExit so it closes exactly as a click does.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
            Case Keys.Insert
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter moves focus in tab order (bank 2, branch 3, account 4, name 5, confirm 6), so the
    ''' fields can be filled in sequence; suppressing the key stops it reaching the textbox.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPayToPersonName.KeyDown, txtPayToBranch.KeyDown, txtPayToBank.KeyDown, txtPayToAccountNo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    Private Sub SaveData()
        ' Validation runs first because it rewrites the textboxes, so the values copied below are
        ' the cleaned ones.
        If Validating_() = False Then
            Exit Sub
        End If

        Return_INFO_.PayToAccountNo = txtPayToAccountNo.Text
        Return_INFO_.PayToBank = txtPayToBank.Text
        Return_INFO_.PayToBranch = txtPayToBranch.Text
        Return_INFO_.PayToPersonName = txtPayToPersonName.Text

        ' Set before Close so the flag is already True when FormClosing and the caller read it.
        IsSelected_ = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Normalises all four fields, then checks them in screen order and stops at the first empty
    ''' one, focusing it; with bank and name both blank only the bank is reported. Example: a bank
    ''' of three spaces trims to "", fails, and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean

        ' Trimmed before extra blanks are removed, and written back so the user sees the text that
        ' will be returned.
        txtPayToPersonName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToPersonName.Text.Trim)
        txtPayToBank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToBank.Text.Trim)
        txtPayToBranch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToBranch.Text.Trim)
        txtPayToAccountNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPayToAccountNo.Text.Trim)

        ' Second pass on the already collapsed text, trimmed again; the account number goes
        ' through it too.
        txtPayToPersonName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToPersonName.Text.Trim)
        txtPayToBank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToBank.Text.Trim)
        txtPayToBranch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToBranch.Text.Trim)
        txtPayToAccountNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPayToAccountNo.Text.Trim)

        '''''''''''''''''''''''''
        If txtPayToBank.Text.Trim.Length = 0 Then
            Err("نام بانک گیرنده را وارد نمایید", "خطا")
            txtPayToBank.Focus()
            Return False
        End If
        If txtPayToBranch.Text.Trim.Length = 0 Then
            Err("نام شعبه گیرنده را وارد نمایید", "خطا")
            txtPayToBranch.Focus()
            Return False
        End If
        If txtPayToAccountNo.Text.Trim.Length = 0 Then
            Err("شماره حساب گیرنده را وارد نمایید", "خطا")
            txtPayToAccountNo.Focus()
            Return False
        End If
        If txtPayToPersonName.Text.Trim.Length = 0 Then
            Err("نام صاحب حساب را وارد نمایید", "خطا")
            txtPayToPersonName.Focus()
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' SHOW_INFO_ reads this on load, so it must be set before the form is shown.
    ''' </summary>
    Public Property Return_INFO() As PayTo_INFO
        Get
            Return Return_INFO_
        End Get
        Set(ByVal value As PayTo_INFO)
            Return_INFO_ = value
        End Set
    End Property


    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

#Region "---------------------- All SubRutine --------------------------------------------------------------"
    ''' <summary>
    ''' Any exception while filling the textboxes leaves Success False, which leads to MsgErr
    ''' instead of a crash.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Success As Boolean = False
        Err_.ClearErr()
        Try
            txtPayToPersonName.Text = Return_INFO_.PayToPersonName
            txtPayToBank.Text = Return_INFO_.PayToBank
            txtPayToBranch.Text = Return_INFO_.PayToBranch
            txtPayToAccountNo.Text = Return_INFO_.PayToAccountNo
            Success = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Success = False Then
            Err_.MsgErr()
        End If
    End Sub

    Private Sub FormLoadEvents()
        ' MaxLength limits only what the user types, so longer values placed by SHOW_INFO_ are
        ' kept as they are.
        txtPayToBank.MaxLength = 50
        txtPayToBranch.MaxLength = 50
        txtPayToPersonName.MaxLength = 50
        txtPayToAccountNo.MaxLength = 50

        Set_ucf_Properties()
        SHOW_INFO_()

        ' Takes the size at load time as the smallest size the window can be resized to.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties()

    End Sub
    Private Sub CLEAR_DATA_()
    End Sub
    Private Sub LoadSettings()
        Try

        Catch Ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch Ex As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
