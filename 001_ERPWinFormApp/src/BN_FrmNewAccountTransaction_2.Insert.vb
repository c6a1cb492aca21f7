Imports ERP_Common.Enums
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Banking
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Security
Imports WelmeviaLibrary.WelmeviaValidation
Partial Public Class BN_FrmNewAccountTransaction_2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' None is the field's default value, so a save with the field unset stores both amount columns
    ''' as zero.
    ''' </summary>
    Private Enum Variz_Or_Bardasht
        None = 0
        واریز = 1
        برداشت = 2
    End Enum


    ''' <summary>
    ''' Returns True only when every write succeeded and Commit ran. A data-layer call returning
    ''' False jumps to Err, and an exception is caught. In both cases the code reaches the close at
    ''' Err without committing.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim RetVal As Boolean = False

        ' Runs before any data-layer call, so the MsgErr at the end can only concern this save.
        Err_.ClearErr()

        Dim Connection As New SqlClient.SqlConnection(CnString)
        Dim Transaction As SqlClient.SqlTransaction
        Try
            Connection.Open()
            Transaction = Connection.BeginTransaction

            ' Every data-layer object shares this transaction and connection, so their writes are
            ' committed together or not at all.
            Dim BN_AccountTransaction As New BN_AccountTransaction(Transaction, Connection)
            Dim BN_Account As New BN_Account(Transaction, Connection)
            Dim BN_AccountTransactionSitvasion As New BN_AccountTransactionSitvasion(Transaction, Connection)
            Dim TR_Cash As New TR_Cash(Transaction, Connection)
            Dim TR_POSTransaction As New TR_POSTransaction(Transaction, Connection)
            Dim TR_Draft As New TR_Draft(Transaction, Connection)
            Dim TR_BankTransaction_2 As New TR_BankTransaction_2(Transaction, Connection)
            Dim TR_BankTransactionType As New TR_BankTransactionType(Transaction, Connection)
            Dim TR_ChequePayH As New TR_ChequePayH(Transaction, Connection)
            Dim TR_ChequePayD As New TR_ChequePayD(Transaction, Connection)
            Dim BN_AccountOwner As New BN_AccountOwner(Transaction, Connection)
            Dim UniqueIdentifier As String
            Dim RowID As Long
            Dim GN_Person_ID As Long

            ' The new movement row is found again through this generated identifier, not through a
            ' returned key. Each child row below gets its own identifier the same way.
            UniqueIdentifier = Functions.Get_UniqueIdentifier.ToString


            ' With txtPrice "250000" and Variz_Or_Bardasht_ set to واریز, Variz becomes 250000 and
            ' Bardasht stays 0. Text that cannot convert to Decimal throws here, and the save ends
            ' through the Catch with False.
            Dim Variz As Decimal = 0
            Dim Bardasht As Decimal = 0
            Select Case Variz_Or_Bardasht_
                Case Variz_Or_Bardasht.واریز
                    Variz = txtPrice.Text
                Case Variz_Or_Bardasht.برداشت
                    Bardasht = txtPrice.Text
            End Select


            ' The new balance is stored exactly as shown in the form; this method does not compute
            ' it from the amounts.
            Dim RemainedPrice_New As Decimal = txtRemainedPrice_New.Text


            ' Only واریز_حواله supplies a bank account, taken from Draft_INFO_; every other kind
            ' stores -1 on the movement row.
            Dim TR_BankAccount_ID As Long = -1 '-1 = none

            Select Case BN_Fix_AccountTransactionType_ID_
                Case Enums.BN_Fix_AccountTransactionType.واریز_نقدی
                Case Enums.BN_Fix_AccountTransactionType.واریز_چک
                Case Enums.BN_Fix_AccountTransactionType.واریز_حواله
                    TR_BankAccount_ID = Draft_INFO_.TR_BankAccount_ID
                Case Enums.BN_Fix_AccountTransactionType.واریز_پوز
                Case Enums.BN_Fix_AccountTransactionType.برداشت_نقدی
                Case Enums.BN_Fix_AccountTransactionType.برداشت_چک
                Case Enums.BN_Fix_AccountTransactionType.کارمزد
            End Select

            'ثبت تراکنش بانکی
            If BN_AccountTransaction.Insert_(BN_Account_ID_,
                                                        BN_Fix_AccountTransactionType_ID_,
                                                        ucfBN_Fix_AccountTransactionType2.ReturnId,
                                                        TR_Coffer_ID_,
                                                        txtFDate.Text,
                                                        txtFTime.Text,
                                                        Variz,
                                                        Bardasht,
                                                        RemainedPrice_New,
                                                        txtDocSerial.Text,
                                                        txtPayerOrReceiverName.Text,
                                                        txtPayerOrReceiverAdrs.Text,
                                                        txtPayerOrReceiverPhoneNumber.Text,
                                                        "", 'Barcode
                                                        txtRowDesc.Text,
                                                        POS_INFO_.TR_BankAccountPOS_ID, POS_INFO_.POS_Bank, POS_INFO_.POS_CardNo, POS_INFO_.POS_AccountOwnerName,
                                                        TR_BankAccount_ID,
                                                        Draft_INFO_.DraftBank, Draft_INFO_.DraftBranch, Draft_INFO_.DraftNo, Draft_INFO_.DraftFDate, Draft_INFO_.DraftPersonName,
                                                        -1,
                                                        PayTo_INFO_.PayToBank, PayTo_INFO_.PayToBranch, PayTo_INFO_.PayToAccountNo, PayTo_INFO_.PayToPersonName,
                                                        -1,
                                                        BN_AccountBookPage_ID_,
                                                        UniqueIdentifier) Then
                ' At first RowID holds the new movement's key. The برداشت_چک branch later
                ' overwrites it with the cheque header key and then the cheque detail key.
                RowID = Functions.Get_RowID_By_UniqueIdentifier("BN_AccountTransaction", UniqueIdentifier)

                'آپدیت شی ها
                If IsNothing(Sitvasion) = False Then
                    ' LBound to UBound visits every slot, and an array left as Nothing skips the
                    ' breakdown entirely.
                    For i As Integer = LBound(Sitvasion) To UBound(Sitvasion)
                        If IsNothing(Sitvasion(i)) = False Then
                            If Sitvasion(i).Total > 0 Then
                                Dim UniqueIdentifier_BN_AccountTransactionSitvasion As String
                                UniqueIdentifier_BN_AccountTransactionSitvasion = Functions.Get_UniqueIdentifier.ToString
                                ' Each breakdown row is tied to the movement through RowID. The
                                ' first failed insert jumps to Err, and nothing written earlier in
                                ' this transaction is committed.
                                If BN_AccountTransactionSitvasion.Insert_(RowID,
                                                                          Sitvasion(i).BN_Fix_MoneyType_ID,
                                                                          Sitvasion(i).MoneyTypeCount,
                                                                          Sitvasion(i).MoneyTypeCountPacket,
                                                                          Sitvasion(i).Total, "",
                                                                          UniqueIdentifier_BN_AccountTransactionSitvasion) = False Then
                                    GoTo Err
                                End If
                            End If
                        End If
                    Next
                End If
                'آپدت آخرین تراکنش حساب
                If BN_Account.Update_BN_AccountTransaction_ID_Last(BN_Account_ID_, RowID) = False Then GoTo Err

                'تراکنش های برداشت چک + برداشت سپرده
                Select Case ucfBN_Fix_AccountTransactionType2.ReturnId
                    ' These are the same ReturnId values SET_BN_AccountBookPage_ID uses for its
                    ' lookup, so the page found there is the page marked used here.
                    Case 1, 4
                        Dim BN_AccountBookPage As New BN_AccountBookPage(Transaction, Connection)

                        If BN_AccountBookPage.Update_IsUsed(BN_AccountBookPage_ID_, True) = False Then GoTo Err


                        Dim BN_AccountBook_ID As Long
                        ' The book that owns the page is looked up after the page is marked used,
                        ' and Update_IsFinished runs on it within the same transaction.
                        BN_AccountBook_ID = BN_AccountBookPage.Get_BN_AccountBook_ID(BN_AccountBookPage_ID_)

                        Dim BN_AccountBook As New BN_AccountBook(Transaction, Connection)

                        If BN_AccountBook.Update_IsFinished(BN_AccountBook_ID) = False Then GoTo Err
                End Select
                ' The account's owner person becomes the person on whichever treasury record is
                ' written below.
                GN_Person_ID = BN_AccountOwner.Get_GN_Person_ID(BN_Account_ID_)


                Dim Description As String

                ' This copy is needed because RowID is overwritten in the برداشت_چک branch. The
                ' treasury rows, the cheque detail link and the voucher all still need the
                ' movement key.
                Dim BN_AccountTransaction_ID As Long = RowID

                Select Case BN_Fix_AccountTransactionType_ID_
                    Case Enums.BN_Fix_AccountTransactionType.واریز_نقدی
                        Dim UniqueIdentifier_TR_Cash As String
                        UniqueIdentifier_TR_Cash = Functions.Get_UniqueIdentifier.ToString

                        ' The document number is taken per cash type inside the same transaction,
                        ' right before the cash row that carries it.
                        Dim TR_Cash_DocNo As Long = TR_Cash.Get_New_DocNo(TR_Fix_CashType.واریز)

                        Description = "واریز نقدی به حساب بانکی شماره " & txtAccountNo.Text & " "

                        If TR_Cash.Insert_(TR_Fix_CashType.واریز,
                                           GN_Person_ID,
                                           TR_Coffer_ID_,
                                           txtPrice.Text,
                                           "",
                                           txtFDate.Text,
                                           TR_Cash_DocNo,
                                           Description, -1,
                                           BN_AccountTransaction_ID,
                                           UniqueIdentifier_TR_Cash) = False Then
                            GoTo Err
                        End If


                    ' The POS row repeats the card details from POS_INFO_ together with the amount
                    ' and links back to the movement key.
                    Case Enums.BN_Fix_AccountTransactionType.واریز_پوز

                        Dim UniqueIdentifier_TR_POS As String
                        UniqueIdentifier_TR_POS = Functions.Get_UniqueIdentifier.ToString

                        Description = "واریز از طریق پوز به حساب بانکی شماره " & txtAccountNo.Text & " "

                        If TR_POSTransaction.Insert_(GN_Person_ID,
                                                     POS_INFO_.TR_BankAccountPOS_ID,
                                                     txtPrice.Text,
                                                     "",
                                                     txtFDate.Text,
                                                     POS_INFO_.POS_Bank,
                                                     POS_INFO_.POS_CardNo,
                                                     POS_INFO_.POS_AccountOwnerName,
                                                     Description, -1,
                                                     BN_AccountTransaction_ID,
                                                     UniqueIdentifier_TR_POS) = False Then
                            GoTo Err
                        End If

                    ' The draft row takes its bank account, number and draft date from
                    ' Draft_INFO_, the same values already stored on the movement row.
                    Case Enums.BN_Fix_AccountTransactionType.واریز_حواله
                        Dim UniqueIdentifier_TR_Draft As String
                        UniqueIdentifier_TR_Draft = Functions.Get_UniqueIdentifier.ToString


                        Description = "واریز از طریق حواله به حساب بانکی شماره " & txtAccountNo.Text & " "

                        If TR_Draft.Insert_(Draft_INFO_.TR_BankAccount_ID,
                                            GN_Person_ID,
                                            txtPrice.Text,
                                            "",
                                            txtFDate.Text,
                                            Draft_INFO_.DraftFDate,
                                            Draft_INFO_.DraftNo,
                                            Description,
                                            BN_AccountTransaction_ID,
                                            UniqueIdentifier_TR_Draft) = False Then
                            GoTo Err
                        End If

                    ' A cheque deposit writes no treasury record here, and no voucher is built for
                    ' it below.
                    Case Enums.BN_Fix_AccountTransactionType.واریز_چک

                    Case Enums.BN_Fix_AccountTransactionType.برداشت_نقدی
                        Dim UniqueIdentifier_TR_Cash As String = Functions.Get_UniqueIdentifier.ToString

                        '1=واریز   2=برداشت
                        Dim TR_Cash_DocNo As Long = TR_Cash.Get_New_DocNo(TR_Fix_CashType.برداشت)

                        Description = "برداشت نقدی از حساب بانکی شماره " & txtAccountNo.Text & " "

                        If TR_Cash.Insert_(TR_Fix_CashType.برداشت,
                                           GN_Person_ID,
                                           TR_Coffer_ID_,
                                           txtPrice.Text,
                                           "",
                                           txtFDate.Text,
                                           TR_Cash_DocNo,
                                           Description, -1,
                                           BN_AccountTransaction_ID,
                                           UniqueIdentifier_TR_Cash) = False Then
                            GoTo Err
                        End If

                    Case Enums.BN_Fix_AccountTransactionType.برداشت_چک
                        Dim UniqueIdentifier_TR_ChequePayH As String = Functions.Get_UniqueIdentifier.ToString

                        Description = "برداشت از حساب بانکی شماره " & txtAccountNo.Text & " "

                        ' The header row for the cheque withdrawal points at the page in
                        ' ChequePay_INFO_ and back to the movement through
                        ' BN_AccountTransaction_ID.
                        If TR_ChequePayH.Insert_(1, -1, -1, ChequePay_INFO_.TR_ChequeBookPage_ID, ERP_Common.Enums.TR_Fix_ChequePayAction.برداشت,
                                             TR_Coffer_ID_,
                                             GN_Person_ID,
                                             Description,
                                             txtPrice.Text,
                                             txtFDate.Text,
                                             ChequePay_INFO_.FDate2,
                                             "",
                                             False,
                                             BN_AccountTransaction_ID,
                                             UniqueIdentifier_TR_ChequePayH) = False Then
                            GoTo Err
                        End If

                        'ثبت در تفصیلی برداشت چک
                        RowID = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePayH", UniqueIdentifier_TR_ChequePayH)

                        ' The detail row hangs off the header key just read into RowID. It reuses
                        ' the same dates, amount and description as the header.
                        Dim UniqueIdentifier_TR_ChequePayD As String = Functions.Get_UniqueIdentifier.ToString

                        If TR_ChequePayD.Insert_(1, -1, -1, RowID, ERP_Common.Enums.TR_Fix_ChequePayAction.برداشت, GN_Person_ID, txtFDate.Text,
                                                 ChequePay_INFO_.FDate2,
                                                 txtPrice.Text,
                                                 Description,
                                                 -1,
                                                 UniqueIdentifier_TR_ChequePayD) = False Then
                            GoTo Err
                        End If


                        ' The detail key is written back onto the movement. The movement then
                        ' points at the detail, and the header already points at the movement.
                        RowID = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePayD", UniqueIdentifier_TR_ChequePayD)

                        'آپدت
                        If BN_AccountTransaction.Update_TR_ChequePayD_ID(BN_AccountTransaction_ID, RowID) = False Then
                            GoTo Err
                        End If


                    Case Enums.BN_Fix_AccountTransactionType.کارمزد
                End Select


                Dim AC_AutoDoc As New AC_AutoDoc(Transaction, Connection)
                ' Nothing gives the enum's zero value. It is read only inside branches that
                ' overwrite it first.
                Dim Fix_SourceType As Enums.AC_Fix_AutoDoc = Nothing

                ' The voucher is built last, after all treasury rows exist, keyed by the movement
                ' key and dated with txtFDate. The kinds واریز_چک and کارمزد get no voucher.
                Select Case BN_Fix_AccountTransactionType_ID_
                    Case Enums.BN_Fix_AccountTransactionType.واریز_نقدی
                        Fix_SourceType = Enums.AC_Fix_AutoDoc.سند_دریافت_نقدی
                        If AC_AutoDoc.Create_AutoDoc(BN_AccountTransaction_ID, txtFDate.Text, Fix_SourceType, Enums.GN_Fix_Systems.Banking) = False Then GoTo Err
                    Case Enums.BN_Fix_AccountTransactionType.واریز_چک
                    Case Enums.BN_Fix_AccountTransactionType.واریز_حواله
                        Fix_SourceType = Enums.AC_Fix_AutoDoc.سند_دریافت_حواله
                        If AC_AutoDoc.Create_AutoDoc(BN_AccountTransaction_ID, txtFDate.Text, Fix_SourceType, Enums.GN_Fix_Systems.Banking) = False Then GoTo Err
                    Case Enums.BN_Fix_AccountTransactionType.واریز_پوز
                        Fix_SourceType = Enums.AC_Fix_AutoDoc.سند_دریافت_پوز
                        If AC_AutoDoc.Create_AutoDoc(BN_AccountTransaction_ID, txtFDate.Text, Fix_SourceType, Enums.GN_Fix_Systems.Banking) = False Then GoTo Err
                    Case Enums.BN_Fix_AccountTransactionType.برداشت_نقدی
                        Fix_SourceType = Enums.AC_Fix_AutoDoc.سند_پرداخت_نقدی
                        If AC_AutoDoc.Create_AutoDoc(BN_AccountTransaction_ID, txtFDate.Text, Fix_SourceType, Enums.GN_Fix_Systems.Banking) = False Then GoTo Err
                    Case Enums.BN_Fix_AccountTransactionType.برداشت_چک
                        Fix_SourceType = Enums.AC_Fix_AutoDoc.سند_برداشت_چک
                        If AC_AutoDoc.Create_AutoDoc(BN_AccountTransaction_ID, txtFDate.Text, Fix_SourceType, Enums.GN_Fix_Systems.Banking) = False Then GoTo Err
                    Case Enums.BN_Fix_AccountTransactionType.کارمزد
                End Select
                ' This is the only point where the work becomes permanent, and RetVal turns True
                ' only after it.
                Transaction.Commit()
                RetVal = True
            End If
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Reached by GoTo from a failed step, by falling through after Commit, and after a caught
' exception; RetVal tells these cases apart.
Err:
        ' Closing the connection always happens. When Commit never ran, SqlClient rolls back the
        ' pending transaction on close, so a failed save leaves no rows.
        If Connection.State = ConnectionState.Open Then
            Connection.Close()
        End If

        ' This also covers BN_AccountTransaction.Insert_ returning False, which skips the whole
        ' block without any GoTo.
        If Not RetVal Then
            Err_.MsgErr()
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Fills TR_Coffer_ID_ from the current user's settings before the coffer name is looked up. If
    ''' no coffer row comes back, the text box keeps its old text while the field already holds the
    ''' new id.
    ''' </summary>
    Private Sub Show_TR_Coffer_Info()
        Try
            Dim UserSettings As New SC_AppUserSettings
            TR_Coffer_ID_ = UserSettings.Get_TR_Coffer_ID(CurrentUserInfo_.RowID)

            Dim TR_Coffer As New TR_Coffer
            Dim dt As New DataTable
            dt = TR_Coffer.Select_By_RowID(TR_Coffer_ID_)

            If dt.Rows.Count > 0 Then
                txtTR_Coffer_ID_N.Text = GetStringValue(dt.Rows(0).Item("RowName"))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SET_BN_AccountBookPage_ID()
        Try
            ' Reset first, so a serial with no match, a ReturnId other than 1 or 4, or an
            ' exception leaves -1 instead of a page from an earlier call.
            BN_AccountBookPage_ID_ = -1

            Dim SerialNumberB As Double
            ' A serial typed as text is converted once, and both lookups below search with this
            ' number.
            SerialNumberB = GetNumericValue(txtDocSerial.Text)

            Select Case ucfBN_Fix_AccountTransactionType2.ReturnId

                Case 1
                    '1=Cheque
                    'Voroodi    
                    Dim BN_AccountBookPage = New BN_AccountBookPage
                    ' For ReturnId 1 the pages are searched with kind 1; the ReturnId 4 case below
                    ' searches with kind 2. Both searches are limited to the current account.
                    Dim dtBN_AccountBookPage = BN_AccountBookPage.Get_RowID_By_Serial(BN_Account_ID_, 1, SerialNumberB)
                    If dtBN_AccountBookPage.Rows.Count > 0 Then
                        BN_AccountBookPage_ID_ = GetNumericValue(dtBN_AccountBookPage.Rows(0).Item("RowID"))
                        Exit Sub
                    End If

                Case 4
                    '4=DepositReturn
                    'Voroodi
                    Dim BN_AccountBookPage = New BN_AccountBookPage
                    Dim dtBN_AccountBookPage = BN_AccountBookPage.Get_RowID_By_Serial(BN_Account_ID_, 2, SerialNumberB)
                    If dtBN_AccountBookPage.Rows.Count > 0 Then
                        BN_AccountBookPage_ID_ = GetNumericValue(dtBN_AccountBookPage.Rows(0).Item("RowID"))
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the alarm button when the account has at least one banned page. A zero count leaves
    ''' the button and the message as they were, because nothing here hides the button again.
    ''' </summary>
    Private Sub SET_Alarm_DocSerial()
        Try
            Dim Obj = New BN_AccountBookPage
            If Obj.Get_Count_IsBanned(BN_Account_ID_) > 0 Then
                btnDocSerialAlarm.Visible = True
                MSG_For_Alarm_DocSerial_ = "این حساب دارای برگه مسدودی می باشد"
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "Other Functions"
    ''' <summary>
    ''' Applies the shared grid style to both grids. A failure is swallowed and leaves the grids
    ''' with their designer look.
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
