#Region "1-Imports"
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports ERP_Common
Imports ERP_DatabaseLayer.Defines
Imports ERP_DatabaseLayer.BasicValues
Imports ERP_DatabaseLayer.Banking
#End Region

''' <summary>
''' A modal entry dialog that works on one Draft_INFO value. It fills its controls from Return_INFO
''' when loaded and writes the cleaned entries back only when confirmation passes every check.
''' IsSelected becomes True on that path alone, so closing with the exit button, Escape or the
''' window box leaves it False.
''' </summary>
Public Class BN_FrmNewAccountTransaction_Draft_Temp

#Region "2-Properties"
    ' ---------------------------------------------------------------------------------
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes
    Public RowID_ As Long = -1
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' This value serves both ways. SHOW_INFO_ reads it at load to prefill the controls, and
    ''' SaveData overwrites its fields on confirm, so assign Return_INFO before the form loads if
    ''' the fields should start filled.
    ''' </summary>
    Private Return_INFO_ As BN_AccountTransaction.Draft_INFO
    ''' <summary>
    ''' Set to True only in SaveData, after Validating_ succeeds and just before the form closes.
    ''' </summary>
    Private IsSelected_ As Boolean = False
#End Region

#Region "3-Form Controls Information"
    Public Property Return_INFO() As BN_AccountTransaction.Draft_INFO
        Get
            Return Return_INFO_
        End Get
        Set(ByVal Value As BN_AccountTransaction.Draft_INFO)
            Return_INFO_ = Value
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property
#End Region

#Region "4-Form Main Events"
    ' ---------------------------------------------------------------------------------

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        Call SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.SaveSettings()
    End Sub

    ''' <summary>
    ''' The designer sets KeyPreview, so the form sees these keys before the focused control does.
    ''' Escape goes through btnExit so that both ways out share one close path. F2, F3 and Insert
    ''' are caught but do nothing.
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
        Call Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab in the entry fields. Handled and SuppressKeyPress stop the Enter
    ''' keystroke from reaching the control itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDraftPersonName.KeyDown, txtDraftBranch.KeyDown, txtDraftBank.KeyDown, txtDraftNo.KeyDown, maskDraftFDate.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "5-Form Main Methods"
    ' ---------------------------------------------------------------------------------

    Private Sub SaveData()
        ' Validating_ rewrites the text boxes with cleaned text, so the values copied below are
        ' the cleaned ones. A failed check exits before any field of Return_INFO_ changes.
        If Validating_() = False Then Exit Sub

        Return_INFO_.DraftBank = txtDraftBank.Text
        Return_INFO_.DraftBranch = txtDraftBranch.Text
        Return_INFO_.DraftFDate = maskDraftFDate.Text
        Return_INFO_.DraftNo = txtDraftNo.Text
        Return_INFO_.DraftPersonName = txtDraftPersonName.Text
        ' The selector reports -1 when nothing is picked, and Validating_ has already rejected
        ' that case.
        Return_INFO_.TR_BankAccount_ID = CLng(ucfTR_BankAccount.ReturnId)

        IsSelected_ = True
        Me.Close()
    End Sub

    Private Function Validating_() As Boolean
        ' Each box is trimmed and passed through GetRemoveExtraBlank, then trimmed again and
        ' passed through GetFarsi. The result goes back into the box so the user sees exactly what
        ' will be returned.
        txtDraftPersonName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDraftPersonName.Text.Trim)
        txtDraftBank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDraftBank.Text.Trim)
        txtDraftBranch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDraftBranch.Text.Trim)
        txtDraftNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDraftNo.Text.Trim)

        txtDraftPersonName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDraftPersonName.Text.Trim)
        txtDraftBank.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDraftBank.Text.Trim)
        txtDraftBranch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDraftBranch.Text.Trim)
        txtDraftNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDraftNo.Text.Trim)

        ' Checks run in the on-screen order, from account down to sender name. Each one stops at
        ' the first failure, shows a message and focuses the field at fault.
        If ucfTR_BankAccount.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            Me.ucfTR_BankAccount.Focus()
            Return False
        End If

        ' Test_Date returns text that is used as the error message. Any non-empty result rejects
        ' the date, and the same call is repeated to get the message.
        If WelmeviaLibrary.FarsiDate.Test_Date(Me.maskDraftFDate.Text) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(Me.maskDraftFDate.Text), "خطا")
            Me.maskDraftFDate.Focus()
            Return False
        End If

        If txtDraftNo.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("شماره حواله را وارد نمایید", "خطا")
            txtDraftNo.Focus()
            Return False
        End If

        If txtDraftBank.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("نام بانک فرستنده را وارد نمایید", "خطا")
            txtDraftBank.Focus()
            Return False
        End If


        If txtDraftBranch.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("نام شعبه فرستنده را وارد نمایید", "خطا")
            txtDraftBranch.Focus()
            Return False
        End If

        If txtDraftPersonName.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("نام فرستنده حواله را وارد نمایید", "خطا")
            txtDraftPersonName.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub SHOW_INFO_()
        Dim IsRecordFill_OK As Boolean = False
        ' Err_ is cleared first, and MsgErr below is called only when filling the controls did not
        ' complete.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            ' Any exception here stops the remaining assignments. It is swallowed, and
            ' IsRecordFill_OK stays False.
            ucfTR_BankAccount.ID = Return_INFO_.TR_BankAccount_ID
            txtDraftPersonName.Text = Return_INFO_.DraftPersonName
            txtDraftBank.Text = Return_INFO_.DraftBank
            txtDraftBranch.Text = Return_INFO_.DraftBranch
            ' The stored text is placed into the "0000/00/00" mask set in the designer.
            maskDraftFDate.Text = Return_INFO_.DraftFDate
            txtDraftNo.Text = Return_INFO_.DraftNo

            ' ---
            IsRecordFill_OK = True

        Catch Ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Ex.Message
        End Try

        If IsRecordFill_OK = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Sub

#End Region

#Region "6-Form Utility Function"

    ' ---------------------------------------------------------------------------------

    Private Sub FormLoadEvents()
        ' These limits cap what the user can type into the four fields.
        txtDraftBank.MaxLength = 50
        txtDraftBranch.MaxLength = 50
        txtDraftNo.MaxLength = 50
        txtDraftPersonName.MaxLength = 100

        ' This runs before SHOW_INFO_, so the selector already has its connection string and
        ' company filter when its ID is assigned.
        Call Set_ucf_Properties()

        Me.SHOW_INFO_()

        ' ---
        Me.MinimumSize = Me.Size
        Me.SetUserAccess()
        Me.LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties()
        Dim WhereClause As String
        With Me.ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString
            WhereClause = ""
            ' Only accounts of the current company are offered. For company RowID 7 the filter
            ' reads "(GN_Company_ID = 7) " followed by a line break.
            WhereClause += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
        End With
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
