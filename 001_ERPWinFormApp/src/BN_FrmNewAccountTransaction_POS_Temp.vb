Option Explicit On
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicClasses
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.Msg

''' <summary>
''' A modal dialog that carries one POS deposit record in Return_INFO. Whatever Return_INFO holds
''' when the form loads is shown in the fields. After the form closes, the caller reads IsSelected
''' to tell a confirmation from a cancel, and reads Return_INFO for the entered values.
''' </summary>
Public Class BN_FrmNewAccountTransaction_POS_Temp
#Region "Variables"

    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.New_

    Public RowID_ As Long = -1

    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' Its fields are overwritten only by SaveData, and only after Validating_ passes, so a
    ''' cancelled dialog leaves them as they were loaded.
    ''' </summary>
    Private Return_INFO_ As ERP_DatabaseLayer.Banking.BN_AccountTransaction.POS_INFO

    Public Property Return_INFO() As ERP_DatabaseLayer.Banking.BN_AccountTransaction.POS_INFO
        Get
            Return Return_INFO_
        End Get
        Set(ByVal value As ERP_DatabaseLayer.Banking.BN_AccountTransaction.POS_INFO)
            Return_INFO_ = value
        End Set
    End Property

    ''' <summary>
    ''' Stays False when the form is closed by Exit, Escape or the title bar. Only SaveData sets it
    ''' True, just before closing.
    ''' </summary>
    Private IsSelected_ As Boolean = False

    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property


#End Region

#Region "Form Event"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub


    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' The designer sets KeyPreview, so this handler sees keys before the focused control. Escape
    ''' goes through btnExit so that a keyboard cancel takes the same path as the button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2

            Case Windows.Forms.Keys.F3

            Case Windows.Forms.Keys.Insert

            Case Else

        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts like Tab. SuppressKeyPress keeps the Enter from reaching the text box. Following
    ''' the designer tab order (bank 1, card 2, owner 3, confirm 4), Enter in the owner name moves
    ''' focus to the confirm button.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPOS_CardNo.KeyDown, txtPOS_Bank.KeyDown, txtPOS_AccountOwnerName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "AddNew"
    ''' <summary>
    ''' The values are copied from the text boxes after Validating_ has rewritten them, so the
    ''' caller receives the cleaned text. ReturnId is a Double and is narrowed to Long here.
    ''' </summary>
    Private Sub SaveData()
        If Not Validating_() Then
            Exit Sub
        End If
        Return_INFO_.TR_BankAccountPOS_ID = CLng(ucfTR_BankAccountPOS.ReturnId)
        Return_INFO_.POS_AccountOwnerName = txtPOS_AccountOwnerName.Text
        Return_INFO_.POS_Bank = txtPOS_Bank.Text
        Return_INFO_.POS_CardNo = txtPOS_CardNo.Text
        IsSelected_ = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' First rewrites all three text boxes in place, even if a later check fails. Then it checks
    ''' selector, bank, card number and owner in that order. At the first failure it shows a
    ''' message, focuses that control and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        txtPOS_AccountOwnerName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPOS_AccountOwnerName.Text.Trim)
        txtPOS_Bank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPOS_Bank.Text.Trim)
        txtPOS_CardNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPOS_CardNo.Text.Trim)

        txtPOS_AccountOwnerName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPOS_AccountOwnerName.Text.Trim)
        txtPOS_Bank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPOS_Bank.Text.Trim)
        txtPOS_CardNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtPOS_CardNo.Text.Trim)

        ' -1 is also the designer's initial ReturnId, so an untouched selector fails here.
        If ucfTR_BankAccountPOS.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("پوز بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccountPOS.Focus()
            Return False
        End If

        ' The length is checked after cleanup, so a box holding only spaces counts as empty.
        If txtPOS_Bank.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("نام بانک را وارد نمایید", "خطا")
            txtPOS_Bank.Focus()
            Return False
        End If

        If txtPOS_CardNo.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("شماره کارت را وارد نمایید", "خطا")
            txtPOS_CardNo.Focus()
            Return False
        End If
        If txtPOS_AccountOwnerName.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("نام صاحب حساب را وارد نمایید", "خطا")
            txtPOS_AccountOwnerName.Focus()
            Return False
        End If

        Return True
    End Function
#End Region

#Region "Show Info"

    ''' <summary>
    ''' Clears any earlier error first. If any assignment throws, the exception is swallowed and
    ''' reported once through Err_.MsgErr.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim ST_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            ucfTR_BankAccountPOS.ID = Return_INFO_.TR_BankAccountPOS_ID
            txtPOS_AccountOwnerName.Text = Return_INFO_.POS_AccountOwnerName
            txtPOS_Bank.Text = Return_INFO_.POS_Bank
            txtPOS_CardNo.Text = Return_INFO_.POS_CardNo

            ST_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not ST_ Then
            PublicVariables.Err_.MsgErr()
        End If
    End Sub
#End Region

#Region "Other Functions"
    ''' <summary>
    ''' The selector's connection string and filter are set before SHOW_INFO_ assigns its ID.
    ''' MinimumSize is taken from the design size so the dialog cannot shrink below it.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' MaxLength limits only typed input. Text assigned by SHOW_INFO_ is not cut to these
        ' lengths.
        txtPOS_Bank.MaxLength = 100
        txtPOS_CardNo.MaxLength = 50
        txtPOS_AccountOwnerName.MaxLength = 100

        Set_ucf_Properties()

        SHOW_INFO_()

        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Limits the selector to the current company's terminals. For example, company RowID 5 gives
    ''' "(GN_Company_ID = 5) " followed by a line break.
    ''' </summary>
    Private Sub Set_ucf_Properties()
        Dim WhereClause As String
        With ucfTR_BankAccountPOS
            .ConnectionString = PublicVariables.CnString

            WhereClause = ""

            WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = WhereClause
        End With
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
