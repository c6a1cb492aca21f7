Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary

''' <summary>
''' Form for recording a cheque received against a customer's bank account. Typing or picking an
''' account number runs SHOW_INFO_, which resets the form and loads the account, its owners and its
''' signature holders. Grid and tab changes refresh the photo and signature of the current person.
''' Saving runs Validating_ and then INSERT_, which writes the cheque header, its first detail row
''' and an automatic voucher in one transaction. Fields ending in an underscore hold the state these
''' steps share, and -1 means "none" for every ID.
''' </summary>
Public Class BN_FrmNewChequeRecHForAccount
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Operation type shown in the title label. A caller may set it before the form loads, because
    ''' Set_BN_Fix_AccountTransactionType_ID_MODE reads it only during Load.
    ''' </summary>
    Public BN_Fix_AccountTransactionType_ID_ As Enums.BN_Fix_AccountTransactionType = CType(30, Enums.BN_Fix_AccountTransactionType)
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Customer whose photo and signature are shown. Clicking either picture opens the file for
    ''' this ID; it is -1 when no grid row is current.
    ''' </summary>
    Private selected_BN_Customer_ID As Long = -1
    Private FileBuffer_() As Byte
    ''' <summary>
    ''' ID of the looked-up account. SHOW_INFO_ sets it and CLEAR_DATA_ resets it to -1. Validating_
    ''' refuses to save while it is -1, and the grids, signature and insert are all keyed by it.
    ''' </summary>
    Private BN_Account_ID_ As Long = -1
    ''' <summary>
    ''' Filled by SHOW_INFO_ and reset by CLEAR_DATA_ together with the account ID.
    ''' </summary>
    Private BN_AccountTransaction_ID_Last_ As Long = -1
    ''' <summary>
    ''' Cashier's coffer, taken from the current user's settings at load. It stays -1 when that
    ''' lookup fails, and this blocks every save.
    ''' </summary>
    Private TR_Coffer_ID_ As Long = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so setting it after the form has loaded has no effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property


    Private WhereCondition_ As String = ""
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#Region " KeyDown "
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    ''' <summary>
    ''' All load work runs in FormLoadEvents, in a fixed order.
    ''' </summary>
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' KeyPreview is on in the layout, so these shortcuts fire even while a text box has focus. F2
    ''' and F3 go through the buttons, so the same save path runs as for a click.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                Me.Close()

            Case System.Windows.Forms.Keys.Insert

            Case System.Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()

            Case System.Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()

            Case Else
        End Select
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves both grids. Moving to another row re-reads the photo and signature for
    ''' the person on that row.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged, GridEX2.CurrentCellChanged
        Show_Customer_Pic()
        Show_Customer_Sign()
    End Sub

    ''' <summary>
    ''' Switching tabs changes which grid Show_Customer_Pic reads, so the pictures follow the
    ''' visible list.
    ''' </summary>
    Private Sub TabControl1_SelectedTabChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.TabStripTabChangedEventArgs) Handles TabControl1.SelectedTabChanged
        Show_Customer_Pic()
        Show_Customer_Sign()
    End Sub


    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        OpenFileByOperatingSystem_1()
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        OpenFileByOperatingSystem_2()
    End Sub

    ''' <summary>
    ''' Every keystroke in the account number reruns the lookup, and the lookup first clears the
    ''' whole form. Any cheque details typed earlier are lost when the account number changes.
    ''' </summary>
    Private Sub txtAccountNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccountNo.TextChanged
        SHOW_INFO_()
    End Sub

    ''' <summary>
    ''' Reformats the amount with thousands separators and shows it in words. Example: typing
    ''' 1234567 gives "1,234,567". Assigning the formatted text re-enters this handler, but
    ''' formatting an already formatted value yields the same string, so it settles. Non-numeric
    ''' text is left as typed, with the words label empty. Any error is ignored.
    ''' </summary>
    Private Sub txtPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        Try
            lblPriceBeHorof.Text = ""
            If IsNumeric(sender.Text) Then
                ' "#,##0" rounds away decimals, so "12.6" becomes "13".
                sender.Text = CDec(sender.Text).ToString("#,##0")
                lblPriceBeHorof.Text = Fa_Money.Fa_Money(txtPrice.Text) & " ریال "
                If sender.Focused = True Then
                    ' Rewriting Text moves the caret to the start. It is put back at the end so
                    ' typing continues in place.
                    sender.Select(sender.Text.Length, 0)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Enter acts as Tab across the entry fields. Suppressing the key stops the box from handling
    ''' Enter itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAccountNo.KeyDown, txtPrice.KeyDown, txtRowDesc.KeyDown, txtFDate.KeyDown, txtFTime.KeyDown, txtSerial.KeyDown, txtBankName.KeyDown, txtBankAccountNo.KeyDown, txtShobeName.KeyDown, maskFDate2.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

#End Region

    ''' <summary>
    ''' Opens the account picker modally. Writing the chosen number into txtAccountNo triggers
    ''' SHOW_INFO_ through TextChanged. Focus then moves on with Tab whether or not a choice was
    ''' made.
    ''' </summary>
    Private Sub btnSelectAccountNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAccountNo.Click
        Try
            Using FindForm As New BN_FrmReturnAccountOwner
                With FindForm
                    .ShowDialog()
                    If .IsSelected Then
                        txtAccountNo.Text = .ReturnAccountNo
                    End If
                End With
            End Using
            SendKeys.Send("{TAB}")
        Catch ex As Exception
        End Try
    End Sub

#Region " Methods & Functions "

    ''' <summary>
    ''' Order of load steps: maximise, set the title, read date and time from the server, find the
    ''' coffer, apply access rules, then style the grids.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' The limit counts the separators added by txtPrice_TextChanged. "999,999,999,999" is 15
        ' characters, so at most 12 digits fit.
        txtPrice.MaxLength = 15

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Set_BN_Fix_AccountTransactionType_ID_MODE()
        Set_ucf_Properties()

        ' Date and time come from the server, not the local clock, and both boxes are read-only.
        txtFDate.Text = PublicVariables.FDate_Server
        txtFTime.Text = ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute

        Show_TR_Coffer_Info()
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_BN_Fix_AccountTransactionType_ID_MODE()
        Try
            Dim tmpBN_Fix_AccountTransactionType As New ERP_DatabaseLayer.Banking.BN_Fix_AccountTransactionType

            ' Shows the row code followed by the caption of the configured operation type. If the
            ' lookup fails, the designer's placeholder text stays.
            lblBN_Fix_AccountTransactionType_N.Text = "  " & tmpBN_Fix_AccountTransactionType.Get_RowCode(BN_Fix_AccountTransactionType_ID_) & " " & tmpBN_Fix_AccountTransactionType.Get_Caption(BN_Fix_AccountTransactionType_ID_)
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub Set_ucf_Properties()


    End Sub

    ''' <summary>
    ''' Looks up the account for the typed number and fills the header labels and both grids.
    ''' CLEAR_DATA_ runs first, so an unknown number leaves every field blank. On success,
    ''' lblFoundAccountNo turns green and shows the trimmed number; this is the visual cue that the
    ''' account exists. The shared error object is cleared at the start, and any exception is
    ''' reported through it.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Succ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            CLEAR_DATA_()

            Dim tmpBN_Account As New ERP_DatabaseLayer.Banking.BN_Account
            Dim tmpBN_AccountTransaction As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
            Dim tmpBN_Fix_AccountPaymentType As ERP_DatabaseLayer.Banking.BN_Fix_AccountPaymentType
            Dim tmpBN_Fix_AccountType1 As New ERP_DatabaseLayer.Banking.BN_Fix_AccountType1
            Dim tmpBN_Fix_AccountType2 As New ERP_DatabaseLayer.Banking.BN_Fix_AccountType2
            Dim tmpBN_Fix_LegalAccountType As New ERP_DatabaseLayer.Banking.BN_Fix_LegalAccountType
            Dim tmpBN_LegalAccountType As New ERP_DatabaseLayer.Banking.BN_LegalAccountType

            tmpBN_Fix_AccountPaymentType = New ERP_DatabaseLayer.Banking.BN_Fix_AccountPaymentType

            ' Validating_ treats -1 here as "account not found".
            BN_Account_ID_ = tmpBN_Account.Get_RowID_By_AccountNo(txtAccountNo.Text)
            BN_AccountTransaction_ID_Last_ = tmpBN_Account.Get_BN_AccountTransaction_ID_Last(BN_Account_ID_)

            Dim dt As New DataTable
            dt = tmpBN_Account.Select_By_RowID(BN_Account_ID_)
            ' No row means no account: the labels stay empty and the found-number label keeps no
            ' colour.
            If dt.Rows.Count > 0 Then
                lblLegalAccCaption.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("LegalAccCaption"), "")
                ' Resets to the owners tab so the pictures read from GridEX1.
                TabControl1.SelectedTabIndex = 0
                txtAccountNo.Focus()
                lblFoundAccountNo.Text = txtAccountNo.Text.Trim
                lblFoundAccountNo.BackColor = Color.Green


                Fill_Grid_1()
                Fill_Grid_2()

                ' A missing ID in the row falls back to -1 before the caption lookup.
                lblBN_Fix_AccountPaymentType_ID_N.Text = tmpBN_Fix_AccountPaymentType.Get_Caption(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_Fix_AccountPaymentType_ID"), -1))
                lblBN_LegalAccountType_ID_N.Text = tmpBN_LegalAccountType.Get_RowName(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_LegalAccountType_ID"), -1))
                lblBN_Fix_AccountType1_ID_N.Text = tmpBN_Fix_AccountType1.Get_Caption(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_Fix_AccountType1_ID"), -1))
                lblBN_Fix_AccountType2_ID_N.Text = tmpBN_Fix_AccountType2.Get_Caption(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_Fix_AccountType2_ID"), -1))
                lblBN_Fix_LegalAccountType_ID_N.Text = tmpBN_Fix_LegalAccountType.Get_Caption(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_Fix_LegalAccountType_ID"), -1))

            End If

            Succ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Not Succ Then
            PublicVariables.Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Binds all owners of the current account, active and inactive, to the first grid. It reads
    ''' BN_Account_ID_, so SHOW_INFO_ must set that first.
    ''' </summary>
    Sub Fill_Grid_1()
        Dim dt_ As DataTable
        Dim tmpBN_AccountOwner As New ERP_DatabaseLayer.Banking.BN_AccountOwner()
        dt_ = tmpBN_AccountOwner.Select_All(Enums.IsActive.All, BN_Account_ID_, "")
        GridEX1.DataSource = dt_
    End Sub

    ''' <summary>
    ''' Does the same for signature holders on the second grid, whose tab is hidden in the layout.
    ''' </summary>
    Sub Fill_Grid_2()
        Dim dt_ As DataTable
        Dim tmpBN_AccountSignatureHolder As New ERP_DatabaseLayer.Banking.BN_AccountSignatureHolder()
        dt_ = tmpBN_AccountSignatureHolder.Select_All(Enums.IsActive.All, BN_Account_ID_, "")
        GridEX2.DataSource = dt_
    End Sub

    ''' <summary>
    ''' Clears the photo, the name label and the selected customer. It then takes the customer ID
    ''' and name from the current row of the grid on the selected tab. With no current row the
    ''' lookup throws, and the outer handler leaves everything cleared. A missing photo leaves the
    ''' box empty.
    ''' </summary>
    Private Sub Show_Customer_Pic()
        Try
            PictureBox1.Image = Nothing
            lblSelected_GN_Person_ID_N.Text = ""
            selected_BN_Customer_ID = -1

            Select Case TabControl1.SelectedTabIndex
                Case 0
                    selected_BN_Customer_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")
                Case 1
                    selected_BN_Customer_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")
            End Select

            Try
                Dim BN_Customer_Photo As New ERPFileDB.BN_Customer_Photo()
                Dim MemoryStream As System.IO.MemoryStream = BN_Customer_Photo.GetImage(selected_BN_Customer_ID)
                PictureBox1.Image = System.Drawing.Image.FromStream(MemoryStream)
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same row selection as Show_Customer_Pic, but loads the signature, which is keyed by
    ''' both customer and account. Because it runs second, it clears and re-reads the same name and
    ''' ID.
    ''' </summary>
    Private Sub Show_Customer_Sign()
        Try
            PictureBox2.Image = Nothing
            lblSelected_GN_Person_ID_N.Text = ""
            selected_BN_Customer_ID = -1

            Select Case TabControl1.SelectedTabIndex
                Case 0
                    selected_BN_Customer_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")
                Case 1
                    selected_BN_Customer_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")
            End Select

            Try
                Dim BN_Customer_Sign As New ERPFileDB.BN_Customer_Sign()
                Dim MemoryStream As System.IO.MemoryStream = BN_Customer_Sign.GetImage(selected_BN_Customer_ID, BN_Account_ID_)
                PictureBox2.Image = System.Drawing.Image.FromStream(MemoryStream)
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Opens the selected customer's photo in the program the operating system associates with its
    ''' extension. The file is written to the temp folder as "TmpFileName" plus the extension,
    ''' replacing the last file opened this way. When there is no photo row (-1) it returns
    ''' silently; other errors show a message.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem_1()
        Try
            Dim BN_Customer_Photo As New ERPFileDB.BN_Customer_Photo()
            Dim tmpRowID As Long
            tmpRowID = BN_Customer_Photo.Get_RowID_By_BN_Customer_ID(selected_BN_Customer_ID)
            If tmpRowID = -1 Then
                Exit Sub
            End If

            Dim path As String
            Dim File As String
            Dim Extension As String
            Dim BN_Customer_ID As Long
            Dim MemoryStream As New System.IO.MemoryStream
            BN_Customer_ID = selected_BN_Customer_ID
            Extension = BN_Customer_Photo.Get_FileExtension_By_BN_Customer_ID(selected_BN_Customer_ID)
            MemoryStream = BN_Customer_Photo.GetImage(BN_Customer_ID)
            path = My.Computer.FileSystem.SpecialDirectories.Temp
            File = "TmpFileName" & Extension
            System.IO.File.WriteAllBytes(path & "/" & File, MemoryStream.ToArray)
            Dim FileProcess As New Process
            FileProcess.StartInfo.WorkingDirectory = path
            FileProcess.StartInfo.FileName = File
            FileProcess.Start()
            FileProcess.Dispose()
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Signature counterpart of OpenFileByOperatingSystem_1. It is keyed by customer and account
    ''' and uses the same temp file name.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem_2()
        Try
            Dim BN_Customer_Sign As New ERPFileDB.BN_Customer_Sign()
            Dim tmpRowID As Long
            tmpRowID = BN_Customer_Sign.Get_RowID_By_BN_Customer_ID(selected_BN_Customer_ID, BN_Account_ID_)
            If tmpRowID = -1 Then
                Exit Sub
            End If

            Dim path As String
            Dim File As String
            Dim Extension As String
            Dim BN_Customer_ID As Long
            Dim MemoryStream As New System.IO.MemoryStream
            BN_Customer_ID = selected_BN_Customer_ID
            Extension = BN_Customer_Sign.Get_FileExtension_By_BN_Customer_ID(selected_BN_Customer_ID, BN_Account_ID_)
            MemoryStream = BN_Customer_Sign.GetImage(BN_Customer_ID, BN_Account_ID_)
            path = My.Computer.FileSystem.SpecialDirectories.Temp
            File = "TmpFileName" & Extension
            System.IO.File.WriteAllBytes(path & "/" & File, MemoryStream.ToArray)
            Dim FileProcess As New Process
            FileProcess.StartInfo.WorkingDirectory = path
            FileProcess.StartInfo.FileName = File
            FileProcess.Start()
            FileProcess.Dispose()
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Normalises the text fields, then checks them in a fixed order and stops at the first
    ''' failure. Each failure shows a message and focuses the box at fault. The order is: insert
    ''' permission, coffer, account number, account found, amount, entry date, time, due date, bank,
    ''' branch, account number, cheque number.
    ''' </summary>
    Private Function Validating_() As Boolean

        'Text
        txtBankName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBankName.Text.Trim)
        txtShobeName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtShobeName.Text.Trim)
        txtBankAccountNo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBankAccountNo.Text.Trim)
        txtSerial.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtSerial.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)


        ' Runs after trimming and blank removal, so the stored text is cleaned the same way each
        ' time.
        txtBankName.Text = WelmeviaValidation.Validating.GetFarsi(txtBankName.Text.Trim)
        txtShobeName.Text = WelmeviaValidation.Validating.GetFarsi(txtShobeName.Text.Trim)
        txtBankAccountNo.Text = WelmeviaValidation.Validating.GetFarsi(txtBankAccountNo.Text.Trim)
        txtSerial.Text = WelmeviaValidation.Validating.GetFarsi(txtSerial.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        ' The time is refreshed from the server on each save attempt, so the stored time is when
        ' Save was pressed, not when the form opened.
        txtFTime.Text = ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute()


        'Condition
        If Not General.GN_Validation.CanInsert(True) Then
            Return False
        End If

        ' Checked first, because no cheque can be saved without the user's default coffer.
        If TR_Coffer_ID_ = -1 Then
            Msg.Err("صندوق یافت نشد" & ControlChars.NewLine & ControlChars.NewLine & "برای انجام عملیات صندوقداری برای کاربر جاری صندوق پیش فرض تعیین نمایید" & ControlChars.NewLine & ControlChars.NewLine & "از قسمت امنیت و تنظیمات مخصوص کاربر میتوانید این کار را انجام دهید", "خطا")
            txtTR_Coffer_ID_N.Focus()
            Return False
        End If

        If txtAccountNo.Text.Trim.Length = 0 Then
            Msg.Err("شماره حساب را وارد کنید", "خطا")
            txtAccountNo.Focus()
            Return False
        End If

        If BN_Account_ID_ = -1 Then
            Msg.Err("شماره حساب یافت نشد", "خطا")
            txtAccountNo.Focus()
            Return False
        End If

        ' Example: "abc" is rejected as invalid, "0" as zero and "-5" as negative. Text containing
        ' "." is also rejected.
        If Not IsNumeric(txtPrice.Text) Then
            Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        ElseIf CDec(txtPrice.Text) = 0 Then
            Msg.Err("مبلغ صفر قابل قبول نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        ElseIf CDec(txtPrice.Text) < 0 Then
            Msg.Err("مبلغ منفی قابل قبول نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        ElseIf txtPrice.Text.Contains(".") Then
            Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        End If

        ' Test_Date returns an empty string for a valid date; otherwise it returns the message to
        ' show.
        If FarsiDate.Test_Date(txtFDate.Text) <> "" Then
            Msg.Err(FarsiDate.Test_Date(txtFDate.Text), "خطا")
            txtFDate.Focus()
            Return False
        End If
        If Not FarsiDate.IS_Time(txtFTime.Text, "زمان") Then
            txtFTime.Focus()
            Return False
        End If


        ' The due date gets the same check as the entry date.
        If FarsiDate.Test_Date(maskFDate2.Text) <> "" Then
            Msg.Err(FarsiDate.Test_Date(maskFDate2.Text), "خطا")
            maskFDate2.Focus()
            Return False
        End If


        If txtBankName.Text.Trim.Length = 0 Then
            Msg.Err("نام بانک را وارد کنید", "خطا")
            txtBankName.Focus()
            Return False
        End If

        If txtShobeName.Text.Trim.Length = 0 Then
            Msg.Err("نام شعبه را وارد کنید", "خطا")
            txtShobeName.Focus()
            Return False
        End If

        If txtBankAccountNo.Text.Trim.Length = 0 Then
            Msg.Err("شماره حساب را وارد کنید", "خطا")
            txtBankAccountNo.Focus()
            Return False
        End If

        If txtSerial.Text.Trim.Length = 0 Then
            Msg.Err("شماره چک را وارد کنید", "خطا")
            txtSerial.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Saves after validation. On failure the shared error message is shown and the form stays as
    ''' it is. Save-and-new keeps the account number for the next cheque.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then
            Exit Sub
        End If

        If INSERT_() Then
            Msg.Info("عملیات با موفقیت انجام شد", "توجه")
        Else
            Exit Sub
        End If

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Dim txtAccountNo_ As String
            txtAccountNo_ = txtAccountNo.Text

            CLEAR_DATA_()

            ' Blanking and then restoring the number forces TextChanged even though the value is
            ' unchanged. SHOW_INFO_ then reloads the account and its grids for the next cheque.
            txtAccountNo.Text = ""
            txtAccountNo.Text = txtAccountNo_
            txtAccountNo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Resets the account state, grids, pictures, labels and cheque fields. txtAccountNo is left
    ''' alone because SHOW_INFO_ calls this on every change of that box. Clearing txtPrice runs its
    ''' TextChanged handler, which leaves the words label empty.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        BN_Account_ID_ = -1
        selected_BN_Customer_ID = -1
        BN_AccountTransaction_ID_Last_ = -1

        GridEX1.DataSource = Nothing
        GridEX2.DataSource = Nothing

        PictureBox1.Image = Nothing
        PictureBox2.Image = Nothing
        lblSelected_GN_Person_ID_N.Text = ""
        lblFoundAccountNo.BackColor = Color.Transparent
        lblFoundAccountNo.Text = ""

        txtPrice.Text = ""
        txtRowDesc.Text = ""
        lblPriceBeHorof.Text = ""

        lblBN_Fix_AccountPaymentType_ID_N.Text = ""
        lblBN_LegalAccountType_ID_N.Text = ""
        lblBN_Fix_AccountType1_ID_N.Text = ""
        lblBN_Fix_AccountType2_ID_N.Text = ""
        lblBN_Fix_LegalAccountType_ID_N.Text = ""
        lblLegalAccCaption.Text = ""

        maskFDate2.Text = ""
        txtBankAccountNo.Text = ""
        txtBankName.Text = ""
        txtSerial.Text = ""
        txtShobeName.Text = ""
    End Sub

    ''' <summary>
    ''' Writes the received cheque in one transaction on a new connection: the header row, the first
    ''' detail row, then the automatic voucher built from the header. Commit happens only after all
    ''' three steps succeed. A failed step jumps past the commit with Exit Try, and the connection
    ''' is then closed. Returns True only on commit, and shows the shared error otherwise.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Succ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()

            Dim Tn As SqlClient.SqlTransaction
            Tn = Cn.BeginTransaction

            'TR_ChequeRecH
            Dim TR_ChequeRecH As New Treasury.TR_ChequeRecH(Tn, Cn)
            Dim BN_AccountOwner As New ERP_DatabaseLayer.Banking.BN_AccountOwner(Tn, Cn)
            ' The person stored on the cheque comes from the account's owners, not from the grid
            ' selection.
            Dim GN_Person_ID As Long = BN_AccountOwner.Get_GN_Person_ID(BN_Account_ID_)
            Dim UniqueIdentifier_1 As String
            ' Insert_ reports only success or failure. A new unique identifier is therefore stored
            ' with the row and then used to look up the new row's ID.
            UniqueIdentifier_1 = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim TR_Fix_ChequeRecAction_ID As Enums.TR_Fix_ChequeRecAction
            TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.Input
            If Not TR_ChequeRecH.Insert_(1, -1 _
                                         , -1 _
                                         , GN_Person_ID _
                                         , TR_Coffer_ID_ _
                                         , TR_Fix_ChequeRecAction_ID _
                                         , CDec(txtPrice.Text) _
                                         , "" _
                                         , txtFDate.Text _
                                         , maskFDate2.Text _
                                         , txtBankName.Text _
                                         , txtShobeName.Text _
                                         , txtBankAccountNo.Text _
                                         , txtSerial.Text _
                                         , BN_Account_ID_ _
                                         , txtRowDesc.Text _
                                         , UniqueIdentifier_1 _
                                         ) Then
                Exit Try
            End If
            Dim TR_ChequeRecH_ID As Long
            ' This header ID links both the detail row and the voucher.
            TR_ChequeRecH_ID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecH", UniqueIdentifier_1))

            'TR_ChequeRecD
            Dim UniqueIdentifier_2 As String
            UniqueIdentifier_2 = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim Description As String = "دریافت چک"
            Dim TR_ChequeRecD As New Treasury.TR_ChequeRecD(Tn, Cn)
            ' The detail row records the cheque's first action (Input) on the entry date.
            If Not TR_ChequeRecD.Insert_(TR_ChequeRecH_ID _
                                         , 1 _
                                         , -1 _
                                         , -1 _
                                         , TR_Fix_ChequeRecAction_ID _
                                         , txtFDate.Text _
                                         , -1 _
                                         , -1 _
                                         , -1 _
                                         , Description _
                                         , -1 _
                                         , UniqueIdentifier_2 _
                                         ) Then
                Exit Try
            End If
            Dim TR_ChequeRecD_ID As Long
            TR_ChequeRecD_ID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", UniqueIdentifier_2))

            Dim AC_AutoDoc As New Accounting.AC_AutoDoc(Tn, Cn)
            ' Assigned twice; only the second value reaches Create_AutoDoc.
            Dim AC_Fix_AutoDoc_ID As Enums.AC_Fix_AutoDoc = CType(0, Enums.AC_Fix_AutoDoc)
            AC_Fix_AutoDoc_ID = CType(39, Enums.AC_Fix_AutoDoc)
            ' The voucher is built from the header ID and entry date under the Treasury system,
            ' inside the same transaction.
            If Not AC_AutoDoc.Create_AutoDoc(TR_ChequeRecH_ID, txtFDate.Text, AC_Fix_AutoDoc_ID, Enums.GN_Fix_Systems.Treasury) Then
                Exit Try
            End If

            Tn.Commit()

            Succ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' Runs whether or not the transaction committed.
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If

        If Not Succ Then
            PublicVariables.Err_.MsgErr()
        End If
        Return Succ
    End Function

    ''' <summary>
    ''' Finds the current user's default coffer and shows its name. Errors are ignored, and
    ''' Validating_ later blocks saving while the ID is -1.
    ''' </summary>
    Private Sub Show_TR_Coffer_Info()
        Try
            Dim SC_AppUserSettings As New ERP_DatabaseLayer.Security.SC_AppUserSettings
            TR_Coffer_ID_ = SC_AppUserSettings.Get_TR_Coffer_ID(PublicVariables.CurrentUserInfo_.RowID)

            Dim TR_Coffer As New Treasury.TR_Coffer

            Dim dt As New DataTable
            dt = TR_Coffer.Select_By_RowID(TR_Coffer_ID_)

            If dt.Rows.Count > 0 Then
                txtTR_Coffer_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the shared grid style to both grids; errors are ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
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
