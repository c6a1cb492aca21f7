Imports ERP_Common
Imports ERP_DatabaseLayer
Imports DevComponents.DotNetBar.Controls
Imports MelriRia
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

''' <summary>
''' Lets a cashier pick a transaction by its two-digit operation code, typed in or chosen from a
''' lookup, and then hands off to the form for that code. Pressing Enter in the code box or clicking
''' Continue runs Validating_, which cleans the text in place and checks it. A Select Case then
''' sends the code to one Show helper. Each helper opens its target form as an MDI child of
''' GN_FrmMainERP and then closes this selector, so every successful dispatch also ends in
''' FormClosed and SaveSettings.
''' </summary>
Public Class BN_FrmNewAccountTransaction_1

    ''' <summary>
    ''' Read only once, in FormLoadEvents, so it must be set before the form is shown to have any
    ''' effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String = ""

#Region "Properties"
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region "Handles"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' KeyPreview is set to True in the designer, so Escape closes the form even while the code box
    ''' has focus.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Close()
            Case Keys.F2, Keys.Insert

            Case Keys.F3

        End Select
    End Sub
    Private Sub btnDo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDo.Click
        Try
            lblMSG.Text = ""
            ' Validating_ also writes the cleaned code back into the text box, so the CInt calls
            ' below parse the normalized text.
            If Not Validating_() Then Return

            ' A code that passes validation but matches no case, such as 99 or "-1", does nothing
            ' here, and the message label stays empty.
            Select Case CInt(txtBN_Fix_AccountTransactionType_RowCode.Text)
                ' Codes 10–12 and 20–22 all go to the same account-transaction form, and the
                ' numeric code is cast straight to the BN_Fix_AccountTransactionType enum. For
                ' example, 21 becomes the enum member whose value is 21.
                Case 10
                    ShowNewForm_1(CInt(txtBN_Fix_AccountTransactionType_RowCode.Text))
                Case 11
                    ShowNewForm_1(CInt(txtBN_Fix_AccountTransactionType_RowCode.Text))
                Case 12
                    ShowNewForm_1(CInt(txtBN_Fix_AccountTransactionType_RowCode.Text))
                Case 13
                    ' Code 13 only shows a notice directing the user to the cheque-collection
                    ' screen; no form opens and this selector stays open.
                    WelmeviaLibrary.Msg.Info("برای ثبت چکهای وصولی از بخش مربوط به اعلام وصول چکهای دریافتی استفاده نمایید", "توجه")
                Case 20
                    ShowNewForm_1(CInt(txtBN_Fix_AccountTransactionType_RowCode.Text))
                Case 21
                    ShowNewForm_1(CInt(txtBN_Fix_AccountTransactionType_RowCode.Text))
                Case 22
                    ShowNewForm_1(CInt(txtBN_Fix_AccountTransactionType_RowCode.Text))
                Case 30
                    ShowNewForm_2(CInt(txtBN_Fix_AccountTransactionType_RowCode.Text))
                Case 40
                    ' Code 40 goes to the transaction form BN_FrmNewAccountTransaction_3 and code
                    ' 80 to the account-ban form. Neither helper receives the code.
                    ShowEditForm_1()
                Case 80
                    ShowEditForm_2()
                Case 50
                    ShowNewForm_3(CInt(txtBN_Fix_AccountTransactionType_RowCode.Text))
            End Select
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    Private Sub txtBN_Fix_AccountTransactionType_RowCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBN_Fix_AccountTransactionType_RowCode.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key press stops the Enter from reaching the text box, and the
                ' form then runs the same path as clicking Continue.
                e.Handled = True
                e.SuppressKeyPress = True
                btnDo.PerformClick()
        End Select
    End Sub
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try


            Using Frm As New FrmForienKeySelector
            With Frm
                .ConnectionString = PublicVariables.CnString
                .TableName = "BN_Fix_AccountTransactionType"
                .FieldId = "RowID"
                .FieldDesc = "Caption"
                .FieldCode = "RowCode"
                .FieldCodeCaption = "کد عملیات"
                .FieldDescCaption = "شرح عملیات"
                .OrderByField = "RowCode"
                .ShowDialog()
                ' In a single-line If, both statements after the colon run only when ReturnId is
                ' not -1, so the focus also moves back to the code box only after a real pick,
                ' ready for Enter.
                If .ReturnId <> -1 Then txtBN_Fix_AccountTransactionType_RowCode.Text = .ReturnCode : txtBN_Fix_AccountTransactionType_RowCode.Focus()
            End With
            End Using
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub
#End Region

#Region "Sub & Functions"
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then WindowState = FormWindowState.Maximized
        ' Matches the exact-length-2 check in Validating_, so the user cannot type a longer code.
        txtBN_Fix_AccountTransactionType_RowCode.MaxLength = 2
        ' Clears the designer placeholder text of the label.
        lblMSG.Text = ""
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Function Validating_() As Boolean
        ' Trims the code and passes it through GetRemoveExtraBlank before the length and numeric
        ' checks. For example, " 12 " becomes "12" and passes.
        txtBN_Fix_AccountTransactionType_RowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBN_Fix_AccountTransactionType_RowCode.Text.Trim)
        If txtBN_Fix_AccountTransactionType_RowCode.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("کد عملیات را وارد کنید", "خطا")
            txtBN_Fix_AccountTransactionType_RowCode.Focus()
            Return False
        ElseIf txtBN_Fix_AccountTransactionType_RowCode.Text.Trim.Length <> 2 Then
            WelmeviaLibrary.Msg.Err("کد عملیات صحیح نیست", "خطا")
            txtBN_Fix_AccountTransactionType_RowCode.Focus()
            Return False
        ElseIf Not IsNumeric(txtBN_Fix_AccountTransactionType_RowCode.Text) Then
            WelmeviaLibrary.Msg.Err("کد عملیات صحیح نیست", "خطا")
            txtBN_Fix_AccountTransactionType_RowCode.Focus()
            Return False
        Else
            Return True
        End If
    End Function
    Private Sub ShowNewForm_1(ByVal BN_Fix_AccountTransactionType_ As Integer)
        With New BN_FrmNewAccountTransaction_2
            ' The form is shown without ShowDialog, so this method goes on to Close right away.
            ' The new form stays open under GN_FrmMainERP.
            .BN_Fix_AccountTransactionType_ID_ = CType(BN_Fix_AccountTransactionType_, ERP_Common.Enums.BN_Fix_AccountTransactionType)
            .CalledForm_ = Me
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Close()
    End Sub
    Private Sub ShowNewForm_2(ByVal BN_Fix_AccountTransactionType_ As Integer)
        With New BN_FrmNewChequeRecHForAccount
            .BN_Fix_AccountTransactionType_ID_ = CType(BN_Fix_AccountTransactionType_, ERP_Common.Enums.BN_Fix_AccountTransactionType)
            .CalledForm_ = Me
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Close()
    End Sub
    Private Sub ShowNewForm_3(ByVal BN_Fix_AccountTransactionType_ As Integer)
        With New BN_FrmNewLoanRequestH
            .CalledForm_ = Me
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Close()
    End Sub
    Private Sub ShowEditForm_1()
        ' Unlike the other helpers, this uses the VB default form instance rather than a new one,
        ' so repeated calls reuse that same instance while it is alive.
        With BN_FrmNewAccountTransaction_3
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Close()
    End Sub
    Private Sub ShowEditForm_2()
        ' Also uses the default form instance, and passes this selector as CalledForm_ before
        ' closing it.
        With BN_FrmEditAccountBanned
            .CalledForm_ = Me
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Close()
    End Sub
    Private Sub ShowViewForm()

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
