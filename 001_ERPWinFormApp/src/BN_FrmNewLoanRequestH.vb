Imports ERP_DatabaseLayer.Banking
Imports ERP_DatabaseLayer.ERPFileDB
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_WinFormApp.General
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General
Imports ERP_Common.Enums
Imports WelmeviaLibrary

''' <summary>
''' Registers a new loan request for one bank account and saves it as a header row plus one detail
''' row. Typing or picking an account number triggers a lookup that fills the owner and signatory
''' grids and the account labels. Moving between grid rows or tabs loads the selected person's photo
''' and signature, and clicking either picture opens it in the system viewer. Saving first runs the
''' field checks, then inserts header and detail in one SQL transaction. Save-and-new resets the
''' form through the same clearing routine used before each lookup. BN_Account_ID_ and
''' selected_BN_Customer_ID are shared state that these steps read and reset, with -1 meaning
''' "none".
''' </summary>
Public Class BN_FrmNewLoanRequestH
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Customer row chosen in the current grid, set by Show_Customer_Pic and Show_Customer_Sign;
    ''' the picture-click handlers read it to find the file to open, so it is -1 when the grid is
    ''' empty.
    ''' </summary>
    Dim selected_BN_Customer_ID As Long = -1
    Dim FileBuffer_ As Byte()
    ''' <summary>
    ''' Account found for the typed account number; -1 means none, and Validating_ refuses to save
    ''' in that case. CLEAR_DATA_ resets it before each lookup.
    ''' </summary>
    Dim BN_Account_ID_ As Long = -1
    ''' <summary>
    ''' When True (the default), FormLoadEvents opens the form maximized; callers must set it before
    ''' the form loads.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String = ""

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

#Region "               Form Events            "

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' KeyPreview is on in the designer, so these shortcuts fire even while a text box or grid has
    ''' focus; F2 and F3 go through the buttons so the shortcuts and clicks share one save path.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Insert
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves both grids; moving the current row reloads the photo and signature for
    ''' whichever tab is showing.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged, GridEX2.CurrentCellChanged
        Show_Customer_Pic()
        Show_Customer_Sign()
    End Sub

    ''' <summary>
    ''' Switching tabs changes which grid Show_Customer_Pic and Show_Customer_Sign read, so both
    ''' pictures are reloaded.
    ''' </summary>
    Private Sub TabControl1_SelectedTabChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.TabStripTabChangedEventArgs) Handles TabControl1.SelectedTabChanged
        Show_Customer_Pic()
        Show_Customer_Sign()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        OpenFileByOperatingSystem_1()
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        OpenFileByOperatingSystem_2()
    End Sub

    ''' <summary>
    ''' Every keystroke runs a full lookup, so a partly typed number clears the grids and labels
    ''' until it matches an account.
    ''' </summary>
    Private Sub txtAccountNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccountNo.TextChanged
        SHOW_INFO_()
    End Sub

    ''' <summary>
    ''' Reformats a plain number with thousand separators, for example 1500000 becomes 1,500,000,
    ''' and shows the amount in words beside it. Text that is not numeric just leaves the words
    ''' label empty.
    ''' </summary>
    Private Sub txtPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        Try
            lblPriceBeHorof.Text = ""
            If IsNumeric(sender.Text) Then
                sender.Text = CDec(sender.Text).ToString("#,##0")
                lblPriceBeHorof.Text = Fa_Money.Fa_Money(sender.Text) & " ریال "
                ' Rewriting Text moves the caret, so it is put back at the end while the user is
                ' still typing.
                If sender.Focused = True Then
                    sender.Select(sender.Text.Length, 0)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter behaves like Tab in these text boxes; suppressing the key press stops the beep and any
    ''' newline.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtLoanRequestHNo.KeyDown, txtAccountNo.KeyDown, txtPrice.KeyDown, txtPaymentCount.KeyDown, txtRowDesc.KeyDown, txtFTime.KeyDown, txtFDate.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    ''' <summary>
    ''' Opens the account picker modally; when something is chosen, writing the number into
    ''' txtAccountNo fires its TextChanged handler, which runs the lookup.
    ''' </summary>
    Private Sub btnSelectAccountNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAccountNo.Click
        Try
            Dim Ent As New BN_FrmReturnAccountOwner
            With Ent
                .ShowDialog()
                If .IsSelected Then
                    txtAccountNo.Text = .ReturnAccountNo
                End If
                .Dispose()
            End With
            SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Derives the answer date from the request date in txtFDate. Test_Date returns an empty string
    ''' for a valid date, so an invalid request date leaves the answer date untouched. Index 0
    ''' clears it, indexes 1 to 5 add 7, 10, 15, 20 or 25 days, and index 6 adds a month. For
    ''' example, index 2 converts the Farsi date to a Date, adds 10 days and converts it back.
    ''' </summary>
    Private Sub cboAddDays_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAddDays.SelectedIndexChanged
        Try
            Dim sNowDate_ As String = txtFDate.Text
            Dim sAfterDate_ As String = ""
            If Not (FarsiDate.Test_Date(sNowDate_) = "") Then
                Exit Sub
            End If
            Dim dNowDate As Date = FarsiDate.En_Date(sNowDate_)
            Select Case cboAddDays.SelectedIndex
                Case 0
                Case 1
                    Dim dAfterDate As Date = dNowDate.AddDays(7)
                    sAfterDate_ = FarsiDate.Fa_Date(dAfterDate)
                Case 2
                    Dim dAfterDate As Date = dNowDate.AddDays(10)
                    sAfterDate_ = FarsiDate.Fa_Date(dAfterDate)
                Case 3
                    Dim dAfterDate As Date = dNowDate.AddDays(15)
                    sAfterDate_ = FarsiDate.Fa_Date(dAfterDate)
                Case 4
                    Dim dAfterDate As Date = dNowDate.AddDays(20)
                    sAfterDate_ = FarsiDate.Fa_Date(dAfterDate)
                Case 5
                    Dim dAfterDate As Date = dNowDate.AddDays(25)
                    sAfterDate_ = FarsiDate.Fa_Date(dAfterDate)
                Case 6
                    sAfterDate_ = FarsiDate.Add_Month_To_Due_Date(sNowDate_)
            End Select
            ucFDateAnswer.Value = sAfterDate_
        Catch ex As Exception
        End Try
    End Sub


#End Region
#Region "               FUNCTIONS             "

    ''' <summary>
    ''' The date and time come from the server, not the local clock, and the new request number is
    ''' shown before the user starts typing.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' Fifteen characters include the thousand separators added by txtPrice_TextChanged.
        txtPrice.MaxLength = 15
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Set_ucf_Properties()
        txtFDate.Text = FDate_Server
        txtFTime.Text = ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute()

        Show_New_LoanRequestHNo()

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' The selector needs the connection string before it can list places to refer the request to;
    ''' the where clause (1=1) lets every row through.
    ''' </summary>
    Private Sub Set_ucf_Properties()
        With ucfBN_Fix_LoanRequestTo
            .ConnectionString = CnString
            .WhereClause = " (1=1) "
        End With
    End Sub

    ''' <summary>
    ''' Resets the form, then resolves the typed number to an account ID and fills the grids and the
    ''' labels for type, legal type and payment type. When no row comes back, the form stays cleared
    ''' and BN_Account_ID_ keeps the ID returned by the lookup, which blocks saving when it is -1.
    ''' Only an exception leaves Ret_ False and shows the stored error.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Ret_ As Boolean = False
        Err_.ClearErr()
        Try
            CLEAR_DATA_()
            Dim Ent As New BN_Account
            Dim dt As DataTable
            Dim Ent_AccountTransaction As New BN_AccountTransaction
            Dim ent_AccountType1 As New BN_Fix_AccountType1
            Dim ent_AccountType2 As New BN_Fix_AccountType2
            Dim ent_LegalAccountType As New BN_Fix_LegalAccountType
            Dim ent_LegalAccountType1 As New BN_LegalAccountType

            Dim ent_PaymentType As New BN_Fix_AccountPaymentType

            BN_Account_ID_ = Ent.Get_RowID_By_AccountNo(txtAccountNo.Text)

            dt = New DataTable
            dt = Ent.Select_By_RowID(BN_Account_ID_)
            If (dt.Rows.Count > 0) Then

                lblLegalAccCaption.Text = GetStringValue(dt.Rows(0)("LegalAccCaption"), "")
                ' The description box is pre-filled with the account's BannedReason, so staff see
                ' it and it is saved with the request unless they edit it.
                txtRowDesc.Text = GetStringValue(dt.Rows(0)("BannedReason"), "")

                ' Selecting the owners tab fixes which grid the picture routines read once the
                ' grids are filled.
                TabControl1.SelectedTabIndex = 0

                txtAccountNo.Focus()

                lblFoundAccountNo.Text = txtAccountNo.Text.Trim
                ' Green marks that the typed number matched an account; CLEAR_DATA_ sets it back
                ' to transparent.
                lblFoundAccountNo.BackColor = Color.Green


                Fill_Grid_1()
                Fill_Grid_2()
                Dim BN_AccountTransaction_ID_Last As Long = Ent.Get_BN_AccountTransaction_ID_Last(BN_Account_ID_)

                lblBN_Fix_AccountPaymentType_ID_N.Text = ent_PaymentType.Get_Caption(GetNumericValue(dt.Rows(0)("BN_Fix_AccountPaymentType_ID"), -1))
                lblBN_LegalAccountType_ID_N.Text = ent_LegalAccountType1.Get_RowName(GetNumericValue(dt.Rows(0)("BN_LegalAccountType_ID"), -1))
                lblBN_Fix_AccountType1_ID_N.Text = ent_AccountType1.Get_Caption(GetNumericValue(dt.Rows(0)("BN_Fix_AccountType1_ID"), -1))
                lblBN_Fix_AccountType2_ID_N.Text = ent_AccountType2.Get_Caption(GetNumericValue(dt.Rows(0)("BN_Fix_AccountType2_ID"), -1))
                lblBN_Fix_LegalAccountType_ID_N.Text = ent_LegalAccountType.Get_Caption(GetNumericValue(dt.Rows(0)("BN_Fix_LegalAccountType_ID"), -1))
            End If
            Ret_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try
        If Not Ret_ Then
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Loads the account owners that are not deleted for BN_Account_ID_, which must already be set
    ''' by SHOW_INFO_.
    ''' </summary>
    Public Sub Fill_Grid_1()
        Dim dt As DataTable

        Dim Ent As New BN_AccountOwner
        dt = Ent.Select_All(IsActive.NOTDELETED, BN_Account_ID_, "")
        GridEX1.DataSource = dt
    End Sub
    ''' <summary>
    ''' Same as Fill_Grid_1 but for the signature holders shown on the second tab.
    ''' </summary>
    Public Sub Fill_Grid_2()
        Dim Dt As DataTable
        Dim Ent As New BN_AccountSignatureHolder
        Dt = Ent.Select_All(IsActive.NOTDELETED, BN_Account_ID_, "")
        GridEX2.DataSource = Dt
    End Sub


    ''' <summary>
    ''' Reads the customer ID and name from the current row of the grid on the visible tab and loads
    ''' that customer's photo. An empty grid has no current row, so the exception is caught and the
    ''' picture stays blank with the ID at -1.
    ''' </summary>
    Private Sub Show_Customer_Pic()
        Try
            PictureBox1.Image = Nothing
            lblSelected_GN_Person_ID_N.Text = ""
            selected_BN_Customer_ID = -1
            Select Case TabControl1.SelectedTabIndex
                Case 0 'owner
                    selected_BN_Customer_ID = GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = GetStringValue(GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")
                Case 1 'signature
                    selected_BN_Customer_ID = GetNumericValue(GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = GetStringValue(GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")
            End Select

            ' The inner Try keeps a missing or unreadable photo from skipping the name already set
            ' above.
            Try
                Dim Ent As New BN_Customer_Photo
                Dim ms As System.IO.MemoryStream = Ent.GetImage(selected_BN_Customer_ID)
                PictureBox1.Image = Image.FromStream(ms)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same row selection as Show_Customer_Pic, but the signature lookup also needs the account ID,
    ''' since a signature belongs to a customer for a given account.
    ''' </summary>
    Private Sub Show_Customer_Sign()
        Try
            PictureBox2.Image = Nothing
            lblSelected_GN_Person_ID_N.Text = ""
            selected_BN_Customer_ID = -1
            Select Case TabControl1.SelectedTabIndex
                Case 0 'owner
                    selected_BN_Customer_ID = GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = GetStringValue(GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")
                Case 1 'signature
                    selected_BN_Customer_ID = GetNumericValue(GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = GetStringValue(GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")
            End Select

            Try
                Dim Ent As New BN_Customer_Sign
                Dim ms As System.IO.MemoryStream = Ent.GetImage(selected_BN_Customer_ID, BN_Account_ID_)
                PictureBox2.Image = Image.FromStream(ms)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Writes the customer's photo to the temp folder as TmpFileName plus the stored extension and
    ''' starts it by file name, so the shell opens it with the program registered for that
    ''' extension. Each click overwrites the same file name, and nothing happens when the customer
    ''' has no photo row.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem_1()
        Try
            Dim Ent As New BN_Customer_Photo
            Dim Identifier_ As Long = Ent.Get_RowID_By_BN_Customer_ID(selected_BN_Customer_ID)
            If Identifier_ = -1 Then
                Exit Sub
            End If
            Dim sTemp As String = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim ms As New System.IO.MemoryStream
            ms = Ent.GetImage(selected_BN_Customer_ID)
            Dim FileExtension As String = Ent.Get_FileExtension_By_BN_Customer_ID(selected_BN_Customer_ID)
            Dim FileName_ As String = "TmpFileName" & FileExtension
            System.IO.File.WriteAllBytes(sTemp & "/" & FileName_, ms.ToArray())
            Dim MyProcess As New System.Diagnostics.Process
            MyProcess.StartInfo.WorkingDirectory = sTemp
            MyProcess.StartInfo.FileName = FileName_
            MyProcess.Start()
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Signature counterpart of OpenFileByOperatingSystem_1; each lookup is keyed by both customer
    ''' and account.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem_2()
        Try
            Dim Ent As New BN_Customer_Sign
            Dim Identifier_ As Long = Ent.Get_RowID_By_BN_Customer_ID(selected_BN_Customer_ID, BN_Account_ID_)
            If Identifier_ = -1 Then
                Exit Sub
            End If
            Dim sTemp As String = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim ms As New System.IO.MemoryStream
            ms = Ent.GetImage(selected_BN_Customer_ID, BN_Account_ID_)

            Dim FileExtension As String = Ent.Get_FileExtension_By_BN_Customer_ID(selected_BN_Customer_ID, BN_Account_ID_)
            Dim FileName_ As String = "TmpFileName" & FileExtension
            System.IO.File.WriteAllBytes(sTemp & "/" & FileName_, ms.ToArray())
            Dim MyProcess As New System.Diagnostics.Process
            MyProcess.StartInfo.WorkingDirectory = sTemp
            MyProcess.StartInfo.FileName = FileName_
            MyProcess.Start()
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Checks fields in display order and stops at the first failure, showing a message and
    ''' focusing the offending control. The description is tidied and the time refreshed from the
    ''' server before the checks, so saved values reflect them.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim Ent_Account As New BN_Account

        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text.Trim)
        txtFTime.Text = ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute()

        ' This permission check runs before any field is examined, so a refusal skips all field
        ' messages.
        If Not GN_Validation.CanInsert(True) Then
            Return False
        End If

        If Not txtAccountNo.Text.Trim.Length > 0 Then
            WelmeviaLibrary.Msg.Err("شماره حساب را وارد کنید", "خطا")
            txtAccountNo.Focus()
            Return False
        End If
        If BN_Account_ID_ = -1 Then
            WelmeviaLibrary.Msg.Err("شماره حساب یافت نشد", "خطا")
            txtAccountNo.Focus()
            Return False
        End If

        ' IsNumeric accepts the comma-formatted text, for example 1,500,000, and the dot check
        ' below rejects fractional amounts.
        If Not IsNumeric(txtPrice.Text) Then
            WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        End If
        If CDec(txtPrice.Text) = 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ صفر قابل قبول نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        End If
        If CDec(txtPrice.Text) < 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ منفی قابل قبول نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        End If
        If txtPrice.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        End If

        ' The instalment count is read-only in the designer with a default of 10, but it is still
        ' checked with the same rules as the amount.
        If Not IsNumeric(txtPaymentCount.Text) Then
            WelmeviaLibrary.Msg.Err("تعداد اقساط صحیح نمی باشد", "خطا")
            txtPaymentCount.Focus()
            Return False
        End If
        If CDec(txtPaymentCount.Text) = 0 Then
            WelmeviaLibrary.Msg.Err("تعداد اقساط صحیح نمی باشد", "خطا")
            txtPaymentCount.Focus()
            Return False
        End If
        If CDec(txtPaymentCount.Text) < 0 Then
            WelmeviaLibrary.Msg.Err("تعداد اقساط صحیح نمی باشد", "خطا")
            txtPaymentCount.Focus()
            Return False
        End If
        If txtPaymentCount.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("تعداد اقساط صحیح نمی باشد", "خطا")
            txtPaymentCount.Focus()
            Return False
        End If

        ' Only the displayed number is checked here; INSERT_ asks for a new number again inside
        ' the transaction, so the saved number can differ from the one shown.
        If Not IsNumeric(txtLoanRequestHNo.Text) Then
            WelmeviaLibrary.Msg.Err("شماره درخواست صحیح نمی باشد", "خطا")
            txtLoanRequestHNo.Focus()
            Return False
        End If
        If CDec(txtLoanRequestHNo.Text) = 0 Then
            WelmeviaLibrary.Msg.Err("شماره درخواست صحیح نمی باشد", "خطا")
            txtLoanRequestHNo.Focus()
            Return False
        End If
        If CDec(txtLoanRequestHNo.Text) < 0 Then
            WelmeviaLibrary.Msg.Err("شماره درخواست صحیح نمی باشد", "خطا")
            txtLoanRequestHNo.Focus()
            Return False
        End If
        If txtLoanRequestHNo.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("شماره درخواست صحیح نمی باشد", "خطا")
            txtLoanRequestHNo.Focus()
            Return False
        End If

        If Not (FarsiDate.Test_Date(txtFDate.Text) = "") Then
            WelmeviaLibrary.Msg.Err(FarsiDate.Test_Date(txtFDate.Text), "خطا")
            txtFDate.Focus()
            Return False
        End If
        If Not FarsiDate.IS_Time(txtFTime.Text, "زمان") Then
            txtFTime.Focus()
            Return False
        End If

        ' The answer date must be a valid Farsi date, so the empty value set by CLEAR_DATA_ or
        ' index 0 of cboAddDays fails here.
        If Not (FarsiDate.Test_Date(ucFDateAnswer.Value) = "") Then
            WelmeviaLibrary.Msg.Err(FarsiDate.Test_Date(ucFDateAnswer.Value), "خطا")
            ucFDateAnswer.Focus()
            Return False
        End If

        ' ReturnId stays -1 until a place to refer the request to is picked.
        If ucfBN_Fix_LoanRequestTo.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("محل ارجاع درخواست را انتخاب کنید", "خطا")
            ucfBN_Fix_LoanRequestTo.Focus()
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Validation runs first, so nothing reaches the database unless every field check passes; a
    ''' failed insert keeps the form as it is.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then
            Exit Sub
        End If
        Dim account_ As String = txtAccountNo.Text
        If INSERT_() Then
            WelmeviaLibrary.Msg.Info("عملیات با موفقیت انجام شد", "توجه")
            txtAccountNo.Text = ""
        Else
            Exit Sub
        End If
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
            txtAccountNo.Text = ""
            txtAccountNo.Text = account_
            txtAccountNo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Puts the form back to its no-account state: IDs to -1, grids, pictures and labels emptied,
    ''' answer date cleared with the day picker back to index 0, and a fresh request number shown.
    ''' It does not touch txtAccountNo, so callers decide whether the account stays.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        BN_Account_ID_ = -1
        selected_BN_Customer_ID = -1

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

        ucfBN_Fix_LoanRequestTo.ID = -1

        ucFDateAnswer.Value = ""
        cboAddDays.SelectedIndex = 0

        Show_New_LoanRequestHNo()

    End Sub

    ''' <summary>
    ''' Inserts header and detail on one connection and one transaction. Each row carries a new
    ''' unique identifier, which is then used to look up the row's ID, so the detail can point to
    ''' the header and the header can record its latest detail. Only when all three calls succeed is
    ''' the transaction committed; any other path leaves it uncommitted, and closing the connection
    ''' discards it.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Ret_ As Boolean = False
        Err_.ClearErr()
        Dim cn As New System.Data.SqlClient.SqlConnection(CnString)
        Try
            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction()
            Dim Ent_LoanRequestH As New BN_LoanRequestH(tr, cn)
            Dim Ent_LoanRequestD As New BN_LoanRequestD(tr, cn)

            Dim BN_LoanRequestH_ID_ As Long
            Dim BN_LoanRequestD_ID_ As Long
            Dim Identifier_1 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            ' The request number is taken inside the transaction rather than from
            ' txtLoanRequestHNo.
            Dim LoanRequestHNo_ As Long = Ent_LoanRequestH.Get_NEW_LoanRequestHNo()
            If Ent_LoanRequestH.Insert_(BN_Account_ID_, LoanRequestHNo_, txtRowDesc.Text, Identifier_1) Then

                BN_LoanRequestH_ID_ = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("BN_LoanRequestH", Identifier_1))
                Dim Identifier_2 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
                ' The detail row is numbered 1 and carries the referral target, request date,
                ' amount, instalment count and answer date; the amount keeps its separators until
                ' CDec parses them.
                If Ent_LoanRequestD.Insert_(BN_LoanRequestH_ID_, 1, ucfBN_Fix_LoanRequestTo.ReturnId, txtFDate.Text, CDec(txtPrice.Text), CInt(txtPaymentCount.Text), 0, ucFDateAnswer.Value, "", txtRowDesc.Text, Identifier_2) Then
                    BN_LoanRequestD_ID_ = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("BN_LoanRequestD", Identifier_2))

                    If Ent_LoanRequestH.Update_BN_LoanRequestD_ID_Last(BN_LoanRequestH_ID_, BN_LoanRequestD_ID_) Then
                        tr.Commit()
                        Ret_ = True
                    Else
                        Exit Try
                    End If
                Else
                    Exit Try
                End If
            Else
                Exit Try
            End If
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If Not Ret_ Then
            Err_.MsgErr()
        End If
        Return Ret_
    End Function

    ''' <summary>
    ''' Shows the next request number as a preview only; any failure leaves the box as it was, and
    ''' Validating_ then rejects empty text.
    ''' </summary>
    Private Sub Show_New_LoanRequestHNo()
        Try
            Dim Ent As New BN_LoanRequestH
            txtLoanRequestHNo.Text = Ent.Get_NEW_LoanRequestHNo().ToString
        Catch ex As Exception

        End Try
    End Sub
#Region "          settings       "
    ''' <summary>
    ''' Applies the shared grid styling to both grids after the form has loaded.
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

#End Region
End Class
