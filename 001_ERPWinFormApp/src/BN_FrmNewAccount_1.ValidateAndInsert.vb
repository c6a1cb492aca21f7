Imports ERP_DatabaseLayer.Banking
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary
Imports ERP_Common

Partial Public Class BN_FrmNewAccount_1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False at the first failed rule, after showing a message and moving focus (and for
    ''' grid errors, the tab, row and column) to the offending input. All text fields are first
    ''' cleaned and written back, so the later checks and the saved values see the same normalized
    ''' text.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim objBN_Account As New BN_Account
        Dim objAC_AccountFloat As AC_AccountFloat
        Dim objBN_AccountOwner As New BN_AccountOwner
        objAC_AccountFloat = New AC_AccountFloat

        ' Extra blanks are removed first, and then each field goes through GetFarsi. Each step
        ' reads the text the previous step wrote back into the control.
        txtAccountNo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtAccountNo.Text.Trim)
        txtBankMellatID.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBankMellatID.Text.Trim)
        txtPaymentTypeInfo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtPaymentTypeInfo.Text.Trim)
        txtLegalAccCaption.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtLegalAccCaption.Text.Trim)
        txtLegalAccActivityType.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtLegalAccActivityType.Text.Trim)
        txtLegalAccRegisterNo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtLegalAccRegisterNo.Text.Trim)
        txtLegalAccActivityPlace.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtLegalAccActivityPlace.Text.Trim)
        txtLegalAccMoreInfo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtLegalAccMoreInfo.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtAccountNo.Text = WelmeviaValidation.Validating.GetFarsi(txtAccountNo.Text.Trim)
        txtBankMellatID.Text = WelmeviaValidation.Validating.GetFarsi(txtBankMellatID.Text.Trim)
        txtPaymentTypeInfo.Text = WelmeviaValidation.Validating.GetFarsi(txtPaymentTypeInfo.Text.Trim)
        txtLegalAccCaption.Text = WelmeviaValidation.Validating.GetFarsi(txtLegalAccCaption.Text.Trim)
        txtLegalAccActivityType.Text = WelmeviaValidation.Validating.GetFarsi(txtLegalAccActivityType.Text.Trim)
        txtLegalAccRegisterNo.Text = WelmeviaValidation.Validating.GetFarsi(txtLegalAccRegisterNo.Text.Trim)
        txtLegalAccActivityPlace.Text = WelmeviaValidation.Validating.GetFarsi(txtLegalAccActivityPlace.Text.Trim)
        txtLegalAccMoreInfo.Text = WelmeviaValidation.Validating.GetFarsi(txtLegalAccMoreInfo.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        ' Runs after normalization and before any check, so it works with the cleaned text fields.
        Show_BankMellatID()


        If txtAccountNo.Text.Trim.Length = 0 Then
            Msg.Err("شماره حساب را وارد کنید", "خطا")
            txtAccountNo.Focus()
            Return False
        End If
        ' IsNumeric must pass before the CDec below, because CDec throws on text that is not a
        ' number.
        If IsNumeric(txtAccountNo.Text) = False Then
            Msg.Err("شماره حساب صحیح نیست", "خطا")
            txtAccountNo.Focus()
            Return False
        End If
        If CDec(txtAccountNo.Text) < 0 Then
            Msg.Err("شماره حساب صحیح نیست", "خطا")
            txtAccountNo.Focus()
            Return False
        End If
        ' IsNumeric accepts decimals such as "12.5", so a dot is rejected separately to keep
        ' account numbers whole.
        If txtAccountNo.Text.Contains(".") Then
            Msg.Err("شماره حساب صحیح نیست", "خطا")
            txtAccountNo.Focus()
            Return False
        End If
        ' RowID_ is passed so that, when editing, the account's own existing number does not count
        ' as a duplicate.
        If objBN_Account.IsUnique_AccountNo(txtAccountNo.Text, RowID_) = False Then
            Msg.Err("شماره حساب تکراری می باشد", "خطا")
            txtAccountNo.Focus()
            Return False
        End If

        Dim AC_AccountFloatID As Long

        ' The account number also becomes the floating ledger account's row code, so it must be
        ' unique there too. On insert, -1 excludes no record.
        If Me.FormMode_ = Enums.FrmNewEditModes.Is_Insert Then
            If objAC_AccountFloat.IsUnique_RowCode(txtAccountNo.Text.Trim, -1) = False Then
                Msg.Err("شماره حساب در حسابهای تفصیلی شناور تکراری می باشد" + vbCrLf + vbCrLf + _
                        "شماره دیگری را انتخاب نمایید", "خطا")
                txtAccountNo.Focus()
                Return False
            End If

        ElseIf Me.FormMode_ = Enums.FrmNewEditModes.Is_Update Then
            ' On update, the floating account already linked to this account is looked up and
            ' excluded, so keeping the same number passes.
            AC_AccountFloatID = objBN_Account.Get_AC_AccountFloat_ID(RowID_)
            If objAC_AccountFloat.IsUnique_RowCode(txtAccountNo.Text.Trim, AC_AccountFloatID) = False Then
                Msg.Err("شماره حساب در حسابهای تفصیلی شناور تکراری می باشد" + vbCrLf + vbCrLf + _
                        "شماره دیگری را انتخاب نمایید", "خطا")
                txtAccountNo.Focus()
                Return False
            End If
        End If

        ' Test_Date returns an empty string for a valid date, otherwise the message to show. It is
        ' called a second time to display that message.
        If FarsiDate.Test_Date(maskFDateOpen.Text) <> "" Then
            Msg.Err(FarsiDate.Test_Date(maskFDateOpen.Text), "خطا")
            maskFDateOpen.Focus()
            Return False
        End If
        If ucfBN_Fix_AccountType1.ReturnId = -1 Then
            Msg.Err("نوع حساب را انتخاب کنید", "خطا")
            ucfBN_Fix_AccountType1.Focus()
            Return False
        End If

        If ucfBN_Fix_AccountType2.ReturnId = -1 Then
            Msg.Err("حقیقی/حقوقی را انتخاب کنید", "خطا")
            ucfBN_Fix_AccountType2.Focus()
            Return False
        End If

        If ucfBN_Fix_AccountPaymentType.ReturnId = -1 Then
            Msg.Err("نحوه پرداخت را انتخاب کنید", "خطا")
            ucfBN_Fix_AccountPaymentType.Focus()
            Return False
        End If
        ' The legal-entity checks below run only when the value is 2. For values 1 and 3, the
        ' legal fields are neither required nor cleared, and they are saved as they are.
        If ucfBN_Fix_AccountType2.ReturnId = 2 Then 'حقوقی

            If BN_LegalAccountType_ID_ = -1 Then
                Msg.Err("نوع حساب حقوقی را انتخاب کنید", "خطا")
                btnSelectBN_LegalAccountType_ID.Focus()
                Return False
            End If

            If ucfBN_Fix_LegalAccountType.ReturnId = -1 Then
                Msg.Err("رسمی/غیررسمی را انتخاب کنید", "خطا")
                ucfBN_Fix_LegalAccountType.Focus()
                Return False
            End If
            If txtLegalAccCaption.Text.Trim.Length = 0 Then
                Msg.Err("عنوان حساب حقوقی را وارد کنید", "خطا")
                txtLegalAccCaption.Focus()
                Return False
            End If

            If ucfBN_Fix_LegalAccountType.ReturnId = ERP_WinFormApp.Banking.BN_LegalAccountType.Company_1 Then

                If txtLegalAccActivityType.Text.Trim.Length = 0 Then
                    Msg.Err("نوع فعالیت حساب حقوقی را وارد کنید", "خطا")
                    txtLegalAccActivityType.Focus()
                    Return False
                End If

                If txtLegalAccActivityPlace.Text.Trim.Length = 0 Then
                    Msg.Err("محل فعالیت حساب حقوقی را وارد کنید", "خطا")
                    txtLegalAccActivityPlace.Focus()
                    Return False
                End If

                If txtLegalAccRegisterNo.Text.Trim.Length = 0 Then
                    Msg.Err("شماره ثبت حساب حقوقی را وارد کنید", "خطا")
                    txtLegalAccRegisterNo.Focus()
                    Return False
                End If
            End If

        End If

        ' Serial and page count are only needed when inserting, because only INSERT_ creates the
        ' cheque book and its pages.
        If FormMode_ = Enums.FrmNewEditModes.Is_Insert Then
            If txtFirstSerial.Text.Trim.Length = 0 Then
                Msg.Err("سریال را وارد کنید", "خطا")
                txtFirstSerial.Focus()
                Return False
            End If
            If IsNumeric(txtFirstSerial.Text) = False Then
                Msg.Err("سریال صحیح نیست", "خطا")
                txtFirstSerial.Focus()
                Return False
            End If
            If (txtFirstSerial.Text.Contains(".")) Then
                Msg.Err("سریال صحیح نیست", "خطا")
                txtFirstSerial.Focus()
                Return False
            End If
            If txtCountPage.Text.Trim.Length = 0 Then
                Msg.Err("تعداد برگه ها را وارد کنید", "خطا")
                txtCountPage.Focus()
                Return False
            End If
            If IsNumeric(txtCountPage.Text) = False Then
                Msg.Err("تعداد برگه ها صحیح نیست", "خطا")
                txtCountPage.Focus()
                Return False
            End If
            If txtCountPage.Text.Contains(".") Then
                Msg.Err("تعداد برگه ها صحیح نیست", "خطا")
                txtCountPage.Focus()
                Return False
            End If
        End If

        ' Every account needs at least one owner whatever its type. The rule switches the form to
        ' the owners tab so the grid is visible.
        If GridEX1.RowCount < 1 Then
            Msg.Err("هر حساب حداقل یک صاحب حساب باید داشته باشد", "خطا")
            Me.TabControl1.SelectedTabIndex = 0
            Return False
        End If


        ' Case 2 has no count rule of its own beyond the one-owner minimum above. For example,
        ' value 3 with one owner is rejected, while value 1 with two owners is also rejected.
        Select Case CDbl(ucfBN_Fix_AccountType2.ReturnId)
            Case 1 'حقیقی

                If GridEX1.RowCount > 1 Then
                    Msg.Err("حساب حقیقی فقط می تواند یک صاحب حساب داشته باشد", "خطا")
                    Me.TabControl1.SelectedTabIndex = 0
                    Return False
                End If

            Case 3 'اشتراکی
                If GridEX1.RowCount < 2 Then
                    Msg.Err("حساب اشتراکی حداقل باید دو صاحب حساب داشته باشد", "خطا")
                    Me.TabControl1.SelectedTabIndex = 0
                    btnAdd.Focus()
                    Return False
                End If

        End Select

        Dim BN_Customer_ID_InGrid As Long
        ' Each owner row must have a customer picked (an empty cell reads as -1) and must not
        ' repeat another row's customer. On failure, the cursor lands on that row's
        ' customer-select column.
        For i As Integer = 0 To GridEX1.RowCount - 1 Step 1
            BN_Customer_ID_InGrid = WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(i).Cells("BN_Customer_ID").Value, -1)

            If BN_Customer_ID_InGrid = -1 Then
                Msg.Err("صاحب حساب را انتخاب کنید", "خطا")
                Me.TabControl1.SelectedTabIndex = 0
                GridEX1.MoveTo(i)
                GridEX1.CurrentColumn = GridEX1.CurrentTable.Columns("btnBN_Customer_ID")
                Return False
            End If
            If IsUniqe_BN_Customer_ID_InGrid(BN_Customer_ID_InGrid) = False Then
                Msg.Err("صاحب حساب تکراری می باشد", "خطا")
                Me.TabControl1.SelectedTabIndex = 0
                GridEX1.MoveTo(i)
                GridEX1.CurrentColumn = GridEX1.CurrentTable.Columns("btnBN_Customer_ID")
                Return False
            End If
        Next


        ' -------------------------------------------------------------

        If GridEX1.RowCount > 1 And GridEX2.RowCount > 0 Then
            Msg.Err("حق امضا فقط برای حسابهایی قابل اعطا می باشد که دارای یک صاحب حساب باشند", "خطا")
            Me.TabControl1.SelectedTabIndex = 1
            Return False
        End If


        Dim BN_Customer_ID_2 As Long
        ' Signatory rows get the same checks against GridEX2: a customer must be picked and must
        ' not be repeated. The third check calls IsExist_BN_Customer_ID_InGrid to compare against
        ' the owners.
        For i As Integer = 0 To GridEX2.RowCount - 1 Step 1
            BN_Customer_ID_2 = WelmeviaValidation.Validating.GetNumericValue(GridEX2.GetRow(i).Cells("BN_Customer_ID").Value, -1)
            If BN_Customer_ID_2 = -1 Then
                Msg.Err("دارنده حق امضا را انتخاب کنید", "خطا")
                Me.TabControl1.SelectedTabIndex = 1
                GridEX2.MoveTo(i)
                GridEX2.CurrentColumn = GridEX2.CurrentTable.Columns("btnBN_Customer_ID")
                Return False
            End If
            If IsUniqe_BN_Customer_ID_InGrid_2(BN_Customer_ID_2) = False Then
                Msg.Err("دارنده حق امضا تکراری می باشد", "خطا")
                Me.TabControl1.SelectedTabIndex = 1
                GridEX2.MoveTo(i)
                GridEX2.CurrentColumn = GridEX2.CurrentTable.Columns("btnBN_Customer_ID")
                Return False
            End If
            If IsExist_BN_Customer_ID_InGrid(BN_Customer_ID_2) = False Then
                Msg.Err("دارنده حق امضا نمیتواند همان صاحب حساب باشد", "خطا")
                Me.TabControl1.SelectedTabIndex = 1
                GridEX2.MoveTo(i)
                GridEX2.CurrentColumn = GridEX2.CurrentTable.Columns("btnBN_Customer_ID")
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Validates, then inserts or updates depending on FormMode_. Any failure shows the stored
    ''' error and leaves the form open. IsCloseAfterSave_ only controls whether the flow moves on to
    ''' the next setup form.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        Dim ResultOK As Boolean

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Is_Insert
                ResultOK = Me.INSERT_()
                If ResultOK = False Then
                    PublicVariables.Err_.MsgErr()
                    Exit Sub
                End If
            Case Enums.FrmNewEditModes.Is_Update
                ResultOK = Me.UPDATE_()
                If ResultOK = False Then
                    Exit Sub
                End If
        End Select


        If IsCloseAfterSave_ = True Then


            ' The next step opens as an MDI child of the main window with the account id. That id
            ' is the new row after an insert, or RowID_ when BN_Account_ID__Inserted is -1. This
            ' form passes itself as CalledForm_ and then closes.
            Dim frmNext As New BN_FrmNewAccount_2
            With frmNext
                .CalledForm_ = Me
                If BN_Account_ID__Inserted = -1 Then
                    .RowID_ = Me.RowID_
                Else
                    .RowID_ = BN_Account_ID__Inserted
                End If

                .MdiParent = My.Forms.GN_FrmMainERP
                .Show()
                .Focus()

            End With

            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' Writes all records for a new account through one connection and one transaction shared by
    ''' every data object. It returns True only after Commit. Each failed insert jumps to exit_,
    ''' skipping Commit. Closing a connection with an uncommitted SqlTransaction rolls it back, so
    ''' no partial account is left behind.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Cn As Data.SqlClient.SqlConnection
        Dim IsOK As Boolean = False
        PublicVariables.Err_.ClearErr()
        Cn = New Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Tr As Data.SqlClient.SqlTransaction = Cn.BeginTransaction

            Dim AC_AccountFloatID As Long
            Dim AccountFloatCode As String
            Dim objAC_AccountFloat As AC_AccountFloat
            Dim objAC_AccountFloatGroup As AC_AccountFloatGroup
            Dim objBN_Account As BN_Account
            Dim objBN_AccountBook As BN_AccountBook
            Dim objBN_AccountBookPage As BN_AccountBookPage
            Dim objBN_AccountOwner As BN_AccountOwner
            Dim objBN_AccountSignatureHolder As BN_AccountSignatureHolder

            ' Every data object gets the same Tr and Cn, so each insert below joins the single
            ' transaction.
            objBN_Account = New BN_Account(Tr, Cn)
            objBN_AccountOwner = New BN_AccountOwner(Tr, Cn)
            objBN_AccountSignatureHolder = New BN_AccountSignatureHolder(Tr, Cn)
            objBN_AccountBook = New BN_AccountBook(Tr, Cn)
            objBN_AccountBookPage = New BN_AccountBookPage(Tr, Cn)
            objAC_AccountFloatGroup = New AC_AccountFloatGroup(Tr, Cn)
            objAC_AccountFloat = New AC_AccountFloat(Tr, Cn)

            ' Each row gets a fresh GUID string before it is inserted. The new row's id is then
            ' found by looking up that GUID, so the id is known without reading it back from the
            ' insert itself.
            Dim AC_AccountFloat_UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString
            Dim TempAC_AccountFloatGroupID As Long = objAC_AccountFloatGroup.Get_RowID_By_FixRecordID("Bank_Customers")
            Dim TempRowDesc As String = ""
            ' Joins the owners' GN_Person_ID_N values with "-" and no trailing dash. For example,
            ' owners A and B give "A-B", and a single owner gives just "A".
            For i As Integer = 0 To GridEX1.RowCount - 1 Step 1
                TempRowDesc &= WelmeviaValidation.Validating.GetStringValue(GridEX1.GetRow(i).Cells("GN_Person_ID_N").Value, "")
                If i < (GridEX1.RowCount - 1) Then
                    TempRowDesc &= "-"
                End If
            Next
            ' Gives a code such as "1234 X-A-B" for account number 1234, account type description
            ' X and owners A and B.
            AccountFloatCode = txtAccountNo.Text + " " + Me.ucfBN_Fix_AccountType1.ReturnDesc + "-" + TempRowDesc

            ' Keeps the code at most 100 characters: 97 characters plus "..." gives exactly 100.
            If AccountFloatCode.Length > 100 Then
                AccountFloatCode = AccountFloatCode.Substring(0, 97) + "..."
            End If

            ' The floating account is inserted first because the BN_Account row stores its id. It
            ' is filed under the group looked up by the fixed record id "Bank_Customers".
            If objAC_AccountFloat.Insert_(TempAC_AccountFloatGroupID, txtAccountNo.Text, AccountFloatCode, "", AC_AccountFloat_UniqueIdentifier_) = False Then GoTo exit_
            AC_AccountFloatID = Functions.Get_RowID_By_UniqueIdentifier("AC_AccountFloat", AC_AccountFloat_UniqueIdentifier_)

            Dim BN_Account_UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString
            If objBN_Account.Insert_(ucfBN_Fix_AccountType1.ReturnId, ucfBN_Fix_AccountType2.ReturnId, ucfBN_Fix_AccountPaymentType.ReturnId, _
                                     ucfBN_Fix_LegalAccountType.ReturnId, BN_LegalAccountType_ID_, BN_Customer_ID_, txtAccountNo.Text, maskFDateOpen.Text, _
                                     txtBankMellatID.Text, txtPaymentTypeInfo.Text, txtLegalAccCaption.Text, _
                                     txtLegalAccActivityPlace.Text, txtLegalAccActivityType.Text, txtLegalAccRegisterNo.Text, txtLegalAccMoreInfo.Text, _
                                     txtRowDesc.Text, AC_AccountFloatID, BN_Account_UniqueIdentifier_) = False Then GoTo exit_
            ' The new account id is needed by owners, signatories and the cheque book. It is also
            ' kept in the field for SaveData, even if a later step fails.
            Dim BN_Account_ID As Long = Functions.Get_RowID_By_UniqueIdentifier("BN_Account", BN_Account_UniqueIdentifier_)
            BN_Account_ID__Inserted = BN_Account_ID

            ' ----------------------- objBN_AccountOwner ------------------------------
            For i As Integer = 0 To GridEX1.RowCount - 1 Step 1

                Dim BN_Customer_ID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(i).Cells("BN_Customer_ID").Value, -1)
                Dim LegalPost_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.GetRow(i).Cells("LegalPost").Value, "")
                Dim RowDesc_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.GetRow(i).Cells("RowDesc").Value, "")
                Dim BN_AccountOwner_UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString
                If objBN_AccountOwner.Insert_(BN_Account_ID, BN_Customer_ID, LegalPost_, RowDesc_, BN_AccountOwner_UniqueIdentifier_) = False Then GoTo exit_
            Next


            ' Runs only after all owner rows exist, so it can work across the account's full owner
            ' set.
            If objBN_AccountOwner.Update_IsDefaultOwner(BN_Account_ID) = False Then GoTo exit_


            ' ----------------------- BN_AccountSignatureHolder ------------------------------
            For i As Integer = 0 To GridEX2.RowCount - 1 Step 1

                Dim BN_Customer_ID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX2.GetRow(i).Cells("BN_Customer_ID").Value, -1)
                Dim LegalPost_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX2.GetRow(i).Cells("LegalPost").Value, "")
                Dim RelationToAccountOwner_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX2.GetRow(i).Cells("RelationToAccountOwner").Value, "")
                Dim RowDesc_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX2.GetRow(i).Cells("RowDesc").Value, "")
                Dim BN_AccountSignatureHolder_UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString
                If objBN_AccountSignatureHolder.Insert_(BN_Account_ID, BN_Customer_ID, LegalPost_, RelationToAccountOwner_, RowDesc_, BN_AccountSignatureHolder_UniqueIdentifier_) = False Then GoTo exit_
            Next

            ' --------------------------------------------------------

            Dim BN_AccountBook_UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString

            Dim AccountBookType As Enums.BN_Fix_AccountBookType
            ' Account types 1 and 3 get the JariActivity book type and type 2 gets Sepordegozari.
            ' Any other ReturnId leaves the enum at its default value of zero.
            Select Case ucfBN_Fix_AccountType1.ReturnId

                Case 1
                    AccountBookType = Enums.BN_Fix_AccountBookType.JariActivity
                Case 3
                    AccountBookType = Enums.BN_Fix_AccountBookType.JariActivity
                Case 2
                    AccountBookType = Enums.BN_Fix_AccountBookType.Sepordegozari
            End Select

            Dim FirstSerial As Double = CDbl(txtFirstSerial.Text)
            ' The page count is converted from text by implicit conversion. Validation has already
            ' ruled out empty, non-numeric and decimal input.
            Dim CountPage As Integer = txtCountPage.Text
            If objBN_AccountBook.Insert_(BN_Account_ID, AccountBookType, FirstSerial, CountPage, maskFDateOpen.Text, _
                                         False, "", BN_AccountBook_UniqueIdentifier_) = False Then GoTo exit_
            Dim BN_AccountBook_ID As Long = Functions.Get_RowID_By_UniqueIdentifier("BN_AccountBook", BN_AccountBook_UniqueIdentifier_)


            ' Pages are numbered one after another from the first serial. For example, serial 1001
            ' with 3 pages gives 1001, 1002 and 1003. A count of zero or less makes no pages.
            Dim PageSerial As Double = FirstSerial
            For i As Integer = 1 To CountPage Step 1
                Dim BN_AccountBookPage_UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString
                If objBN_AccountBookPage.Insert_(BN_AccountBook_ID, PageSerial, "", BN_AccountBookPage_UniqueIdentifier_) = False Then GoTo exit_
                PageSerial += 1
            Next


            ' Commit is reached only if every insert above returned True. Any exception goes to
            ' the Catch, so IsOK stays False.
            Tr.Commit()
            IsOK = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' -------------------------------------------------------
exit_:
        ' Reached both after Commit and through GoTo exit_. Closing here also ends any transaction
        ' that was not committed.
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        Return IsOK
    End Function

End Class
