Imports System.IO
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Banking
Imports ERP_DatabaseLayer.ERPFileDB
Imports ERP_DatabaseLayer.Security

Partial Public Class BN_FrmNewAccountTransaction_2
    Inherits System.Windows.Forms.Form

    '================================================================================
    '-----------------
    '================================================================================
    Private Sub SHOW_INFO_()

        ' Stays False unless every step inside the Try completes. Any exception is shown to the
        ' user by the Catch, which then leaves the method.
        Dim Succeed As Boolean = False
        ' Clears the shared error object first, so MsgErr reports only what this lookup recorded.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try


            ' Runs before any lookup, so it also runs when the account number matches nothing.
            Me.CLEAR_DATA_()

            '=====================(
            Dim BlBN_Account As New BN_Account
            Dim BlBN_AccountTransaction As New BN_AccountTransaction
            Dim BlBN_Fix_AccountType1 As New BN_Fix_AccountType1
            Dim BlBN_Fix_AccountType2 As New BN_Fix_AccountType2
            Dim BlBN_Fix_LegalAccountType As New BN_Fix_LegalAccountType
            Dim BlBN_LegalAccountType As New BN_LegalAccountType
            Dim BlBN_Fix_AccountPaymentType As New BN_Fix_AccountPaymentType
            '-----
            Me.BN_Account_ID_ = BlBN_Account.Get_RowID_By_AccountNo(Me.txtAccountNo.Text)
            ' Depends on the account ID found on the previous line. Reordering these lines would
            ' query the last transaction for a stale account.
            Me.BN_AccountTransaction_ID_Last_ = BlBN_Account.Get_BN_AccountTransaction_ID_Last(Me.BN_Account_ID_)
            '-----
            Dim _DT As DataTable = New DataTable

            _DT = BlBN_Account.Select_By_RowID(Me.BN_Account_ID_)

            ' With no matching row, nothing below runs and Succeed still becomes True. The form is
            ' left as CLEAR_DATA_ left it, and no message appears.
            If (_DT.Rows.Count > 0) Then

                Me.txtPaymentTypeInfo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DT.Rows(0)("PaymentTypeInfo"), "")

                Me.lblLegalAccCaption.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DT.Rows(0)("LegalAccCaption"), "")

                '-------------------------
                Dim _BannedTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT.Rows(0)("BannedTot"), 0)
                ' The four blocked-amount controls are made visible only here. For example, a
                ' BannedTot of 1500000 displays as "1,500,000" through the "#,##0" format.
                If (_BannedTot > 0) Then
                    Me.lblBannedTot.Visible = True
                    Me.txtBannedTot.Visible = True
                    Me.txtBannedBy_N.Visible = True
                    Me.txtBannedReason.Visible = True

                    Me.txtBannedTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT.Rows(0)("BannedTot"), 0).ToString("#,##0")

                    ' A null blocker column becomes -1 before the user name is looked up.
                    Dim _BannedBy As Integer = CInt(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT.Rows(0)("BannedBy"), -1))
                    Dim BlSC_UserInfo As New SC_UserInfo
                    Me.txtBannedBy_N.Text = BlSC_UserInfo.Get_RowName(_BannedBy)

                    Me.txtBannedReason.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DT.Rows(0)("BannedReason"), "")
                End If
                '--------------------------------------

                If (Me.Variz_Or_Bardasht_ = Variz_Or_Bardasht.برداشت) Then
                    ' For a withdrawal, the note and its icon appear only if the note has
                    ' non-blank text. Deposits never reveal them here.
                    If (Me.txtPaymentTypeInfo.Text.Trim.Length > 0) Then
                        Me.txtPaymentTypeInfo.Visible = True
                        Me.lblPaymentTypeInfo_Image.Visible = True
                    End If
                End If
                '-------------------------
                Me.TabControl1.SelectedTabIndex = 0
                '-----
                Me.txtAccountNo.Focus()
                '-----
                Me.lblFoundAccountNo.Text = Me.txtAccountNo.Text.Trim
                ' Green marks that the account number shown here matched an account.
                Me.lblFoundAccountNo.BackColor = Color.Green
                '-----
                Me.Fill_Grid_1()
                ' Both grids filter by BN_Account_ID_, so they must run after it is set above.
                Me.Fill_Grid_2()
                '----------------------

                Me.txtRemainedPrice_Old.Text = BlBN_AccountTransaction.Get_RemainedPrice(BN_AccountTransaction_ID_Last_).ToString()
                '-----
                Me.lblBN_Fix_AccountPaymentType_ID_N.Text = BlBN_Fix_AccountPaymentType.Get_Caption(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT.Rows(0)("BN_Fix_AccountPaymentType_ID"), -1)))
                ' As with the other caption lookups, a missing ID column becomes -1 before the
                ' name is fetched.
                Me.lblBN_LegalAccountType_ID_N.Text = BlBN_LegalAccountType.Get_RowName(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT.Rows(0)("BN_LegalAccountType_ID"), -1)))
                Me.lblBN_Fix_AccountType1_ID_N.Text = BlBN_Fix_AccountType1.Get_Caption(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT.Rows(0)("BN_Fix_AccountType1_ID"), -1)))
                Me.lblBN_Fix_AccountType2_ID_N.Text = BlBN_Fix_AccountType2.Get_Caption(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT.Rows(0)("BN_Fix_AccountType2_ID"), -1)))
                Me.lblBN_Fix_LegalAccountType_ID_N.Text = BlBN_Fix_LegalAccountType.Get_Caption(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT.Rows(0)("BN_Fix_LegalAccountType_ID"), -1)))
                '--------------------------------------
                Dim Count_Records_ForOneDay As Integer = CInt(BlBN_AccountTransaction.Get_Count_Records_ForOneDay(Me.BN_Account_ID_, Me.txtFDate.Text))
                ' A count of 0 leaves the label untouched. A count of 1 turns it yellow, while 3
                ' turns it red and also shows the warning image.
                If (Count_Records_ForOneDay > 0) Then
                    Me.lblCountTransactionForCurrentDay.Text = "مراجعه امروز: " & Count_Records_ForOneDay & " بار "

                    If (Count_Records_ForOneDay = 1) Then
                        Me.lblCountTransactionForCurrentDay.BackColor = Color.Yellow

                    ElseIf (Count_Records_ForOneDay > 1) Then
                        Me.lblCountTransactionForCurrentDay.BackColor = Color.Red

                        Me.lblCountTransactionForCurrentDay_Image.Visible = True

                    End If
                End If
                '-------------------------------
                '----------
                Me.SET_Alarm_DocSerial()
            End If


            ' Reached only if no exception occurred above.
            Succeed = True

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
            Return
        End Try

        ' Shows whatever error the data layer recorded in the shared Err_ object, then leaves the
        ' method.
        If (Not Succeed) Then
            ERP_Common.PublicVariables.Err_.MsgErr()
            Return
        End If

    End Sub

    '================================================================================
    Public Sub Fill_Grid_1()

        Dim _DT As DataTable

        Dim BlBN_AccountOwner As New BN_AccountOwner
        ' IsActive.All keeps both active and inactive owner rows, filtered by the current
        ' BN_Account_ID_.
        _DT = BlBN_AccountOwner.Select_All(ERP_Common.Enums.IsActive.All, Me.BN_Account_ID_, "")

        Me.GridEX1.DataSource = _DT
    End Sub
    Public Sub Fill_Grid_2()

        Dim _DT As DataTable

        Dim BlBN_AccountSignatureHolder As New BN_AccountSignatureHolder
        ' Same query shape as Fill_Grid_1, but against the signature-holder table.
        _DT = BlBN_AccountSignatureHolder.Select_All(ERP_Common.Enums.IsActive.All, Me.BN_Account_ID_, "")

        Me.GridEX2.DataSource = _DT
    End Sub
    '--------------------------------------------------------------------------
    Private Sub Show_Customer_Pic()

        ' The outer Try covers reading the grid's current row. The inner Try covers loading the
        ' image. In both cases a failure leaves the picture empty with no message.
        Try
            Me.PictureBox1.Image = Nothing

            Me.lblSelected_GN_Person_ID_N.Text = ""
            ' Reset to -1 so that, if no row can be read, later open-file calls find no photo row
            ' and return.
            Me.selected_BN_Customer_ID = -1

            ' The selected tab decides which grid supplies the person: tab 0 uses owners, tab 1
            ' uses signature holders.
            Select Case Me.TabControl1.SelectedTabIndex
                Case 0
                    Me.selected_BN_Customer_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1))
                    Me.lblSelected_GN_Person_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")
                Case 1
                    Me.selected_BN_Customer_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1))
                    Me.lblSelected_GN_Person_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")

            End Select


            Try

                Dim BlBN_Customer_Photo As New BN_Customer_Photo
                Dim _MemoryStream As MemoryStream
                ' Photos are looked up by customer alone, so the same person shows the same photo
                ' on every account.
                _MemoryStream = BlBN_Customer_Photo.GetImage(Me.selected_BN_Customer_ID)

                Me.PictureBox1.Image = Image.FromStream(_MemoryStream)

            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub
    Private Sub Show_Customer_Sign()

        Try
            Me.PictureBox2.Image = Nothing

            Me.lblSelected_GN_Person_ID_N.Text = ""
            Me.selected_BN_Customer_ID = -1

            Select Case Me.TabControl1.SelectedTabIndex
                Case 0
                    Me.selected_BN_Customer_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1))
                    Me.lblSelected_GN_Person_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")

                Case 1
                    Me.selected_BN_Customer_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1))
                    Me.lblSelected_GN_Person_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")

            End Select


            Try

                Dim BlBN_Customer_Sign As New BN_Customer_Sign
                Dim _MemoryStream As MemoryStream
                ' Signatures are looked up per customer and account, so one person may have a
                ' different signature on each account.
                _MemoryStream = BlBN_Customer_Sign.GetImage(Me.selected_BN_Customer_ID, Me.BN_Account_ID_)

                Me.PictureBox2.Image = Image.FromStream(_MemoryStream)

            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    '================================================================================
    Private Sub OpenFileByOperatingSystem_1()

        Try

            Dim BlBN_Customer_Photo As New BN_Customer_Photo

            Dim _RowID As Long = BlBN_Customer_Photo.Get_RowID_By_BN_Customer_ID(Me.selected_BN_Customer_ID)
            ' Returns silently when the selected customer has no stored photo row.
            If (_RowID = -1) Then Return
            '----

            Dim _memoryStream As New MemoryStream

            Dim _RowID_Target As Long = Me.selected_BN_Customer_ID
            Dim _FileExtension As String = BlBN_Customer_Photo.Get_FileExtension_By_BN_Customer_ID(Me.selected_BN_Customer_ID)
            _memoryStream = BlBN_Customer_Photo.GetImage(_RowID_Target)

            ' The image bytes go to the system temp folder under a fixed base name plus the stored
            ' extension. Each open therefore replaces the file written by the previous one.
            Dim _tmpDirectory As String = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim _tmpFileName As String = "TmpFileName" & _FileExtension
            File.WriteAllBytes(_tmpDirectory & "/" & _tmpFileName, _memoryStream.ToArray())

            '----

            Using proc As New Process
                proc.StartInfo.WorkingDirectory = _tmpDirectory
                proc.StartInfo.FileName = _tmpFileName
                ' Only a file name and working directory are set, so the operating system opens the
                ' file with whatever program is associated with its extension.
                proc.Start()
            End Using

        Catch ex As Exception
            ' Unlike the picture methods, failures here are reported to the user with the
            ' exception text.
            Msg.Err(ex.Message, "خطا")
            Return
        Finally
        End Try

    End Sub
    Private Sub OpenFileByOperatingSystem_2()

        Try

            Dim BlBN_Customer_Sign As New BN_Customer_Sign

            Dim _RowID As Long = BlBN_Customer_Sign.Get_RowID_By_BN_Customer_ID(Me.selected_BN_Customer_ID, Me.BN_Account_ID_)
            ' Returns when this customer has no signature row for the current account.
            If (_RowID = -1) Then Return
            '----

            Dim _memoryStream As New MemoryStream

            Dim _RowID_Target As Long = Me.selected_BN_Customer_ID
            Dim _FileExtension As String = BlBN_Customer_Sign.Get_FileExtension_By_BN_Customer_ID(Me.selected_BN_Customer_ID, Me.BN_Account_ID_)
            _memoryStream = BlBN_Customer_Sign.GetImage(_RowID_Target, Me.BN_Account_ID_)

            Dim _tmpDirectory As String = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim _tmpFileName As String = "TmpFileName" & _FileExtension
            ' Writes to the same temp file name as OpenFileByOperatingSystem_1 when the extensions
            ' match.
            File.WriteAllBytes(_tmpDirectory & "/" & _tmpFileName, _memoryStream.ToArray())

            '----

            Using proc As New Process
                proc.StartInfo.WorkingDirectory = _tmpDirectory
                proc.StartInfo.FileName = _tmpFileName
                proc.Start()
            End Using

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
            Return
        Finally
        End Try

    End Sub
    '================================================================================
    Private Sub Calc_And_Show_New_RemainedPrice()
        ' Cleared first so an earlier warning does not linger when the amount changes.
        Me.lblRemainedPrice_New_Info.Text = ""

        ' Non-numeric text in either box is read as 0.
        Dim _RemOld As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtRemainedPrice_Old.Text, 0)
        Dim _Amount As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtPrice.Text, 0)

        Dim _RemNew As Decimal = 0
        ' For example, an old balance of 1,000,000 and an amount of 250,000 gives 1,250,000 for a
        ' deposit (واریز) and 750,000 for a withdrawal (برداشت).
        Select Case Me.Variz_Or_Bardasht_
            Case Variz_Or_Bardasht.واریز
                _RemNew = _RemOld + _Amount
            Case Variz_Or_Bardasht.برداشت
                _RemNew = _RemOld - _Amount
        End Select

        ' The new balance is shown only for a positive amount; zero or negative amounts blank the
        ' box.
        If (_Amount > 0) Then
            Me.txtRemainedPrice_New.Text = CStr(_RemNew)
        Else
            Me.txtRemainedPrice_New.Text = ""
        End If

        ' Warnings depend only on a non-zero amount. For example, withdrawing 1,000,000 from
        ' 1,000,000 gives 0 and the zero-balance message. Withdrawing 1,200,000 from the same
        ' balance gives -200,000 and the negative-balance message.
        If (_Amount <> 0) Then
            If (_RemNew = 0) Then
                Me.lblRemainedPrice_New_Info.Text = "با انجام این ثبت، موجودی حساب صفر می گردد"

            ElseIf (_RemNew < 0) Then
                Me.lblRemainedPrice_New_Info.Text = "با انجام این ثبت، موجودی حساب منفی می گردد"

            ElseIf (_RemNew > 0) Then
                Me.lblRemainedPrice_New_Info.Text = ""

            End If
        End If
    End Sub
    '================================================================================
End Class
