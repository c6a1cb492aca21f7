Imports ERP_Common
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Banking
Imports WelmeviaLibrary

Partial Public Class BN_FrmNewCustomer_2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the form's setup in a fixed order: window state, then the selector controls' data
    ''' sources, then input length limits, then the setup for the current mode. SetUserAccess and
    ''' LoadSettings run last, after every mode branch, so anything they set on the controls is
    ''' applied on top of the mode's read-only and enabled settings.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Set_ucf_Properties()

        ' Ten characters matches the exact length Validating_ demands for the national number, so
        ' a longer value cannot be typed in the first place. The customer code gets the same cap,
        ' but its validation only requires a positive whole number.
        Me.txtNationalNumber.MaxLength = 10
        Me.txtRowCode.MaxLength = 10

        Me.txtFirstName.MaxLength = 50
        Me.txtLastName.MaxLength = 50
        Me.txtFatherName.MaxLength = 50
        Me.txtPlaceOfBirth.MaxLength = 50

        Me.txtIdNumber.MaxLength = 50
        Me.txtIdSerial.MaxLength = 50
        Me.txtIdSeri.MaxLength = 50

        Me.txtHomeAddress.MaxLength = 500
        Me.txtWorkAddress.MaxLength = 500
        Me.txtRowDesc.MaxLength = 500

        Me.txtHomePhoneNumber.MaxLength = 50
        Me.txtHomeMobileNumber.MaxLength = 50
        Me.txtWorkPhoneNumber.MaxLength = 50
        Me.txtWorkMobileNumber.MaxLength = 50

        ' The SMS mobile box is capped at 11 characters. It is also the only text box that neither
        ' cleanup pass in Validating_ touches.
        Me.txtMobileForSMS.MaxLength = 11

        Me.txtHomePostalCode.MaxLength = 20

        Select Case FormMode_

            Case FrmNewEditModes.INSRT

                ' This GN_Person instance is built without a transaction and is used only to
                ' propose a customer code. txtRowCode stays editable in this mode, so the proposal
                ' can be overwritten, and Validating_ still checks it for format and uniqueness at
                ' save time.
                Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person

                Me.Text = "افزودن مشتری جدید"

                ' In insert mode the national number always comes from NationalNumber_, which the
                ' opener sets before loading. The box is then locked, so the number cannot be
                ' changed on this form.
                Me.txtNationalNumber.Text = NationalNumber_
                Me.txtRowCode.Text = GN_Person_.Get_New_RowCode

                Me.btnEdit.Visible = False
                Me.btnSaveAndClose.Visible = True

                With txtNationalNumber
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With


            ' Edit mode only sets the title here. No fields are locked and SHOW_INFO_ is not
            ' called from this branch, so the controls keep whatever the form held when it loaded.
            Case FrmNewEditModes.UPD
                Me.Text = "ویرایش اطلاعات مشتری"


            ' View mode fills the controls through SHOW_INFO_ first, and only then locks them.
            ' Each text box becomes read-only with the Info background and drops out of the tab
            ' order, so focus skips over locked fields.
            Case FrmNewEditModes.Show
                Me.Text = "مشاهده اطلاعات مشتری"
                Me.SHOW_INFO_()

                With txtNationalNumber
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtRowCode
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtFirstName
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtLastName
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtFatherName
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtPlaceOfBirth
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtIdSerial
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtIdNumber
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtIdSeri
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtHomeAddress
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtWorkAddress
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtHomePhoneNumber
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtWorkPhoneNumber
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtHomeMobileNumber
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtWorkMobileNumber
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtMobileForSMS
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtRowDesc
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtReagentRowName
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With txtHomePostalCode
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                With maskDateOfBirth
                    .ReadOnly = True
                    .BackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                ' The foreign-key selectors have no ReadOnly setting of their own here. Disabling
                ' their button is what stops a new value from being picked.
                With ucfGN_Education
                    .ButtonEnabled = False
                End With

                With ucfGN_Fix_HomeOwnershipType
                    .ButtonEnabled = False
                End With

                With ucfGN_Fix_MaritalStatus
                    .ButtonEnabled = False
                End With

                With ucfGN_Fix_MilitaryStatus
                    .ButtonEnabled = False
                End With

                With ucfGN_Fix_Sex
                    .ButtonEnabled = False
                End With

                With ucfGN_Fix_Sex
                    .ButtonEnabled = False
                End With

                ' The money control exposes its inner text box's read-only flag and background
                ' colour as separate properties, so they are set here instead of ReadOnly and
                ' BackColor.
                With ucmAverageMonthlyIncome
                    .txtMoneyReadOnly = True
                    .txtMoneyBackColor = System.Drawing.SystemColors.Info
                    .TabStop = False
                End With

                ' With these buttons disabled, GN_Person_ID_Reagent_ and GN_Jobs_ID_ cannot be
                ' changed in view mode, because only the selection and removal buttons alter them.
                btnSelectGN_Person_ID_Reagent.Enabled = False
                btnRemoveGN_Person_ID_Reagent.Enabled = False

                btnSelectGN_Jobs.Enabled = False
                btnRemoveGN_Jobs.Enabled = False

        End Select

        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Gives every foreign-key selector the shared connection string, and a row filter where the
    ''' list must be narrowed. FormLoadEvents calls this before any mode branch, including the
    ''' SHOW_INFO_ call in view mode, so the selectors have their settings before the form is
    ''' filled.
    ''' </summary>
    Private Sub Set_ucf_Properties()

        With ucfGN_Fix_Sex
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfGN_Fix_HomeOwnershipType
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfGN_Fix_MaritalStatus
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfGN_Fix_MilitaryStatus
            .ConnectionString = PublicVariables.CnString

            ' The military-status list is restricted to rows whose RowID is 1 or 4. The filter is
            ' passed as raw SQL text.
            Dim Strwhere_ As String = ""
            Strwhere_ &= "(RowID IN(1,4) ) " & vbCrLf
            .WhereClause = Strwhere_

        End With

        With ucfGN_Education
            .ConnectionString = PublicVariables.CnString
            Dim Strwhere_ As String = ""
            ' The education list only offers rows belonging to the company in
            ' PublicVariables.CurrentCompanyInfo_. The company's RowID is written into the filter
            ' text as a number.
            Strwhere_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = Strwhere_
        End With


    End Sub

    ''' <summary>
    ''' Cleans the inputs, then checks them in a fixed order, stopping at the first failure. On a
    ''' failure it shows a message, focuses the offending box and returns False. The cleaned text is
    ''' written back into the boxes before any check runs, so the user sees the normalised values
    ''' even when validation fails.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person

        ' First pass: trim each field and collapse extra blanks. The second pass below runs
        ' GetFarsi over the same fields, so every field has been through both passes before the
        ' checks start.
        Me.txtNationalNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtNationalNumber.Text.Trim)
        Me.txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowCode.Text.Trim)

        Me.txtFirstName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtFirstName.Text.Trim)
        Me.txtLastName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtLastName.Text.Trim)
        Me.txtFatherName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtFatherName.Text.Trim)
        Me.txtPlaceOfBirth.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtPlaceOfBirth.Text.Trim)

        Me.txtIdSerial.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtIdSerial.Text.Trim)
        Me.txtIdSeri.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtIdSeri.Text.Trim)
        Me.txtIdNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtIdNumber.Text.Trim)

        Me.txtHomeAddress.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtHomeAddress.Text.Trim)
        Me.txtWorkAddress.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtWorkAddress.Text.Trim)

        Me.txtHomePhoneNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtHomePhoneNumber.Text.Trim)
        Me.txtWorkPhoneNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtWorkPhoneNumber.Text.Trim)
        Me.txtHomeMobileNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtHomeMobileNumber.Text.Trim)
        Me.txtWorkMobileNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtWorkMobileNumber.Text.Trim)

        Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)
        Me.txtReagentRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtReagentRowName.Text.Trim)

        Me.txtHomePostalCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtHomePostalCode.Text.Trim)

        Me.txtNationalNumber.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtNationalNumber.Text.Trim)
        Me.txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtRowCode.Text.Trim)

        Me.txtFirstName.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtFirstName.Text.Trim)
        Me.txtLastName.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtLastName.Text.Trim)
        Me.txtFatherName.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtFatherName.Text.Trim)
        Me.txtPlaceOfBirth.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtPlaceOfBirth.Text.Trim)

        Me.txtIdSerial.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtIdSerial.Text.Trim)
        Me.txtIdSeri.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtIdSeri.Text.Trim)
        Me.txtIdNumber.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtIdNumber.Text.Trim)

        Me.txtHomeAddress.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtHomeAddress.Text.Trim)
        Me.txtWorkAddress.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtWorkAddress.Text.Trim)

        Me.txtHomePhoneNumber.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtHomePhoneNumber.Text.Trim)
        Me.txtWorkPhoneNumber.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtWorkPhoneNumber.Text.Trim)
        Me.txtHomeMobileNumber.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtHomeMobileNumber.Text.Trim)
        Me.txtWorkMobileNumber.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtWorkMobileNumber.Text.Trim)

        Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text.Trim)
        Me.txtReagentRowName.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtReagentRowName.Text.Trim)

        Me.txtHomePostalCode.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtHomePostalCode.Text.Trim)

        ' The empty test comes before the length test so that a blank national number gets its own
        ' "enter the code" message instead of "invalid".
        If Me.txtNationalNumber.Text.Trim.Length = 0 Then
            Msg.Err("کد ملی را وارد کنید", "خطا")
            Me.txtNationalNumber.Focus()
            Return False
        End If

        ' The national number must be exactly 10 characters. For example, "12345" stops here, and
        ' only a 10-character value goes on to the numeric test.
        If Me.txtNationalNumber.Text.Trim.Length <> 10 Then
            Msg.Err("کد ملی صحیح نیست", "خطا")
            Me.txtNationalNumber.Focus()
            Return False
        End If

        If IsNumeric(Me.txtNationalNumber.Text) = False Then
            Msg.Err("کد ملی صحیح نیست", "خطا")
            Me.txtNationalNumber.Focus()
            Return False
        End If

        ' Uniqueness is checked only after the format checks pass, so the database is queried only
        ' for well-formed numbers. GN_Person_ID_ is passed alongside the number, and holds 0 when
        ' the opener never set it.
        If GN_Person_.IsUnique_NationalNumber(Me.txtNationalNumber.Text, Me.GN_Person_ID_) = False Then
            Msg.Err("کد ملی تکراری می باشد", "خطا")
            Me.txtNationalNumber.Focus()
            Return False
        End If


        ' Customer code rules, checked in order: not empty, numeric, greater than zero, no decimal
        ' point. CDbl below cannot fail, because IsNumeric has already passed.
        If Me.txtRowCode.Text.Trim = "" Then
            Msg.Err("کد مشتری را وارد کنید", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If


        If IsNumeric(Me.txtRowCode.Text) = False Then
            Msg.Err("کد مشتری صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If

        ' Example: "0" and "-3" both pass IsNumeric but stop here.
        If CDbl(Me.txtRowCode.Text) <= 0 Then
            Msg.Err("کد مشتری صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If

        ' Example: "12.5" passes IsNumeric and is above zero, so it is only rejected by this dot
        ' test.
        If Me.txtRowCode.Text.Trim.Contains(".") Then
            Msg.Err("کد مشتری صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If

        ' The duplicate check runs last for the customer code, with the same GN_Person_ID_ passed
        ' as for the national number.
        If GN_Person_.IsUnique_RowCode(Me.txtRowCode.Text.Trim, Me.GN_Person_ID_) = False Then
            Msg.Err("کد مشتری تکراری می باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If


        If Me.txtFirstName.Text.Trim = "" Then
            Msg.Err("نام مشتری را وارد کنید", "خطا")
            Me.txtFirstName.Focus()
            Return False
        End If


        If Me.txtLastName.Text.Trim = "" Then
            Msg.Err("نام خانوادگی مشتری را وارد کنید", "خطا")
            Me.txtLastName.Focus()
            Return False
        End If

        ' The SMS number is optional and is only checked when something was typed. Unlike every
        ' other failure in this method, this branch shows no message itself before returning
        ' False.
        If Me.txtMobileForSMS.Text.Trim.Length > 0 Then
            If Validation.IsMobileNumber(Me.txtMobileForSMS.Text, True) = False Then
                Me.txtMobileForSMS.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Saves according to FormMode_ and then either closes the form or moves on. Validation failure
    ''' exits before anything is written. A mode other than INSRT or UPD matches no case, so nothing
    ''' is saved, but the follow-up below still runs.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        Select Case FormMode_

            Case FrmNewEditModes.INSRT
                ' On a failed insert or update the form stays open with the entered data, so the
                ' user can correct it and save again.
                If INSERT_() = False Then
                    Exit Sub
                End If

            Case FrmNewEditModes.UPD
                If UPDATE_() = False Then
                    Exit Sub
                End If

        End Select

        ' When the form is not closing, the customer row is found from GN_Person_ID_. If that
        ' customer already appears as an account owner, its accounts list is shown; otherwise
        ' ShowNewForm is called.
        If IsCloseAfterSave_ = False Then
            Dim BN_Customer_ As New BN_Customer
            Dim BN_Customer_ID_ As Long = BN_Customer_.Get_RowID_By_GN_Person_ID(GN_Person_ID_)

            Dim BN_AccountOwner_ As New ERP_DatabaseLayer.Banking.BN_AccountOwner
            If BN_AccountOwner_.IsExist_BN_Customer_ID(BN_Customer_ID_) = True Then
                ShowAccountsListForm(BN_Customer_ID_)
            Else
                ShowNewForm()
            End If

        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes the person row and the customer row on one connection and one transaction, so both
    ''' are committed together or not at all. Neither insert call hands back the new RowID. Instead,
    ''' each row is tagged with a freshly generated unique identifier, and the RowID is looked up by
    ''' that tag afterwards.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim ReturnValue As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Try
            Cn_.Open()

            Dim Tr_ As SqlTransaction = Cn_.BeginTransaction

            Dim BN_Customer_ As New ERP_DatabaseLayer.Banking.BN_Customer(Tr_, Cn_)
            Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person(Tr_, Cn_)

            ' This tag is written with the person row and used right after the insert to find that
            ' row's RowID.
            Dim UniqueIdentifier_Temp As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' Both data-layer objects were built with the same Tr_ and Cn_, so this insert and the
            ' customer insert share the transaction. A False result jumps to the end via Exit Try
            ' with no commit, leaving ReturnValue False.
            If GN_Person_.Insert_For_BN_Customer(Me.txtRowCode.Text, Me.txtFirstName.Text, Me.txtLastName.Text, _
                                                 Me.txtIdNumber.Text, Me.txtFatherName.Text, Me.txtHomePhoneNumber.Text, _
                                                 Me.txtWorkPhoneNumber.Text, Me.txtHomeAddress.Text, Me.txtWorkAddress.Text, _
                                                 Me.txtHomeMobileNumber.Text, _
                                                 Me.maskDateOfBirth.Text, Me.txtPlaceOfBirth.Text, Me.txtNationalNumber.Text, _
                                                 Me.txtReagentRowName.Text, Me.txtMobileForSMS.Text, Me.txtWorkMobileNumber.Text, _
                                                 Me.txtIdSerial.Text, Me.txtIdSeri.Text, _
                                                 Me.ucmAverageMonthlyIncome.Value, Me.txtRowDesc.Text, -1, Me.ucfGN_Education.ReturnId, Me.GN_Jobs_ID_, _
                                                 Me.ucfGN_Fix_MilitaryStatus.ReturnId, Me.ucfGN_Fix_HomeOwnershipType.ReturnId, Me.GN_Person_ID_Reagent_, _
                                                 Me.ucfGN_Fix_MaritalStatus.ReturnId, Me.ucfGN_Fix_Sex.ReturnId, Me.txtHomePostalCode.Text, UniqueIdentifier_Temp) = False Then Exit Try

            ' The new person's RowID is read back by the tag generated above. It becomes the link
            ' written into the customer row.
            Dim GN_Person_ID As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("GN_Person", UniqueIdentifier_Temp))
            Dim UniqueIdentifier_of_Banking_Customer As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' The customer row gets its own separate tag. Its only stored link shown here is the
            ' person's RowID.
            If BN_Customer_.Insert_(GN_Person_ID, UniqueIdentifier_of_Banking_Customer) = False Then Exit Try
            ' The new customer's RowID is kept in BN_Customer_ID__Inserted, read back by the
            ' customer tag.
            Me.BN_Customer_ID__Inserted = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("BN_Customer", UniqueIdentifier_of_Banking_Customer))

            ' The commit happens only after both inserts succeed and both RowIDs have been read
            ' back. Any earlier Exit Try or exception reaches the code below without committing.
            Tr_.Commit()
            Me.GN_Person_ID_ = GN_Person_ID
            ReturnValue = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed on every path, whether the method ends by success, Exit Try or
        ' a caught exception.
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        If ReturnValue = False Then PublicVariables.Err_.MsgErr()
        Return ReturnValue
    End Function

End Class
