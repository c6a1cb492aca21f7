Imports System.IO
''' <summary>
''' Holds the account being edited between events. Typing or picking an account number runs
''' SHOW_INFO_, which clears the form, resolves BN_Account_ID_, fills the owner and signatory grids
''' and loads the current balance and the stored block. Moving between grid rows or tabs sets
''' selected_BN_Customer_ID and shows that person's photo and signature. Saving runs Validating_ and
''' then UPDATE_ in one transaction.
''' </summary>
Public Class BN_FrmEditAccountBanned

    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Customer of the current row on the active tab, or -1 when no row is readable.
    ''' Show_Customer_Pic and Show_Customer_Sign write it, CLEAR_DATA_ resets it, and the two
    ''' OpenFileByOperatingSystem methods read it.
    ''' </summary>
    Private selected_BN_Customer_ID As Int64 = -1
    Private FileBuffer_ As Byte()
    ''' <summary>
    ''' Row id of the account matched by txtAccountNo, or -1 after CLEAR_DATA_. Validating_ refuses
    ''' to save while it is -1, and the grids, signatures and UPDATE_ are all keyed by it.
    ''' </summary>
    Private BN_Account_ID_ As Int64 = -1

    Private IsShowMaximized_ As Boolean = True

    Private WhereCondition_ As String = ""

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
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


#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Fires for keys typed in any child control because the designer sets KeyPreview to True.
    ''' Insert is caught but does nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()

            Case Keys.Insert

            Case Keys.F2 '-------------------------------------------------------------> ثبت و جدید
                btnSaveAndNew.PerformClick()

            Case Keys.F3 '-------------------------------------------------------------> ثبت و خروج
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wired to both grids. Either way, the pictures are re-read from the current row of the grid
    ''' on the selected tab, which is not necessarily the grid that raised the event.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged, GridEX2.CurrentCellChanged
        Show_Customer_Pic()
        Show_Customer_Sign()
    End Sub

    ''' <summary>
    ''' Switching tabs moves the selected person to the current row of the other grid, so the photo,
    ''' signature and name label follow it.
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
    ''' Runs a full lookup on every keystroke. A partial number usually matches nothing, so the form
    ''' stays cleared until the whole number is typed. Any unsaved amount or reason is wiped as soon
    ''' as the text changes.
    ''' </summary>
    Private Sub txtAccountNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccountNo.TextChanged
        SHOW_INFO_()
    End Sub

    ''' <summary>
    ''' Reformats the balance with thousands separators, for example 1234567 becomes 1,234,567.
    ''' Non-numeric text is left as it is, and conversion errors are swallowed.
    ''' </summary>
    Private Sub txtRemainedPrice_Old_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemainedPrice_Old.TextChanged
        Try
            If IsNumeric(sender.Text) Then
                sender.Text = CDec(sender.Text).ToString("#,##0")
                If sender.Focused = True Then sender.Select(sender.Text.Length, 0)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The words label is cleared first, so it stays empty whenever the text is not numeric or the
    ''' conversion throws. For 2500000 the box shows 2,500,000 and the label shows the Fa_Money
    ''' words followed by the rial suffix.
    ''' </summary>
    Private Sub txtPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        Try
            lblPriceBeHorof.Text = ""
            If IsNumeric(sender.Text) Then
                sender.Text = CDec(sender.Text).ToString("#,##0")
                lblPriceBeHorof.Text = WelmeviaLibrary.Fa_Money.Fa_Money(sender.Text) & " ریال "
                ' Assigning Text puts the caret at the start, so it is put back at the end to let the user keep
                ' typing at the end of the number.
                If sender.Focused = True Then sender.Select(sender.Text.Length, 0)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Makes Enter move to the next control like Tab. SuppressKeyPress stops the Enter from
    ''' reaching the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtPrice.KeyDown, txtRemainedPrice_Old.KeyDown, txtFTime.KeyDown, txtFDate.KeyDown, txtAccountNo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#Region "Buttons"

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    ''' <summary>
    ''' The picker is modal. Assigning txtAccountNo.Text fires TextChanged, which runs SHOW_INFO_
    ''' for the chosen account. The Tab is sent whether or not a row was chosen.
    ''' </summary>
    Private Sub btnSelectAccountNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAccountNo.Click
        Try
            Dim F As New BN_FrmReturnAccountOwner
            With F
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
#End Region

    ''' <summary>
    ''' Sets up the form on Load in order: it caps the amount at 15 characters, maximizes if asked,
    ''' stamps the hidden date and time from the server, and finally styles the grids in
    ''' LoadSettings.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtPrice.MaxLength = 15
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Set_ucf_Properties()
        txtFDate.Text = ERP_Common.PublicVariables.FDate_Server
        ' Only a first value. Validating_ reads the server time again just before each save.
        txtFTime.Text = ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute()
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties()
    End Sub


    ''' <summary>
    ''' Reloads everything for the typed account number. CLEAR_DATA_ runs first, so a number with no
    ''' matching row leaves a blank form. That case still counts as success, so no error box
    ''' appears. The shared error holder is cleared at the start so that MsgErr only reports errors
    ''' raised during this lookup.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim ITS_OK_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try

            CLEAR_DATA_()

            Dim BN_Account_ As New ERP_DatabaseLayer.Banking.BN_Account,
                BN_AccountTransaction_ As New ERP_DatabaseLayer.Banking.BN_AccountTransaction,
                BN_Fix_AccountType1_ As New ERP_DatabaseLayer.Banking.BN_Fix_AccountType1,
                BN_Fix_AccountType2_ As New ERP_DatabaseLayer.Banking.BN_Fix_AccountType2,
                BN_Fix_LegalAccountType_ As New ERP_DatabaseLayer.Banking.BN_Fix_LegalAccountType,
                BN_LegalAccountType_ As New ERP_DatabaseLayer.Banking.BN_LegalAccountType,
                BN_Fix_AccountPaymentType_ As New ERP_DatabaseLayer.Banking.BN_Fix_AccountPaymentType

            BN_Account_ID_ = BN_Account_.Get_RowID_By_AccountNo(txtAccountNo.Text)

            Dim dt As New DataTable
            dt = BN_Account_.Select_By_RowID(BN_Account_ID_)
            If dt.Rows.Count > 0 Then

                lblLegalAccCaption.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("LegalAccCaption"), "")

                ' The stored block amount and reason are loaded into the edit boxes, so a save
                ' replaces them rather than adding to them. Assigning txtPrice also fills the
                ' words label through its TextChanged handler.
                txtPrice.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("BannedTot"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("BannedReason"), "")

                TabControl1.SelectedTabIndex = 0

                txtAccountNo.Focus()
                ' A green label echoing the trimmed number shows the user that the account was
                ' found. CLEAR_DATA_ turns it back to transparent and empty.
                lblFoundAccountNo.Text = txtAccountNo.Text.Trim
                lblFoundAccountNo.BackColor = Color.Green
                ' The grids are filled only after BN_Account_ID_ is set, because both queries
                ' filter by it.
                Fill_Grid_1()
                Fill_Grid_2()

                ' The balance shown is the remaining price recorded on the account's last
                ' transaction.
                Dim BN_AccountTransaction_ID_Last As Int64 = BN_Account_.Get_BN_AccountTransaction_ID_Last(BN_Account_ID_)
                txtRemainedPrice_Old.Text = BN_AccountTransaction_.Get_RemainedPrice(BN_AccountTransaction_ID_Last).ToString

                ' The hidden labels receive the captions of the account's type ids. A null id is
                ' passed as -1.
                lblBN_Fix_AccountPaymentType_ID_N.Text = BN_Fix_AccountPaymentType_.Get_Caption(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_Fix_AccountPaymentType_ID"), -1))
                lblBN_LegalAccountType_ID_N.Text = BN_LegalAccountType_.Get_RowName(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_LegalAccountType_ID"), -1))
                lblBN_Fix_AccountType1_ID_N.Text = BN_Fix_AccountType1_.Get_Caption(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_Fix_AccountType1_ID"), -1))
                lblBN_Fix_AccountType2_ID_N.Text = BN_Fix_AccountType2_.Get_Caption(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_Fix_AccountType2_ID"), -1))
                lblBN_Fix_LegalAccountType_ID_N.Text = BN_Fix_LegalAccountType_.Get_Caption(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BN_Fix_LegalAccountType_ID"), -1))
            End If
            ITS_OK_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If ITS_OK_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Lists every owner of the current account, active or not, with no extra filter.
    ''' </summary>
    Sub Fill_Grid_1()
        Dim BN_AccountOwner_ As New ERP_DatabaseLayer.Banking.BN_AccountOwner
        Dim dt As DataTable = BN_AccountOwner_.Select_All(ERP_Common.Enums.IsActive.All, BN_Account_ID_, "")
        GridEX1.DataSource = dt
    End Sub

    ''' <summary>
    ''' Lists every signature holder of the current account, active or not.
    ''' </summary>
    Sub Fill_Grid_2()
        Dim BN_AccountSignatureHolder_ As New ERP_DatabaseLayer.Banking.BN_AccountSignatureHolder
        Dim dt As DataTable = BN_AccountSignatureHolder_.Select_All(ERP_Common.Enums.IsActive.All, BN_Account_ID_, "")
        GridEX2.DataSource = dt
    End Sub

    ''' <summary>
    ''' Resets the picture, label and id first, so an empty grid or a missing photo leaves a blank
    ''' box and -1. When the grid has no current row, CurrentRow is Nothing and the outer Catch
    ''' simply keeps those defaults. The inner Try lets a failed image load leave the name label
    ''' filled.
    ''' </summary>
    Private Sub Show_Customer_Pic()
        Try
            PictureBox1.Image = Nothing
            lblSelected_GN_Person_ID_N.Text = ""
            selected_BN_Customer_ID = -1

            Select Case TabControl1.SelectedTabIndex
                Case 0
                    selected_BN_Customer_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")

                Case 1
                    selected_BN_Customer_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")

            End Select

            Try
                Dim BN_Customer_Photo_ As New ERP_DatabaseLayer.ERPFileDB.BN_Customer_Photo
                Dim Session_ As MemoryStream = BN_Customer_Photo_.GetImage(selected_BN_Customer_ID)
                Me.PictureBox1.Image = System.Drawing.Image.FromStream(Session_)
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Repeats the row lookup of Show_Customer_Pic, so selected_BN_Customer_ID ends up with the
    ''' same value. The signature is keyed by both the customer and BN_Account_ID_, so the same
    ''' person can have a different signature on each account.
    ''' </summary>
    Private Sub Show_Customer_Sign()
        Try
            PictureBox2.Image = Nothing
            lblSelected_GN_Person_ID_N.Text = ""
            selected_BN_Customer_ID = -1

            Select Case TabControl1.SelectedTabIndex
                Case 0
                    selected_BN_Customer_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")

                Case 1
                    selected_BN_Customer_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    lblSelected_GN_Person_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")

            End Select

            Try
                Dim BN_Customer_Sign_ As New ERP_DatabaseLayer.ERPFileDB.BN_Customer_Sign
                Dim Session_ As MemoryStream = BN_Customer_Sign_.GetImage(selected_BN_Customer_ID, BN_Account_ID_)
                Me.PictureBox2.Image = System.Drawing.Image.FromStream(Session_)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selected person's photo in the program the operating system associates with its
    ''' extension. The photo is written to the temp folder as TmpFileName plus the stored extension,
    ''' so each call overwrites the previous file. Any failure, for example a file still held open
    ''' by a viewer, is shown as a message.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem_1()
        Try
            Dim BN_Customer_Photo_ As New ERP_DatabaseLayer.ERPFileDB.BN_Customer_Photo
            ' Leaves silently when no photo row exists, which includes the case where no person is
            ' selected (-1).
            If BN_Customer_Photo_.Get_RowID_By_BN_Customer_ID(selected_BN_Customer_ID) = -1 Then
                Exit Sub
            End If

            Dim Session_ As New MemoryStream
            Dim BN_Customer_ID_ As Int64 _
                = selected_BN_Customer_ID
            Dim FileExtension_ As String _
                = BN_Customer_Photo_.Get_FileExtension_By_BN_Customer_ID(selected_BN_Customer_ID)
            Session_ = BN_Customer_Photo_.GetImage(BN_Customer_ID_)

            Dim Path_ As String = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim FileName_ As String = "TmpFileName" & FileExtension_

            IO.File.WriteAllBytes(Path_ & "/" & FileName_, Session_.ToArray)

            Dim myProcess As New Process
            myProcess.StartInfo.WorkingDirectory = Path_
            myProcess.StartInfo.FileName = FileName_
            myProcess.Start()
            myProcess.Dispose()

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Same as OpenFileByOperatingSystem_1, but for the signature file of this customer on the
    ''' current account.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem_2()
        Try
            Dim BN_Customer_Sign_ As New ERP_DatabaseLayer.ERPFileDB.BN_Customer_Sign
            If BN_Customer_Sign_.Get_RowID_By_BN_Customer_ID(selected_BN_Customer_ID, BN_Account_ID_) = -1 Then
                Exit Sub
            End If

            Dim Session_ As New MemoryStream
            Dim BN_Customer_ID_ As Int64 _
                = selected_BN_Customer_ID
            Dim FileExtension_ As String _
                = BN_Customer_Sign_.Get_FileExtension_By_BN_Customer_ID(selected_BN_Customer_ID, BN_Account_ID_)
            Session_ = BN_Customer_Sign_.GetImage(BN_Customer_ID_, BN_Account_ID_)

            Dim Path_ As String = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim FileName_ As String = "TmpFileName" & FileExtension_

            IO.File.WriteAllBytes(Path_ & "/" & FileName_, Session_.ToArray)

            Dim myProcess As New Process
            myProcess.StartInfo.WorkingDirectory = Path_
            myProcess.StartInfo.FileName = FileName_
            myProcess.Start()
            myProcess.Dispose()

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Normalizes the reason text in place by removing extra blanks and passing it through
    ''' GetFarsi, then refreshes the time. The checks run in a fixed order and each failure focuses
    ''' the offending box. The numeric test comes before CDec so that the conversion cannot throw.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim BN_Account_ As New ERP_DatabaseLayer.Banking.BN_Account
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        txtFTime.Text = ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute()

        If ERP_WinFormApp.General.GN_Validation.CanInsert(True) = False Then Return False

        If txtAccountNo.Text.Trim.Length = 0 Then
            WelmeviaLibrary.Msg.Err("شماره حساب را وارد کنید", "خطا")
            txtAccountNo.Focus()
            Return False
        End If
        If BN_Account_ID_ = -1 Then
            WelmeviaLibrary.Msg.Err("شماره حساب یافت نشد", "خطا")
            txtAccountNo.Focus()
            Return False
        End If

        If IsNumeric(txtPrice.Text) = False Then
            WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        End If
        ' Only negative amounts are rejected, so zero passes and can be saved.
        If CDec(txtPrice.Text) < 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ منفی قابل قبول نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        End If
        ' Rejects any text with a decimal point, so only whole amounts reach UPDATE_.
        If txtPrice.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            txtPrice.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' On success, clearing txtAccountNo fires SHOW_INFO_, which empties the form. On failure, the
    ''' entered values stay in place so the user can retry.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        If UPDATE_() Then
            WelmeviaLibrary.Msg.Info("عملیات با موفقیت انجام شد", "توجه")
            txtAccountNo.Text = ""
        Else
            Exit Sub
        End If

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Dim AccountNo_ As String = txtAccountNo.Text
            CLEAR_DATA_()
            txtAccountNo.Text = ""
            txtAccountNo.Text = AccountNo_
            txtAccountNo.Focus()
        End If
    End Sub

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
        txtRemainedPrice_Old.Text = ""
        txtPrice.Text = ""
        txtRowDesc.Text = ""
        lblPriceBeHorof.Text = ""

        lblBN_Fix_AccountPaymentType_ID_N.Text = ""
        lblBN_LegalAccountType_ID_N.Text = ""
        lblBN_Fix_AccountType1_ID_N.Text = ""
        lblBN_Fix_AccountType2_ID_N.Text = ""
        lblBN_Fix_LegalAccountType_ID_N.Text = ""

        lblLegalAccCaption.Text = ""
    End Sub

    ''' <summary>
    ''' Writes the block amount and reason through a BN_Account bound to one connection and
    ''' transaction. Commit happens only when Update_BannedTot returns True. The GoTo skips the
    ''' commit, and closing the connection then discards the uncommitted work. ITS_OK_ stays False
    ''' on any exception or failed update.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim ITS_OK_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            cn.Open()
            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction()
            Dim BN_Account_ As New ERP_DatabaseLayer.Banking.BN_Account(tr, cn)

            If BN_Account_.Update_BannedTot(BN_Account_ID_, CDec(txtPrice.Text), txtRowDesc.Text) = False Then
                GoTo Err_
            End If

            tr.Commit()
            ITS_OK_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        End Try
' Reached on success, on GoTo and after a caught exception. In every case the connection is closed
' here if it is still open.
Err_:
        If cn.State = ConnectionState.Open Then cn.Close()
        If ITS_OK_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return ITS_OK_
    End Function

#Region "789"

    ''' <summary>
    ''' Applies the shared grid style to both grids. A styling failure is ignored so that loading
    ''' can continue.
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
