Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Banking

Partial Public Class BN_FrmNewAccountTransaction_2
    Inherits System.Windows.Forms.Form

#Region " --------- VARIABLES -------------"


    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(value As String)
            WhereCondition_ = value
        End Set
    End Property


#End Region

#Region " ---------- FORM Evevts -----------"
    ''' <summary>
    ''' Saving settings on close pairs with LoadSettings, which FormLoadEvents calls last.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape closes the form, F2 saves and keeps the form open, and F3 saves and closes. Insert is
    ''' matched but does nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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
    ''' Both grids and the tab strip refresh the picture and signature, so the images always follow
    ''' the grid row that is current.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX2.CurrentCellChanged, GridEX1.CurrentCellChanged
        Me.Show_Customer_Pic()
        Me.Show_Customer_Sign()
    End Sub
    Private Sub TabControl1_SelectedTabChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.TabStripTabChangedEventArgs) Handles TabControl1.SelectedTabChanged
        Me.Show_Customer_Pic()
        Me.Show_Customer_Sign()
    End Sub
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        OpenFileByOperatingSystem_1()
    End Sub
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        OpenFileByOperatingSystem_2()
    End Sub

    Private Sub txtAccountNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccountNo.TextChanged
        SHOW_INFO_()
    End Sub
    ''' <summary>
    ''' The new balance is recalculated before the text is reformatted, so it sees the text as
    ''' typed. Any exception, such as a number too large for Decimal, is discarded and the text is
    ''' left as it was.
    ''' </summary>
    Private Sub txtRemainedPrice_Old_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemainedPrice_Old.TextChanged
        Try
            Calc_And_Show_New_RemainedPrice()


            'Setting format
            If (Microsoft.VisualBasic.IsNumeric(sender.Text) = True) Then
                ' Assigning Text from inside its own TextChanged handler raises the event again.
                ' On that pass the text already holds group separators, so IsNumeric and CDec must
                ' accept them in the current culture. The caret is put back at the end
                ' after the text is replaced.
                sender.Text = CDec(sender.Text).ToString("#,##0")
                If sender.Focused = True Then
                    sender.Select(sender.Text.Length, 0)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub txtPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        Try
            ' The words label is cleared first, so empty or non-numeric input leaves it blank
            ' rather than stale.
            Me.lblPriceBeHorof.Text = ""

            Calc_And_Show_New_RemainedPrice()

            'Setting format
            If (Microsoft.VisualBasic.IsNumeric(sender.Text) = True) Then
                ' For example, typing 1500000 becomes 1,500,000. The label then shows Fa_Money's
                ' rendering of that value followed by a fixed suffix.
                sender.Text = CDec(sender.Text).ToString("#,##0")
                Me.lblPriceBeHorof.Text = Fa_Money.Fa_Money(sender.Text) + " ریال "

                If sender.Focused = True Then
                    sender.Select(sender.Text.Length, 0)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub txtRemainedPrice_New_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemainedPrice_New.TextChanged
        Try
            ' This works the same way as the price handler, but it does not recalculate, because
            ' this box holds the result of the calculation.
            Me.lblRemainedPrice_New_Horof.Text = ""

            'Setting format
            If (Microsoft.VisualBasic.IsNumeric(sender.Text) = True) Then
                sender.Text = CDec(sender.Text).ToString("#,##0")
                Me.lblRemainedPrice_New_Horof.Text = Fa_Money.Fa_Money(sender.Text) + " ریال "
                If sender.Focused = True Then
                    sender.Select(sender.Text.Length, 0)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Enter is turned into Tab so the user can move through the fields. SuppressKeyPress stops the
    ''' key from reaching the text box as input.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAccountNo.KeyDown, txtRemainedPrice_New.KeyDown, txtPrice.KeyDown, txtRemainedPrice_Old.KeyDown, txtPayerOrReceiverAdrs.KeyDown, txtPayerOrReceiverPhoneNumber.KeyDown, txtPayerOrReceiverName.KeyDown, txtDocSerial.KeyDown, txtRowDesc.KeyDown, txtFTime.KeyDown, txtFDate.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' The two save buttons differ only in the flag passed to SaveData; F2 and F3 reach them
    ''' through PerformClick.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    ''' <summary>
    ''' Setting txtAccountNo.Text fires its TextChanged handler, which loads the account. Tab is
    ''' sent whether or not an account was picked.
    ''' </summary>
    Private Sub btnSelectAccountNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAccountNo.Click
        Try
            Dim FORM_ As New BN_FrmReturnAccountOwner
            With FORM_
                .ShowDialog()
                If .IsSelected = True Then

                    Me.txtAccountNo.Text = .ReturnAccountNo

                End If
                .Dispose()
            End With
            SendKeys.Send("{TAB}")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The selection form is given this form as CalledForm_. The amount taken is the Total cell of
    ''' its grid's total row, and null or non-numeric becomes zero.
    ''' </summary>
    Private Sub btnPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrice.Click
        Try
            Dim FORM_ As New BN_FrmNewAccountTransactionSitvasion_Temp
            With FORM_
                .CalledForm_ = Me
                .ShowDialog()
                If .IsSelected = True Then
                    Dim RemainedSanad As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(FORM_.GridEX1.GetTotalRow.Cells("Total").Value, Decimal.Zero)

                    ' Assigning the Decimal converts it to text, which fires txtPrice_TextChanged
                    ' and formats it. Focus goes back to the price on zero, moves on to the type
                    ' selector when positive, and does not move when negative.
                    Me.txtPrice.Text = RemainedSanad
                    If RemainedSanad = 0 Then
                        Me.txtPrice.Focus()
                    ElseIf RemainedSanad > 0 Then
                        Me.ucfBN_Fix_AccountTransactionType2.Focus()
                    End If
                Else
                    Me.txtPrice.Focus()
                End If
                .Dispose()
            End With
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnMoreInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoreInfo.Click
        Try
            ' A VB Select Case does not fall through. Case labels with no body, such as
            ' اینترنتی and چک_پرداخت_شده, open nothing. Each other case opens
            ' its own detail form in edit mode, seeded with the current record.
            Select Case BN_Fix_AccountTransactionType_ID_
                Case Enums.BN_Fix_AccountTransactionType.دستگاه_کارت_خوان, Enums.BN_Fix_AccountTransactionType.دستگاه_کارت_خوان_شتاب
                    Dim FORM_ As New BN_FrmNewAccountTransaction_POS_Temp
                    With FORM_
                        .FormMode_ = Enums.FrmNewEditModes.Edit
                        .Return_INFO = POS_INFO_
                        .ShowDialog()
                        If (.IsSelected) Then
                            POS_INFO_ = .Return_INFO
                        End If
                        .Dispose()
                    End With
                Case Enums.BN_Fix_AccountTransactionType.حواله_کاغذی
                    Dim FORM_ As New BN_FrmNewAccountTransaction_Draft_Temp
                    With FORM_
                        .FormMode_ = Enums.FrmNewEditModes.Edit
                        .Return_INFO = Draft_INFO_
                        .ShowDialog()
                        If (.IsSelected) Then
                            Draft_INFO_ = .Return_INFO
                        End If
                        .Dispose()
                    End With
                Case Enums.BN_Fix_AccountTransactionType.اینترنتی
                Case Enums.BN_Fix_AccountTransactionType.چک_پرداخت_شده
                Case Enums.BN_Fix_AccountTransactionType.پرداخت_به_بانک
                    Dim FORM_ As New BN_FrmNewAccountTransaction_PayToBank_Temp
                    With FORM_
                        .FormMode_ = Enums.FrmNewEditModes.Edit
                        .Return_INFO = PayTo_INFO_
                        .ShowDialog()
                        If (.IsSelected) Then
                            PayTo_INFO_ = .Return_INFO
                        End If
                        .Dispose()
                    End With
                Case Enums.BN_Fix_AccountTransactionType.پرداخت_با_چک
                    Dim FORM_ As New BN_FrmNewAccountTransaction_PayByChequePay_Temp
                    With FORM_
                        .FormMode_ = Enums.FrmNewEditModes.Edit
                        .Return_INFO = ChequePay_INFO_
                        .ShowDialog()
                        If (.IsSelected) Then
                            ChequePay_INFO_ = .Return_INFO
                        End If
                        .Dispose()
                    End With
            End Select

            ' Tab is sent after every branch, including the ones that open no form and the path
            ' where the user cancels.
            SendKeys.Send("{TAB}")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ucfBN_Fix_AccountTransactionType2_selectedID_Changed() Handles ucfBN_Fix_AccountTransactionType2.selectedID_Changed
        Try
            ' The serial is cleared on every change of type, so a serial from the previous
            ' selection never stays behind.
            Me.txtDocSerial.Text = ""


            Select Case ucfBN_Fix_AccountTransactionType2.ReturnId
                Case 1
                    Dim BN_AccountBookPage As New ERP_DatabaseLayer.Banking.BN_AccountBookPage
                    ' Only ReturnId 1 fetches a serial. It depends on BN_Account_ID_ being set,
                    ' and an empty result leaves the box blank. Case 4 and every other ID also
                    ' leave it blank.
                    Dim dt As DataTable = BN_AccountBookPage.Get_Next_Serial(BN_Account_ID_, 1)

                    If (dt.Rows.Count > 0) Then
                        Me.txtDocSerial.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("Serial"), "")
                    End If
                Case 4
            End Select

        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtDocSerial_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocSerial.TextChanged
    End Sub
    Private Sub btnDocSerialAlarm_Click(sender As Object, e As EventArgs) Handles btnDocSerialAlarm.Click
        If (MSG_For_Alarm_DocSerial_.Trim.Length > 0) Then
            Msg.Err(MSG_For_Alarm_DocSerial_, "هشدار")
        End If
    End Sub
    ''' <summary>
    ''' Without an account, opening the book dialog would have no account to show, so it returns
    ''' early on -1.
    ''' </summary>
    Private Sub btnSelectBN_AccountBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBN_AccountBook.Click
        Try
            If BN_Account_ID_ = -1 Then
                Exit Sub
            End If

            Dim FORM_ As New BN_FrmSelectAccountBook
            With FORM_
                .IsShowMaximized = False
                ' The dialog is modal and nothing is read back from it here.
                .BN_Account_ID_ = BN_Account_ID_

                .ShowDialog()
                .Dispose()
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copying the old balance into the price fires txtPrice_TextChanged, which formats the amount
    ''' and recalculates. For example, an old balance of 2,000,000 becomes the price and the new
    ''' balance is recomputed from it. Unchecking the box does not restore the previous price.
    ''' </summary>
    Private Sub chkCloseAccount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCloseAccount.CheckedChanged
        If chkCloseAccount.Checked = True Then
            Me.txtPrice.Text = Me.txtRemainedPrice_Old.Text
        End If
    End Sub
#End Region

#Region " ---------- METHODS ----------"

    ''' <summary>
    ''' The order matters. The mode must be set before Set_ucf_Properties, because the selector
    ''' filter reads Variz_Or_Bardasht_. Saved settings load last so they can override the defaults
    ''' set here.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' This limits what the user can type in the price box, which includes any group separators
        ' left in it.
        Me.txtPrice.MaxLength = 15

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Set_BN_Fix_AccountTransactionType_ID_MODE()
        Set_ucf_Properties()


        ' The date and time come from the server values, not the local clock.
        Me.txtFDate.Text = PublicVariables.FDate_Server
        Me.txtFTime.Text = ERP_DatabaseLayer.General.Functions.Get_ServerTime_Hour_Minute

        Show_TR_Coffer_Info()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''--------------------
    Private Sub Set_BN_Fix_AccountTransactionType_ID_MODE()
        Try
            Dim BN_Fix_AccountTransactionType As New BN_Fix_AccountTransactionType
            ' The caption is the type's row code and caption for the current ID, with two leading
            ' spaces.
            Me.lblBN_Fix_AccountTransactionType_N.Text = "  " & BN_Fix_AccountTransactionType.Get_RowCode(Me.BN_Fix_AccountTransactionType_ID_) & " " & BN_Fix_AccountTransactionType.Get_Caption(Me.BN_Fix_AccountTransactionType_ID_)

            ' Types not listed here leave Variz_Or_Bardasht_ unchanged, which on a new form is the
            ' enum's zero value. Only the card-reader and paper-draft types hide the
            ' amount-selection button.
            Select Case Me.BN_Fix_AccountTransactionType_ID_
                Case Enums.BN_Fix_AccountTransactionType.کارت_عابر_بانک, Enums.BN_Fix_AccountTransactionType.مانده_اول_دوره, Enums.BN_Fix_AccountTransactionType.بانک_سپرده_کوتاه_مدت, Enums.BN_Fix_AccountTransactionType.بانک_سپرده_بلند_مدت
                    Me.Variz_Or_Bardasht_ = Variz_Or_Bardasht.واریز
                Case Enums.BN_Fix_AccountTransactionType.دستگاه_کارت_خوان, Enums.BN_Fix_AccountTransactionType.دستگاه_کارت_خوان_شتاب, Enums.BN_Fix_AccountTransactionType.حواله_کاغذی
                    Me.Variz_Or_Bardasht_ = Variz_Or_Bardasht.واریز
                    Me.btnPrice.Visible = False
                Case Enums.BN_Fix_AccountTransactionType.اینترنتی, Enums.BN_Fix_AccountTransactionType.چک_پرداخت_شده, Enums.BN_Fix_AccountTransactionType.واریز_نقدی,
                    Enums.BN_Fix_AccountTransactionType.واریز_سایر
                    Me.Variz_Or_Bardasht_ = Variz_Or_Bardasht.واریز
                Case Enums.BN_Fix_AccountTransactionType.پرداخت_به_بانک, Enums.BN_Fix_AccountTransactionType.پرداخت_با_چک, Enums.BN_Fix_AccountTransactionType.پرداخت_نقدی,
                    Enums.BN_Fix_AccountTransactionType.پرداخت_سایر
                    Me.Variz_Or_Bardasht_ = Variz_Or_Bardasht.برداشت
            End Select


            ' The واریز branch hides the second picture, its tab and the close-account box. The
            ' برداشت branch shows the account-type labels and the close-account box.
            Select Case Me.Variz_Or_Bardasht_
                Case Variz_Or_Bardasht.واریز
                    lblPrice.Text = "مبلغ واریزی"
                    lblPayerOrReceiver.Text = "واریز کننده"

                    Me.PictureBox2.Visible = False
                    Me.TabItem2.Visible = False

                    Me.chkCloseAccount.Visible = False


                Case Variz_Or_Bardasht.برداشت
                    lblPrice.Text = "مبلغ برداشت"
                    lblPayerOrReceiver.Text = "برداشت کننده"

                    Me.lblBN_Fix_AccountPaymentType_ID_N.Visible = True
                    Me.lblBN_LegalAccountType_ID_N.Visible = True
                    Me.lblBN_Fix_AccountType1_ID_N.Visible = True
                    Me.lblBN_Fix_AccountType2_ID_N.Visible = True
                    Me.lblBN_Fix_LegalAccountType_ID_N.Visible = True

                    Me.chkCloseAccount.Visible = True
            End Select


        Catch ex As Exception
        End Try
    End Sub
    Private Sub Set_ucf_Properties()
        With Me.ucfBN_Fix_AccountTransactionType2

            .ConnectionString = PublicVariables.CnString

            ' Starting from (1=1) lets each mode append an AND clause without checking whether one
            ' came before. For example, the واریز mode gives " (1=1) AND (RowID IN(1,2))" plus a
            ' line break.
            Dim WhereClause_ As String = " (1=1) "

            Select Case Me.Variz_Or_Bardasht_
                Case Variz_Or_Bardasht.واریز
                    WhereClause_ += "AND (RowID IN(1,2))" & vbCrLf
                Case Variz_Or_Bardasht.برداشت
                    ' The برداشت mode allows rows 1, 3 and 4, which matches the Case 1 and Case 4
                    ' branches of the selector handler. If neither mode applies, the filter stays
                    ' (1=1) and every row is offered.
                    WhereClause_ += "AND (RowID IN(1,3,4))" & vbCrLf
            End Select

            .WhereClause = WhereClause_

        End With

    End Sub
#End Region

End Class
