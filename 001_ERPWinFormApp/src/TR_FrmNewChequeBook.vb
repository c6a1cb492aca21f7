' Lets the user add, edit or view a cheque book for a bank account, and keeps its page rows in
' step with it. On load, FormLoadEvents sets field limits and filters the bank account picker; in
' Edit or View mode it also fills the fields through SHOW_INFO_. A save runs SaveData, then
' Validating_, then INSERT_ or UPDATE_, and each of the last two writes the book plus one page row
' per serial inside a single SQL transaction. Validating_ may first regenerate the description
' through PreferRowNameBySystem, and the two share PreferredRowName_ to tell a system-made name
' from a typed one. After a save the form closes or clears, and a visible calling selection form
' has its grid refreshed.
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation

Public Class TR_FrmNewChequeBook

#Region " Public Variables... "
    ''' <summary>
    ''' Must be set before the form loads, because FormLoadEvents reads it to choose the title, the
    ''' locked controls and the account filter. SaveData reads it again to choose between insert and
    ''' update.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New_
    ''' <summary>
    ''' Id of the book to show or edit, and -1 for a new book. SHOW_INFO_, UPDATE_, the uniqueness
    ''' check and the grid search in SaveData all read it. INSERT_ declares its own local of the
    ''' same name, so this field stays unchanged after an insert.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Passed to the picker's ID on load as the preselected account. In Edit and View mode
    ''' SHOW_INFO_ then replaces it with the account stored on the book.
    ''' </summary>
    Public TR_BankAccount_ID_ As Int64 = -1
    ''' <summary>
    ''' Form that opened this one. Only a TR_FrmSelectChequeBook gets refreshed after a save;
    ''' Nothing or any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ' The description the system last made, so that one the user typed is kept on save.
    Private PreferredRowName_ As String = ""
#End Region

#Region " Form & Controls EventHandler... "

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        '------------------------------------------------------------------------- 
        Me.Close()
        '------------------------------------------------------------------------- 
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        '------------------------------------------------------------------------- 
        SaveData(False)
        '------------------------------------------------------------------------- 
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        '------------------------------------------------------------------------- 
        SaveData(True)
        '------------------------------------------------------------------------- 
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '------------------------------------------------------------------------- 
        SaveSettings()
        '------------------------------------------------------------------------- 
    End Sub

    ''' <summary>
    ''' The shortcuts go through PerformClick, which does nothing on a disabled button, so in View
    ''' mode F2 and F3 are ignored and in Edit mode F2 is ignored.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '------------------------------------------------------------------------- 
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2
                btnSaveAndNew.PerformClick()

            Case Keys.F3
                btnSaveAndClose.PerformClick()

        End Select
        '------------------------------------------------------------------------- 
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------------- 
        FormLoadEvents()
        '------------------------------------------------------------------------- 
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFirstSerial.KeyDown, txtSerialCount.KeyDown, txtRowName.KeyDown, txtSerialFixPart.KeyDown, txtRowDesc.KeyDown
        '------------------------------------------------------------------------- 
        Select Case e.KeyCode
            Case Keys.Enter
                ' The Enter key is swallowed so the text box never receives it, and a Tab
                ' keystroke is sent instead to move focus to the next control in tab order.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
        '------------------------------------------------------------------------- 
    End Sub

    Private Sub btnPreferRowName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreferRowName.Click
        '------------------------------------------------------------------------- 
        PreferRowNameBySystem()
        '------------------------------------------------------------------------- 
    End Sub

#End Region

#Region " Other Methods & Functions "

    ''' <summary>
    ''' Runs validation, then the insert or update chosen by FormMode_. Any failure returns early
    ''' with the fields untouched, so the user can correct them and save again.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '------------------------------------------------------------------------- 
        If Not Validating_() Then Return

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                If Not INSERT_() Then Return

            Case Enums.FrmNewEditModes.Edit_
                If Not UPDATE_() Then Return

        End Select
        '------------------------------------------------------------------------- 
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' Save and New clears only the text boxes and leaves the bank account picker as it is,
            ' so several books for one account can be entered in a row.
            CLEAR_DATA_()
        End If
        '------------------------------------------------------------------------- 
        If Not IsNothing(CalledForm_) Then
            ' Only a visible selection form is refreshed. Its grid is reloaded even after this
            ' form has closed, because Close does not end the running method.
            If TypeOf CalledForm_ Is TR_FrmSelectChequeBook Then
                Dim frm As TR_FrmSelectChequeBook = CalledForm_
                If frm.Visible Then
                    frm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit_ Then
                        ' In New mode RowID_ is still -1, so only an edited book is found and
                        ' selected again in the refreshed grid.
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
        '------------------------------------------------------------------------- 
    End Sub

    ''' <summary>
    ''' Cleans the two text fields in place and checks the fields in screen order. It stops at the
    ''' first problem, shows the error and focuses that control. It returns True only when every
    ''' check passes, including the database uniqueness check.
    ''' </summary>
    Private Function Validating_() As Boolean
        '------------------------------------------------------------------------- 
        Dim IsPreferredRowName_ As Boolean = (txtRowName.Text.Trim = "" OrElse txtRowName.Text = PreferredRowName_)
        ' An empty name, or one still equal to the last system-made name, is rebuilt from the
        ' current account and serials, so the name follows any serial changes. A name the user
        ' typed is left alone.
        If IsPreferredRowName_ Then btnPreferRowName.PerformClick()
        '------------------------------------------------------------------------- 
        Dim _chequebook As New TR_ChequeBook
        'اصلاح فاصله ها و کاراکتر هایی که عدم وجود آنها الزامی است
        '------------------------------------------------------------------------- 
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        ' Both fields pass through GetFarsi after the blanks are trimmed, so the text that is
        ' checked and saved is the converted text.
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        ' The cleanup trims the trailing space that PreferRowNameBySystem appends. Storing the
        ' cleaned text keeps the next comparison above matching; without it, a system-made name
        ' would be treated as typed on the next save.
        If IsPreferredRowName_ Then PreferredRowName_ = txtRowName.Text
        '------------------------------------------------------------------------- 
        If ucfTR_BankAccount.ReturnId = -1 Then
            Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccount.Focus()
            Return False
        End If

        If txtRowName.Text.Trim = "" Then
            Msg.Err("شرح دسته چک را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        If txtSerialFixPart.Text.Trim = "" Then
            Msg.Err("بخش  ثابت سریال را وارد کنید", "خطا")
            txtSerialFixPart.Focus()
            Return False
        End If

        ' IsNumeric alone accepts values such as "12.0" or "-5", so the two inner checks reject
        ' zero, negatives and any text containing a decimal point.
        If Not IsNumeric(txtFirstSerial.Text) Then
            Msg.Err("سریال اولین برگه صحیح نمی باشد", "خطا")
            txtFirstSerial.Focus()
            Return False
        Else
            ' The Text is compared to 0 through VB's implicit string-to-number conversion, which
            ' is safe here because IsNumeric has already passed.
            If txtFirstSerial.Text <= 0 Then
                Msg.Err("سریال اولین برگه صحیح نمی باشد", "خطا")
                txtFirstSerial.Focus()
                Return False
            End If
            ' For example, "1200.0" passes IsNumeric and the positive check but is rejected here.
            If txtFirstSerial.Text.Contains(".") Then
                Msg.Err("سریال اولین برگه صحیح نمی باشد", "خطا")
                txtFirstSerial.Focus()
                Return False
            End If
        End If

        If Not IsNumeric(txtSerialCount.Text) Then
            Msg.Err("تعداد برگه ها صحیح نمی باشد", "خطا")
            txtSerialCount.Focus()
            Return False
        Else
            ' Together with MaxLength 3 set on load, this limits a book to between 1 and 999
            ' pages.
            If txtSerialCount.Text <= 0 Then
                Msg.Err("تعداد برگه ها صحیح نمی باشد", "خطا")
                txtSerialCount.Focus()
                Return False
            End If
            If txtSerialCount.Text.Contains(".") Then
                Msg.Err("تعداد برگه ها صحیح نمی باشد", "خطا")
                txtSerialCount.Focus()
                Return False
            End If
        End If

        'بررسی تکراری بودن شرح دسته چک برای یک حساب بانکی
        '------------------------------------------------------------------------- 
        If Not _chequebook.IsUnique_RowName(txtRowName.Text.Trim, ucfTR_BankAccount.ReturnId, RowID_) Then
            ' The name must not already be used by another book of the same account. RowID_ is -1
            ' in New mode and the loaded book's id in Edit mode.
            Msg.Err("شرح دسته چک تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If
        '------------------------------------------------------------------------- 
        Return True
        '------------------------------------------------------------------------- 
    End Function

    ''' <summary>
    ''' Inserts the book and its pages in one transaction. Any exception is caught, its message is
    ''' shown and False is returned, and SaveData then returns with the form's data left in place.
    ''' </summary>
    Private Function INSERT_() As Boolean
        '------------------------------------------------------------------------- 
        Dim IsSuccessfull As Boolean = False
        '------------------------------------------------------------------------- 
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction
        '------------------------------------------------------------------------- 
Start:
        Try
            '............................................
            Cn.Open()
            '............................................
            Tr = Cn.BeginTransaction
            '............................................
            Dim UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier.ToString
            '............................................
            Dim _chequebook As New TR_ChequeBook(Tr, Cn)
            ' The fresh unique identifier is stored with the book, and the next line uses it to
            ' look up the RowID the database gave the new row. A False result jumps to Final
            ' without a commit, and the method returns False.
            If _chequebook.Insert_(ucfTR_BankAccount.ReturnId, txtRowName.Text, txtFirstSerial.Text, txtSerialFixPart.Text, txtSerialCount.Text, txtRowDesc.Text, UniqueIdentifier_) = False Then GoTo Final
            '............................................
            Dim RowID_ As Int64 = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeBook", UniqueIdentifier_)
            '............................................
            Dim _chequebookpage As New TR_ChequeBookPage(Tr, Cn)
            '............................................
            Dim _chequebook_serial As Double = txtFirstSerial.Text
            Dim _chequebook_serial_count As Integer = txtSerialCount.Text
            ' Creates one page per serial, counting up from the first serial. For example, first
            ' 500 and count 3 gives pages 500, 501 and 502.
            For i As Integer = 1 To _chequebook_serial_count
                If _chequebookpage.Insert_(RowID_, _chequebook_serial) = False Then GoTo Final
                _chequebook_serial += 1
            Next
            '............................................
            Tr.Commit()
            '............................................
            IsSuccessfull = True
            '............................................
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
        End Try
' The commit path, every GoTo Final and the path after a caught exception all arrive here, so the
' connection is closed on each of them.
Final:
        '------------------------------------------------------------------------- 
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing
        Cn = Nothing
        '------------------------------------------------------------------------- 
        Return IsSuccessfull
        '------------------------------------------------------------------------- 
    End Function

    ''' <summary>
    ''' Updates the book row, then rebuilds all of its pages inside one transaction. It follows the
    ''' same failure pattern as INSERT_: any False or exception returns False without a commit.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        '------------------------------------------------------------------------- 
        Dim IsSuccessfull As Boolean = False
        '------------------------------------------------------------------------- 
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction
        '------------------------------------------------------------------------- 
Start:
        Try
            '............................................
            Cn.Open()
            '............................................
            Tr = Cn.BeginTransaction
            '............................................
            Dim _chequebook As New TR_ChequeBook(Tr, Cn)
            ' The bank account is not passed, because FormLoadEvents locks the account picker in
            ' Edit mode.
            If _chequebook.Update_(RowID_, txtRowName.Text, txtFirstSerial.Text, txtSerialFixPart.Text, txtSerialCount.Text, txtRowDesc.Text) = False Then GoTo Final
            '............................................
            Dim _chequebookpage As New TR_ChequeBookPage(Tr, Cn)
            ' All existing pages are deleted and re-created from the current first serial and
            ' count, so the page rows match the edited range. For example, changing the count from
            ' 10 to 5 leaves five pages.
            If _chequebookpage.Delete_(RowID_) = False Then GoTo Final
            Dim _chequebook_serial As Double = txtFirstSerial.Text
            Dim _chequebook_serial_count As Integer = txtSerialCount.Text
            For i As Integer = 1 To _chequebook_serial_count
                If _chequebookpage.Insert_(RowID_, _chequebook_serial) = False Then GoTo Final
                _chequebook_serial += 1
            Next
            '............................................
            Tr.Commit()
            '............................................
            IsSuccessfull = True
            '............................................
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
        End Try
' Same cleanup as in INSERT_, reached by every path out of the Try block.
Final:
        '------------------------------------------------------------------------- 
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing
        Cn = Nothing
        '------------------------------------------------------------------------- 
        Return IsSuccessfull
        '------------------------------------------------------------------------- 
    End Function

    ''' <summary>
    ''' Loads the book with id RowID_ into the fields. Only the first returned row is read; if no
    ''' row comes back, the fields keep what they already had.
    ''' </summary>
    Private Sub SHOW_INFO_()
        '------------------------------------------------------------------------- 
        Dim _TR_ChequeBook As New TR_ChequeBook
        Dim _TblTR_ChequeBook As New DataTable
        '------------------------------------------------------------------------- 
        _TblTR_ChequeBook = _TR_ChequeBook.Select_By_RowID(RowID_)
        '------------------------------------------------------------------------- 
        If _TblTR_ChequeBook.Rows.Count > 0 Then
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(_TblTR_ChequeBook.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(_TblTR_ChequeBook.Rows(0).Item("RowDesc"), "")
            ' The stored account replaces the preselection made from TR_BankAccount_ID_ earlier in
            ' FormLoadEvents.
            ucfTR_BankAccount.ID = WelmeviaValidation.Validating.GetNumericValue(_TblTR_ChequeBook.Rows(0).Item("TR_BankAccount_ID"), -1D)
            txtSerialFixPart.Text = WelmeviaValidation.Validating.GetStringValue(_TblTR_ChequeBook.Rows(0).Item("SerialFixPart"), "")
            txtSerialCount.Text = WelmeviaValidation.Validating.GetStringValue(_TblTR_ChequeBook.Rows(0).Item("SerialCount"), "")
            txtFirstSerial.Text = WelmeviaValidation.Validating.GetStringValue(_TblTR_ChequeBook.Rows(0).Item("FirstSerial"), "")
        End If
        '------------------------------------------------------------------------- 
        _TblTR_ChequeBook = Nothing
        _TR_ChequeBook = Nothing
        '------------------------------------------------------------------------- 
    End Sub

    ''' <summary>
    ''' The order of steps matters: the picker's filter and preselection are set before SHOW_INFO_
    ''' may overwrite the account. The mode-specific locking runs before the minimum size is taken
    ''' from the final layout.
    ''' </summary>
    Private Sub FormLoadEvents()
        '------------------------------------------------------------------------- 
        'Setting MaxLengths of the controls
        '.........................................................
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        txtSerialFixPart.MaxLength = 50
        txtFirstSerial.MaxLength = 30
        ' Three digits cap the page count at 999, which also bounds the page loops in INSERT_ and
        ' UPDATE_.
        txtSerialCount.MaxLength = 3
        '.........................................................
        Dim where As String
        With ucfTR_BankAccount
            .ConnectionString = PublicVariables.CnString
            where = ""
            where &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ")" & " " & vbNewLine
            ' New books may use only active accounts of the current company. Edit and View accept
            ' any account of the company, so a book tied to an inactive account still shows it.
            If FormMode_ = Enums.FrmNewEditModes.New_ Then where &= "and (IsActive=1)" + vbNewLine
            .WhereClause = where
            .ID = TR_BankAccount_ID_
        End With
        '.........................................................
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                '..................................................................
                Me.Text = "افزودن دسته چک"
                '..................................................................

            Case Enums.FrmNewEditModes.Edit_
                '..................................................................
                Me.Text = "ویرایش دسته چک"
                '..................................................................
                btnSaveAndNew.Enabled = False
                ' The account is locked because UPDATE_ never changes it. Save and New is disabled
                ' so the form cannot switch to entering new books while FormMode_ says Edit.
                ucfTR_BankAccount.ButtonEnabled = False
                ucfTR_BankAccount.txtCodeEnabled = False
                SHOW_INFO_()
                '..................................................................

            Case Enums.FrmNewEditModes.View_
                '..................................................................
                Me.Text = "مشاهده دسته چک"
                '..................................................................
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfTR_BankAccount.ButtonEnabled = False
                ucfTR_BankAccount.txtCodeEnabled = False
                txtFirstSerial.ReadOnly = True
                txtFirstSerial.BackColor = SystemColors.Info
                txtFirstSerial.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False
                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False
                txtSerialCount.ReadOnly = True
                txtSerialCount.BackColor = SystemColors.Info
                txtSerialCount.TabStop = False
                txtSerialFixPart.ReadOnly = True
                txtSerialFixPart.BackColor = SystemColors.Info
                txtSerialFixPart.TabStop = False
                ' View mode makes every text field read-only, skips it in the tab order and
                ' disables all save paths, including the name generator that Validating_ would
                ' otherwise click.
                btnPreferRowName.Enabled = False
                SHOW_INFO_()
                '..................................................................

        End Select
        '------------------------------------------------------------------------- 
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
        '------------------------------------------------------------------------- 
    End Sub

    ''' <summary>
    ''' Leaves the bank account picker and PreferredRowName_ as they are. A stale PreferredRowName_
    ''' does no harm, because the empty name already makes Validating_ regenerate it.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        '------------------------------------------------------------------------- 
        txtSerialFixPart.Text = ""
        txtSerialCount.Text = ""
        txtFirstSerial.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        '------------------------------------------------------------------------- 
        txtRowName.Focus()
        '------------------------------------------------------------------------- 
    End Sub

    ''' <summary>
    ''' Builds a description from the account text and the serial range, then records it in
    ''' PreferredRowName_ so Validating_ can recognise it later as system-made.
    ''' </summary>
    Private Sub PreferRowNameBySystem()
        '------------------------------------------------------------------------- 
        Dim _first_serial, _end_serial As Double
        Dim _count As Integer
        Dim _rowname As String
        '------------------------------------------------------------------------- 
        _first_serial = WelmeviaValidation.Validating.GetNumericValue(txtFirstSerial.Text, Decimal.Zero)
        _count = WelmeviaValidation.Validating.GetNumericValue(txtSerialCount.Text, Decimal.Zero)
        ' The last serial is the first serial plus count minus one. For example, first 1001 and
        ' count 25 gives 1025; an empty count gives first minus one.
        _end_serial = _first_serial + (_count - 1)
        _rowname = ""
        '------------------------------------------------------------------------- 
        _rowname &= ucfTR_BankAccount.ReturnDesc & " "
        _rowname &= "از شماره " & _first_serial.ToString & " تا شماره " & _end_serial & " "
        '------------------------------------------------------------------------- 
        txtRowName.Text = _rowname
        ' The raw text is stored here with its trailing space; Validating_ replaces it with the
        ' cleaned version once the field has been cleaned.
        PreferredRowName_ = _rowname
        '------------------------------------------------------------------------- 
    End Sub

#End Region

#Region " Other Form Event "

#Region " LoadSettings() & SaveSettings() "

    Private Sub LoadSettings()
        '------------------------------------------------------------------------- 
        Try

        Catch ex As Exception
        End Try
        '------------------------------------------------------------------------- 
    End Sub

    Private Sub SaveSettings()
        '------------------------------------------------------------------------- 
        Try

        Catch ex As Exception
        End Try
        '------------------------------------------------------------------------- 
    End Sub

#End Region

#Region " SetUserAccess... "

    Private Sub SetUserAccess()
        '-------------------------------------------------------------------------

        '-------------------------------------------------------------------------
    End Sub
#End Region

#End Region

End Class
