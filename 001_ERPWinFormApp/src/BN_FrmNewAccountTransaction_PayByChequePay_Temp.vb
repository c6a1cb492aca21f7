Imports ERP_Common
Imports WelmeviaLibrary

''' <summary>
''' Lets the user choose a bank account, a cheque book, an unused cheque page and a due date for a
''' cheque payment, and hands the result back through Return_INFO and IsSelected. On load, the bank
''' account selector is limited to the current company's active accounts, the cheque book filter is
''' built, and any values already in Return_INFO_ are shown. Picking a bank account clears the
''' cheque book and the page list and rebuilds the cheque book filter. Picking a cheque book reloads
''' the pages. Confirming validates the inputs, writes the control values into Return_INFO_, sets
''' IsSelected and closes, so the caller should read both after the dialog closes.
''' </summary>
Public Class BN_FrmNewAccountTransaction_PayByChequePay_Temp

    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Undefined
    ''' <summary>
    ''' Row of the cheque payment being edited; the cheque book filter and the page query leave this
    ''' row out, so the page it already uses still counts as available.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' The caller fills this before the form loads; SHOW_INFO_ reads it and SaveData overwrites its
    ''' fields.
    ''' </summary>
    Private Return_INFO_ As ERP_DatabaseLayer.Banking.BN_AccountTransaction.ChequePay_INFO
    Public Property Return_INFO() As ERP_DatabaseLayer.Banking.BN_AccountTransaction.ChequePay_INFO
        Get
            Return Return_INFO_
        End Get
        Set(ByVal value As ERP_DatabaseLayer.Banking.BN_AccountTransaction.ChequePay_INFO)
            Return_INFO_ = value
        End Set
    End Property

    ''' <summary>
    ''' Only SaveData sets this to True, after validation passes, so closing with Exit or Esc leaves
    ''' it False and the caller can tell a cancel from a confirm.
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


#Region "Button Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub
#End Region
#Region "Form Events"
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            ' KeyPreview is on, so Esc reaches the form from any control and closes the dialog
            ' through the Exit button.
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles maskFDate2.KeyDown, cboTR_ChequeBookPage_ID.KeyDown
        Select Case e.KeyCode
            ' Enter moves focus to the next control, as Tab would; SuppressKeyPress keeps the
            ' Enter key from also reaching the control.
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region
#Region "ucf Events"

    Private Sub ucfTR_BankAccount_selectedID_Changed() Handles ucfTR_BankAccount.selectedID_Changed
        ' Resetting the book to -1 and dropping the page list keeps a book or page from the
        ' previous account from being submitted; the filter is rebuilt afterwards so it uses the
        ' new account's ReturnId.
        Me.ucfTR_ChequeBook.ID = -1
        Me.cboTR_ChequeBookPage_ID.DataSource = Nothing
        Set_ucf_Properties_ucfTR_ChequeBook()
    End Sub

    Private Sub ucfTR_ChequeBook_selectedID_Changed() Handles ucfTR_ChequeBook.selectedID_Changed
        Me.cboTR_ChequeBookPage_ID.DataSource = Nothing
        Fill_Combo_cboTR_ChequeBookPage_ID()
    End Sub


#End Region
    Private Sub SaveData()
        If Validating_() = False Then Exit Sub

        Return_INFO_.FDate2 = Me.maskFDate2.Text
        Return_INFO_.TR_BankAccount_ID = Me.ucfTR_BankAccount.ReturnId
        Return_INFO_.TR_ChequeBook_ID = Me.ucfTR_ChequeBook.ReturnId
        ' This is the page's RowID, because Fill_Combo_cboTR_ChequeBookPage_ID sets ValueMember to
        ' RowID.
        Return_INFO_.TR_ChequeBookPage_ID = Me.cboTR_ChequeBookPage_ID.SelectedValue
        IsSelected_ = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' The checks run in this order: bank, book, page, date. The first failure shows a message,
    ''' focuses the control at fault and stops; a ReturnId of -1 means nothing is selected.
    ''' </summary>
    Private Function Validating_() As Boolean
        If Me.ucfTR_BankAccount.ReturnId = -1 Then
            Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            Me.ucfTR_BankAccount.Focus()
            Return False
        End If
        If Me.ucfTR_ChequeBook.ReturnId = -1 Then
            Msg.Err("دسته چک را انتخاب کنید", "خطا")
            Me.ucfTR_ChequeBook.Focus()
            Return False
        End If
        If Me.cboTR_ChequeBookPage_ID.SelectedIndex = -1 Then
            Msg.Err("شماره چک را انتخاب کنید", "خطا")
            Me.cboTR_ChequeBookPage_ID.Focus()
            Return False
        End If
        ' Test_Date's result is treated as error text: any non-empty value rejects the date and is
        ' shown to the user.
        If FarsiDate.Test_Date(Me.maskFDate2.Text) <> "" Then
            Msg.Err(FarsiDate.Test_Date(Me.maskFDate2.Text), "خطا")
            Me.maskFDate2.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The IDs are assigned from bank account down to page, following the dependency between the
    ''' selectors. Any exception is swallowed, IsOk stays False, and the shared error object reports
    ''' the failure.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim IsOk As Boolean = False

        PublicVariables.Err_.ClearErr()
        Try

            Me.ucfTR_BankAccount.ID = Return_INFO_.TR_BankAccount_ID
            Me.ucfTR_ChequeBook.ID = Return_INFO_.TR_ChequeBook_ID
            Me.cboTR_ChequeBookPage_ID.SelectedValue = Return_INFO_.TR_ChequeBookPage_ID
            Me.maskFDate2.Text = Return_INFO_.FDate2

            IsOk = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
        If IsOk = False Then PublicVariables.Err_.MsgErr()
    End Sub

    Private Sub FormLoadEvents()
        ' Connection strings and filters must be set before SHOW_INFO_ pushes the saved IDs into
        ' the selectors. MinimumSize then locks the form to its designed size.
        Set_ucf_Properties()
        Set_ucf_Properties_ucfTR_ChequeBook()
        SHOW_INFO_()
        MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

#Region "Property and Event Setting"

    Private Sub Set_ucf_Properties()
        With Me.ucfTR_BankAccount
            .ConnectionString = PublicVariables.CnString
            Dim strWhereClause As String
            strWhereClause = ""
            ' Example: if the current company's RowID is 5, the filter becomes "(GN_Company_ID =
            ' 5) AND (IsActive=1)".
            strWhereClause = strWhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            strWhereClause = strWhereClause & "AND (IsActive=1)" & vbCrLf

            .WhereClause = strWhereClause
        End With

    End Sub

    Private Sub Set_ucf_Properties_ucfTR_ChequeBook()
        With Me.ucfTR_ChequeBook
            .ConnectionString = PublicVariables.CnString
            Dim strWhereClause As String
            strWhereClause = ""
            strWhereClause = strWhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            ' Only books of the chosen account are listed; when no account is picked this gives
            ' TR_BankAccount_ID = -1. The subquery keeps only books that have a non-void page not
            ' used by any other cheque payment of this company.
            strWhereClause = strWhereClause & "AND (TR_BankAccount_ID = " & Me.ucfTR_BankAccount.ReturnId & ")" & vbCrLf
            strWhereClause = strWhereClause & "AND (RowID IN(SELECT CBP.TR_ChequeBook_ID FROM TR_ChequeBookPage CBP WHERE (CBP.GN_Company_ID=" & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") AND (CBP.IsVoid = 0)" & vbCrLf
            strWhereClause = strWhereClause & "AND (CBP.RowID NOT IN(SELECT CPH.TR_ChequeBookPage_ID FROM TR_ChequePayH CPH WHERE (CPH.GN_Company_ID=" & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") AND(CPH.RowID <>" & Me.RowID_ & " ) " & vbCrLf
            strWhereClause = strWhereClause & "))))" & vbCrLf
            .WhereClause = strWhereClause
        End With
    End Sub


    Private Sub Fill_Combo_cboTR_ChequeBookPage_ID()
        Me.cboTR_ChequeBookPage_ID.DataSource = Nothing

        Dim dt As DataTable
        With New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
            ' The pages come from the selected book, with RowID_ passed through so the edited
            ' payment's own page is kept; the combo shows each page's Serial and returns its
            ' RowID.
            dt = .Select_NotUsedPages(Me.ucfTR_ChequeBook.ReturnId, Me.RowID_, "")
        End With
        With Me.cboTR_ChequeBookPage_ID
            .DataSource = dt
            .ValueMember = "RowID"
            .DisplayMember = "Serial"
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
