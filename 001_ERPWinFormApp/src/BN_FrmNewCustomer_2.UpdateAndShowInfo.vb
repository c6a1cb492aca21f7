Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Banking
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common.PublicVariables
Imports ERP_Common

Partial Public Class BN_FrmNewCustomer_2
    Inherits System.Windows.Forms.Form

#Region "UPDATE_"
    ''' <summary>
    ''' Saves the person, makes sure a BN_Customer row exists, and renames the accounting float
    ''' account of every account the customer owns, all on one connection and transaction. Returns
    ''' True only when every step succeeds and the commit runs; otherwise it shows the collected
    ''' error through Err_.MsgErr.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        Err_.ClearErr()


        Dim objConnection As New SqlClient.SqlConnection(CnString)
        Try


            objConnection.Open()

            Dim objTran As SqlClient.SqlTransaction
            ' Every data object below is built with this transaction and connection, so all their
            ' writes commit together or not at all.
            objTran = objConnection.BeginTransaction


            Dim objBN_Customer As New ERP_DatabaseLayer.Banking.BN_Customer(objTran, objConnection)

            Dim objGN_Person As New ERP_DatabaseLayer.General.GN_Person(objTran, objConnection)
            ' The person fields come from the text boxes, and the lookups come from the selectors'
            ' ReturnId. The job and referrer ids come from the form fields, not from any box, so
            ' they must already hold valid ids or -1.
            If objGN_Person.Update_For_BN_Customer(GN_Person_ID_, txtRowCode.Text, txtFirstName.Text, txtLastName.Text, txtIdNumber.Text, txtFatherName.Text, txtHomePhoneNumber.Text, _
                                                   txtWorkPhoneNumber.Text, txtHomeAddress.Text, txtWorkAddress.Text, txtHomeMobileNumber.Text, _
                                                   maskDateOfBirth.Text, txtPlaceOfBirth.Text, txtNationalNumber.Text, txtReagentRowName.Text, _
                                                   txtMobileForSMS.Text, txtWorkMobileNumber.Text, txtIdSerial.Text, txtIdSeri.Text, _
                                                   ucmAverageMonthlyIncome.Value, txtRowDesc.Text, ucfGN_Education.ReturnId, _
                                                   GN_Jobs_ID_, ucfGN_Fix_MilitaryStatus.ReturnId, ucfGN_Fix_HomeOwnershipType.ReturnId, GN_Person_ID_Reagent_, _
                                                   ucfGN_Fix_MaritalStatus.ReturnId, ucfGN_Fix_Sex.ReturnId, txtHomePostalCode.Text) = False Then
                ' Exit Try skips the commit and leaves Result False, so the error message is shown
                ' and nothing is saved.
                Exit Try
            End If

            ' -1 means the person has no customer row yet, so one is inserted before the update
            ' below.
            Dim BN_Customer_ID_ As Long = objBN_Customer.Get_RowID_By_GN_Person_ID(GN_Person_ID_)
            If BN_Customer_ID_ = -1 Then
                ' A fresh unique identifier is stored with the new row so that the row's id can be
                ' found again right after the insert.
                Dim mUniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString


                If objBN_Customer.Insert_(GN_Person_ID_, mUniqueIdentifier) = False Then
                    Exit Try
                End If
                BN_Customer_ID_ = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("BN_Customer", mUniqueIdentifier)
            End If
            ' This runs for both an existing customer and a freshly inserted one.
            If objBN_Customer.Update_(BN_Customer_ID_) = False Then
                Exit Try
            End If

            'تصحیح تدوین مشتری روی حساب ها
            'ابتدا
            'دریافت لیست حساب های این مشتری
            Dim objBN_AccountOwner As New ERP_DatabaseLayer.Banking.BN_AccountOwner(objTran, objConnection)
            Dim tblBN_Account As DataTable
            ' Enums.IsActive.All returns the customer's inactive accounts as well, so every one of
            ' them is renamed.
            tblBN_Account = objBN_AccountOwner.Select_All_By_BN_Customer_ID(Enums.IsActive.All, BN_Customer_ID_, "")

            Dim objAC_AccountFloat As New Accounting.AC_AccountFloat(objTran, objConnection)
            Dim objBN_Account As New ERP_DatabaseLayer.Banking.BN_Account(objTran, objConnection)

            ' For each account, the display name of its float account is rebuilt from the account
            ' number, the account type name and the names of all its owners.
            For I As Integer = 0 To tblBN_Account.Rows.Count - 1
                Dim BN_Account_ID_ As Long = GetNumericValue(tblBN_Account.Rows(I)("BN_Account_ID"))

                'دریافت شناسه حساب ترازی
                Dim AC_AccountFloat_ID_ As Long = objBN_Account.Get_AC_AccountFloat_ID(BN_Account_ID_)

                'دریافت شماره حساب
                Dim AccountNo_ As String = GetStringValue(tblBN_Account.Rows(I)("AccountNo"))
                Dim BN_Fix_AccountType1_ID_N As String = GetStringValue(tblBN_Account.Rows(I)("BN_Fix_AccountType1_ID_N"))


                'دریافت لیست تدوین کنندگان روی این حساب
                Dim tblCust As DataTable
                ' This lists every owner of the account, not only this customer, so the name of a
                ' jointly held account lists all its co-owners.
                tblCust = objBN_AccountOwner.Select_All(Enums.IsActive.All, BN_Account_ID_, "")
                Dim GN_Person_ID_N As String = ""
                For J As Integer = 0 To tblCust.Rows.Count - 1
                    Dim RowName As String = GetStringValue(tblCust.Rows(J)("GN_Person_ID_N"))
                    GN_Person_ID_N &= RowName
                    ' A dash goes only between names. One owner gives no dash, and owners "A", "B"
                    ' and "C" give "A-B-C".
                    If J < tblCust.Rows.Count - 1 Then
                        GN_Person_ID_N &= "-"
                    End If
                Next

                ' For example, account "1001" of type "Savings" owned by "A" and "B" gives "1001
                ' Savings-A-B".
                Dim ItemName_ As String = AccountNo_ & " " & BN_Fix_AccountType1_ID_N & "-" & GN_Person_ID_N
                ' Names longer than 100 characters are cut to their first 97 characters plus
                ' "...", so the result is exactly 100 characters long.
                If ItemName_.Length > 100 Then
                    ItemName_ = ItemName_.Substring(0, 97) & "..."
                End If

                ' If any single account fails to update, the loop stops and the whole save is
                ' abandoned, including the person and customer changes above.
                If objAC_AccountFloat.Update_2(AC_AccountFloat_ID_, AccountNo_, ItemName_) = False Then
                    Exit Try
                End If
            Next

            ' The commit is reached only after the person, the customer and every account have
            ' been saved.
            objTran.Commit()

            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        ' The connection is closed on both success and failure. When the commit was not reached,
        ' closing it discards the pending transaction.
        If objConnection.State = ConnectionState.Open Then objConnection.Close()

        If Result = False Then
            Err_.MsgErr()
        End If

        Return Result
    End Function
#End Region

#Region "Show_Info_"
    ''' <summary>
    ''' Fills the form from the person row, then the referrer and job display boxes from their own
    ''' rows. The referrer and job lookups depend on the ids set from the person row, so the order
    ''' of the three sections matters. Any exception shows the collected error.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Result As Boolean = False
        Err_.ClearErr()
        Try

            'نمایش اطلاعات پایه
            Dim objGN_Person As New ERP_DatabaseLayer.General.GN_Person
            Dim tblGN_Person As New DataTable

            tblGN_Person = objGN_Person.Select_By_RowID(GN_Person_ID_)
            ' If the person row is missing, every box keeps its current value and both ids keep
            ' whatever they held before.
            If tblGN_Person.Rows.Count > 0 Then
                txtRowCode.Text = GetStringValue(tblGN_Person.Rows(0)("RowCode"))
                txtRowDesc.Text = GetStringValue(tblGN_Person.Rows(0)("RowDesc"))
                txtFatherName.Text = GetStringValue(tblGN_Person.Rows(0)("FatherName"))
                txtFirstName.Text = GetStringValue(tblGN_Person.Rows(0)("FirstName"))
                txtHomeAddress.Text = GetStringValue(tblGN_Person.Rows(0)("HomeAddress"))
                txtHomeMobileNumber.Text = GetStringValue(tblGN_Person.Rows(0)("HomeMobileNumber"))
                txtHomePhoneNumber.Text = GetStringValue(tblGN_Person.Rows(0)("HomePhoneNumber"))
                txtIdNumber.Text = GetStringValue(tblGN_Person.Rows(0)("IdNumber"))
                txtIdSeri.Text = GetStringValue(tblGN_Person.Rows(0)("IdSeri"))
                txtIdSerial.Text = GetStringValue(tblGN_Person.Rows(0)("IdSerial"))
                txtLastName.Text = GetStringValue(tblGN_Person.Rows(0)("LastName"))
                txtMobileForSMS.Text = GetStringValue(tblGN_Person.Rows(0)("MobileForSMS"))
                txtNationalNumber.Text = GetStringValue(tblGN_Person.Rows(0)("NationalNumber"))
                txtPlaceOfBirth.Text = GetStringValue(tblGN_Person.Rows(0)("PlaceOfBirth"))
                txtReagentRowName.Text = GetStringValue(tblGN_Person.Rows(0)("ReagentRowName"))
                txtWorkAddress.Text = GetStringValue(tblGN_Person.Rows(0)("WorkAddress"))
                txtWorkMobileNumber.Text = GetStringValue(tblGN_Person.Rows(0)("WorkMobileNumber"))
                txtWorkPhoneNumber.Text = GetStringValue(tblGN_Person.Rows(0)("WorkPhoneNumber"))
                txtHomePostalCode.Text = GetStringValue(tblGN_Person.Rows(0)("HomePostalCode"))
                maskDateOfBirth.Text = GetStringValue(tblGN_Person.Rows(0)("DateOfBirth"))
                ucfGN_Education.ID = GetNumericValue(tblGN_Person.Rows(0)("GN_Education_ID"))
                ucfGN_Fix_HomeOwnershipType.ID = GetNumericValue(tblGN_Person.Rows(0)("GN_Fix_HomeOwnershipType_ID"))
                ucfGN_Fix_MaritalStatus.ID = GetNumericValue(tblGN_Person.Rows(0)("GN_Fix_MaritalStatus_ID"))
                ucfGN_Fix_MilitaryStatus.ID = GetNumericValue(tblGN_Person.Rows(0)("GN_Fix_MilitaryStatus_ID"))
                ucfGN_Fix_Sex.ID = GetNumericValue(tblGN_Person.Rows(0)("GN_Fix_Sex_ID"))

                ' When the column is null, the id becomes -1, which UPDATE_ then saves back
                ' unchanged.
                GN_Jobs_ID_ = GetNumericValue(tblGN_Person.Rows(0)("GN_Jobs_ID"), -1)
                ucmAverageMonthlyIncome.Value = GetNumericValue(tblGN_Person.Rows(0)("AverageMonthlyIncome"), 0)
                GN_Person_ID_Reagent_ = GetNumericValue(tblGN_Person.Rows(0)("GN_Person_ID_Reagent"), -1)
            End If

            'نمایش اطلاعات معرف
            Dim objGN_Person_Reagent As New ERP_DatabaseLayer.General.GN_Person
            Dim tblGN_Person_Reagent As New DataTable

            ' With an id of -1, or one that matches no row, the referrer boxes are left as they
            ' were.
            tblGN_Person_Reagent = objGN_Person_Reagent.Select_By_RowID(GN_Person_ID_Reagent_)
            If tblGN_Person_Reagent.Rows.Count > 0 Then
                txtGN_Person_ID_Reagent_C.Text = GetStringValue(tblGN_Person_Reagent.Rows(0)("RowCode"))
                txtGN_Person_ID_Reagent_N.Text = GetStringValue(tblGN_Person_Reagent.Rows(0)("RowName"))
            End If


            'نمایش اطلاعات شغل
            Dim objGN_Jobs As New ERP_DatabaseLayer.General.GN_Jobs
            Dim tblGN_Jobs As New DataTable

            ' The job name box is filled only when a job row is found for GN_Jobs_ID_.
            tblGN_Jobs = objGN_Jobs.Select_By_RowID(GN_Jobs_ID_)
            If tblGN_Jobs.Rows.Count > 0 Then
                txtGN_Jobs_N.Text = GetStringValue(tblGN_Jobs.Rows(0)("RowName"))
            End If


            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try
        If Result = False Then
            Err_.MsgErr()

        End If
    End Sub
#End Region

#Region "Show_GN_Jobs_Info"
    ''' <summary>
    ''' Refreshes only the job name box from GN_Jobs_ID_. Errors are swallowed without any message,
    ''' and when no row matches, the old text stays.
    ''' </summary>
    Private Sub Show_GN_Jobs_Info()
        Try
            Dim objGN_Jobs As New ERP_DatabaseLayer.General.GN_Jobs
            Dim tblGN_Jobs As New DataTable

            tblGN_Jobs = objGN_Jobs.Select_By_RowID(GN_Jobs_ID_)
            If tblGN_Jobs.Rows.Count > 0 Then
                txtGN_Jobs_N.Text = GetStringValue(tblGN_Jobs.Rows(0)("RowName"))
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Show_GN_Person_ID_Reagent_Info"
    ''' <summary>
    ''' Refreshes the referrer's code and name boxes from GN_Person_ID_Reagent_. Errors are
    ''' swallowed silently, and when no row matches, the old text stays.
    ''' </summary>
    Private Sub Show_GN_Person_ID_Reagent_Info()
        Try

            Dim objGN_Person As New ERP_DatabaseLayer.General.GN_Person
            Dim tblGN_Person As New DataTable

            tblGN_Person = objGN_Person.Select_By_RowID(GN_Person_ID_Reagent_)
            If tblGN_Person.Rows.Count > 0 Then
                txtGN_Person_ID_Reagent_C.Text = GetStringValue(tblGN_Person.Rows(0)("RowCode"))
                txtGN_Person_ID_Reagent_N.Text = GetStringValue(tblGN_Person.Rows(0)("RowName"))
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "ShowNewForm"
    ''' <summary>
    ''' Opens the new-account form for this customer inside the main MDI window, then closes this
    ''' form.
    ''' </summary>
    Private Sub ShowNewForm()
        Dim frmA As BN_FrmNewAccount_1

        frmA = New BN_FrmNewAccount_1
        With frmA
            .CalledForm_ = Me

            If BN_Customer_ID__Inserted = -1 Then
                Dim objBN_Customer As New ERP_DatabaseLayer.Banking.BN_Customer
                ' This lookup uses its own default connection, not a transaction, and it returns
                ' -1 when the person has no customer row.
                Dim BN_Customer_ID_ As Long = objBN_Customer.Get_RowID_By_GN_Person_ID(GN_Person_ID_)
                .BN_Customer_ID_From_OtherForms = BN_Customer_ID_
            Else
                .BN_Customer_ID_From_OtherForms = BN_Customer_ID__Inserted
            End If

            ' Making the main ERP form the MDI parent keeps the new form inside the main window.
            .MdiParent = My.Forms.GN_FrmMainERP

            .Show()

            .Focus()

        End With
        frmA = Nothing

        ' This form closes right after the new form is shown, so the user cannot return to it from
        ' there.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens the customer's account list for the given customer id inside the main window, then
    ''' closes this form.
    ''' </summary>
    Private Sub ShowAccountsListForm(ByVal BN_Customer_ID__ As Long)
        Dim frmA As BN_FrmCustomerAccounts

        frmA = New BN_FrmCustomerAccounts
        With frmA
            .CalledForm_ = Me
            .BN_Customer_ID_From_OtherForms = BN_Customer_ID__

            .MdiParent = My.Forms.GN_FrmMainERP

            .Show()

            .Focus()

        End With
        frmA = Nothing

        Me.Close()

    End Sub

#End Region


#Region "LoadSettings"
    Private Sub LoadSettings()
        Try


        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "SaveSettings"
    Private Sub SaveSettings()
        Try


        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub SetUserAccess()
    End Sub


End Class
