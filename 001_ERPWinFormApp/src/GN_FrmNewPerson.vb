' Form for creating, editing or viewing one GN_Person record, which is either a person (first and
' last name) or a company (a single name), along with its opening balance, floating account,
' account tree links and a set of extra details. FormLoadEvents prepares the controls according to
' FormMode_ and, outside new mode, fills them through SHOW_INFO_. The extra details live in
' GN_Person_INFO_, which btnMoreInfo hands to GN_FrmEditPerson_Temp and takes back from it. Saving
' runs Validating_, then INSERT_ or UPDATE_. Each of those writes the main row, the extra details
' and the account tree data inside one SqlTransaction.
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports DevComponents.DotNetBar

Public Class GN_FrmNewPerson

    ''' <summary>
    ''' Set by the caller before the form is shown; FormLoadEvents,
    ''' Set_ucf_Properties_ucfAC_AccountFloat and SaveData all branch on it.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = 0
    ''' <summary>
    ''' -1 while no record is loaded; in edit and show mode the caller sets it to the record to load
    ''' and update. INSERT_ never writes back to this field.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Only the value "GN_FrmSelectPerson" has an effect: SaveData then refreshes that form's grid
    ''' after a successful save.
    ''' </summary>
    Public CalledFormName_ As String = ""
    ''' <summary>
    ''' Extra details that are not bound to controls on this form. They are filled by FormLoadEvents
    ''' (defaults) or SHOW_INFO_ (stored values), may be replaced by the More Info dialog, and are
    ''' passed field by field to Update_2.
    ''' </summary>
    Private GN_Person_INFO_ As GN_Person.GN_Person_INFO

#Region "Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick rather than calling SaveData directly, so a button
    ''' disabled in edit or show mode blocks its shortcut too.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter is swallowed and turned into a Tab, so Enter moves to the next control instead of
    ''' reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtLastName.KeyDown, txtFirstName.KeyDown, txtRowCode.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Person type makes txtRowName read-only and clears it, because Validating_ rebuilds it from
    ''' the first and last name. Company type does the reverse. This also runs whenever
    ''' SelectedValue is set in code, for example in Fill_Combo and SHOW_INFO_.
    ''' </summary>
    Private Sub cboGN_Fix_PersonOrCompany_ID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGN_Fix_PersonOrCompany_ID.SelectedIndexChanged
        Select Case cboGN_Fix_PersonOrCompany_ID.SelectedValue
            Case Enums.GN_Fix_PersonOrCompany.شخص
                lblPersonOrCompany.Text = "نام شخص"
                With txtRowName
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = SystemColors.Info
                End With

                With txtFirstName
                    .ReadOnly = False
                    .TabStop = True
                    .BackColor = Color.White
                End With

                With txtLastName
                    .ReadOnly = False
                    .TabStop = True
                    .BackColor = Color.White
                End With
            Case Enums.GN_Fix_PersonOrCompany.شرکت
                lblPersonOrCompany.Text = "نام شرکت"
                With txtRowName
                    .ReadOnly = False
                    .TabStop = True
                    .BackColor = Color.White
                End With

                With txtFirstName
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = SystemColors.Info
                End With

                With txtLastName
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = SystemColors.Info
                End With
        End Select
    End Sub

    ''' <summary>
    ''' The dialog receives the current mode, record ID and extra details. Its Return_INFO is copied
    ''' back only when it reports IsSelected, so cancelling keeps the previous details. Nothing is
    ''' saved to the database until SaveData runs.
    ''' </summary>
    Private Sub btnMoreInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoreInfo.Click
        Try
            Dim Fr As New GN_FrmEditPerson_Temp
            With Fr
                .FormMode_ = FormMode_
                .Return_INFO = GN_Person_INFO_
                .RowID_ = RowID_
                .ShowDialog()
                ' Any exception while showing the dialog is caught and ignored, so GN_Person_INFO_
                ' stays as it was.
                If .IsSelected Then
                    GN_Person_INFO_ = .Return_INFO
                End If
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Validates, then inserts or updates depending on FormMode_. On failure it shows the stored
    ''' error text and jumps to NoProblem, which skips the close or clear and the caller refresh. In
    ''' show mode the Select Case does nothing and the close, clear and refresh steps still run.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ' INSERT_ and UPDATE_ report failure only through their return value, with any
                ' exception message stored in PublicVariables.Err_.ErrDesc; MsgErr then reports
                ' it.
                If INSERT_() = False Then
                    PublicVariables.Err_.MsgErr()
                    GoTo NoProblem
                End If
            Case Enums.FrmNewEditModes.EditMode
                If UPDATE_() = False Then
                    PublicVariables.Err_.MsgErr()
                    GoTo NoProblem
                End If
        End Select

        ' Me.Close does not end this method, so the caller refresh below still runs after a Save
        ' and Close.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        Select Case CalledFormName_
            Case "GN_FrmSelectPerson"
                If GN_FrmSelectPerson.Visible = True Then
                    GN_FrmSelectPerson.Fill_Grid()
                    ' Only in edit mode is the saved row located again by RowID_. In new mode the
                    ' field is still -1, because INSERT_ keeps the new ID in a local variable.
                    If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        GN_FrmSelectPerson.GridEX1.Find(GN_FrmSelectPerson.GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
        End Select

NoProblem:
    End Sub

    ''' <summary>
    ''' Normalizes the text boxes in place, then checks them in a fixed order. It stops at the first
    ''' failure, showing a message and focusing the offending control. It can also change control
    ''' values: txtRowName for a person, and the remained-type combo when the balance is zero.
    ''' </summary>
    Private Function Validating_() As Boolean

        ' Used only for the uniqueness check on RowCode.
        Dim GN_Person_ As New GN_Person

        ' Each box is trimmed, passed through GetRemoveExtraBlank and written back, so the values
        ' saved are exactly what the user now sees.
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtFirstName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtFirstName.Text.Trim)
        txtLastName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtLastName.Text.Trim)

        ' For a person the stored name is built from the two name boxes. For example, first name
        ' "ab" and last name "cd" give "ab cd". This runs before the emptiness checks, so two
        ' empty names give a single space.
        If cboGN_Fix_PersonOrCompany_ID.SelectedValue = Enums.GN_Fix_PersonOrCompany.شخص Then
            txtRowName.Text = txtFirstName.Text + " " + txtLastName.Text
        End If

        ' A negative SelectedIndex means no type is chosen.
        If cboGN_Fix_PersonOrCompany_ID.SelectedIndex < 0 Then
            Msg.Err("نوع شخص یا شرکت بودن مشخص نیست", "خطا")
            cboGN_Fix_PersonOrCompany_ID.Focus()
            Return False
        End If

        If txtRowCode.Text.Trim = "" Then
            Msg.Err("کد را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        ' Worked cases: "0" and "-3" fail the check below, "1.5" passes IsNumeric and fails the
        ' dot test, "1e3" passes IsNumeric and fails the digits-only regex, and "12" passes every
        ' check.
        If IsNumeric(txtRowCode.Text) = False Then
            Msg.Err("کد صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        Else
            ' The string is compared with a number here, so Visual Basic converts it; the
            ' IsNumeric test above ensures the conversion succeeds.
            If txtRowCode.Text <= 0 Then
                Msg.Err("کد صحیح نمی باشد", "خطا")
                txtRowCode.Focus()
                Return False
            End If
        End If

        ' Admits only plain ASCII digits after IsNumeric and the positive check; "\d+" anchored
        ' with ^ and $ rejects signs, exponents, separators and spaces.
        If txtRowCode.Text.Trim.Contains(".") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then
            Msg.Err("کد صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        ' The name checks depend on the type: a company needs txtRowName, while a person needs
        ' both first and last name.
        If txtRowName.Text.Trim = "" And cboGN_Fix_PersonOrCompany_ID.SelectedValue = Enums.GN_Fix_PersonOrCompany.شرکت Then
            Msg.Err("نام شرکت را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        If txtFirstName.Text.Trim = "" And cboGN_Fix_PersonOrCompany_ID.SelectedValue = Enums.GN_Fix_PersonOrCompany.شخص Then
            Msg.Err("نام شخص را وارد کنید", "خطا")
            txtFirstName.Focus()
            Return False
        End If

        If txtLastName.Text.Trim = "" And cboGN_Fix_PersonOrCompany_ID.SelectedValue = Enums.GN_Fix_PersonOrCompany.شخص Then
            Msg.Err("نام خانوادگی شخص را وارد کنید", "خطا")
            txtLastName.Focus()
            Return False
        End If

        ' RowID_ is passed with the code: -1 in new mode, or the edited row's ID in edit mode.
        If GN_Person_.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_) = False Then
            Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        ' A negative opening balance is rejected outright.
        If ucmRemainedTot.Value < 0 Then
            Msg.Err("مانده اول دوره صحیح نمی باشد", "خطا")
            ucmRemainedTot.Focus()
            Return False
        End If

        ' A positive balance is rejected while the remained type is still بدهکار, so the user must
        ' pick another type first.
        If ucmRemainedTot.Value > 0 And cboAC_Fix_RemainedType.SelectedValue = Enums.AC_Fix_RemainedType.بدهکار Then
            Msg.Err("نوع مانده اول دوره را مشخص سازید", "خطا")
            cboAC_Fix_RemainedType.Focus()
            Return False
        End If

        ' A zero balance always forces the type to بدهکار before saving.
        If ucmRemainedTot.Value = 0 Then
            cboAC_Fix_RemainedType.SelectedValue = Enums.AC_Fix_RemainedType.بدهکار
        End If

        Return True
    End Function

    ''' <summary>
    ''' Inserts the main row, finds its new RowID through a GUID, writes the extra details and the
    ''' account tree data, then commits. All of it uses one connection and one transaction. A False
    ''' result from any step jumps to Line1 before Commit, so Res_ stays False.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim Res_ As Boolean = False
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Dim Com_ As SqlTransaction
        Dim GUID_ As String

        Try
            Cn_.Open()
            ' The connection and transaction are handed to GN_Person and to the account tree
            ' control, so all three writes share one transaction.
            Com_ = Cn_.BeginTransaction

            ' A fresh unique identifier is stored with the new row so that its generated RowID can
            ' be looked up right after the insert.
            GUID_ = Functions.Get_UniqueIdentifier.ToString

            Dim GN_Person_ As New GN_Person(Com_, Cn_)
            With GN_Person_

                ' Arguments are taken straight from the controls, which Validating_ has already
                ' normalized.
                If .Insert_(CType(cboGN_Fix_PersonOrCompany_ID.SelectedValue, Enums.GN_Fix_PersonOrCompany), txtRowCode.Text, txtRowName.Text, txtFirstName.Text, txtLastName.Text, CType(cboAC_Fix_RemainedType.SelectedValue, Enums.AC_Fix_RemainedType), ucmRemainedTot.Value, txtRowDesc.Text, ucfAC_AccountFloat.ReturnId, GUID_) = False Then GoTo Line1

                ' This local RowID_ hides the form's field of the same name. The new ID is used
                ' only inside this method, and the lookup falls back to -1 if nothing comes back.
                Dim RowID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(Functions.Get_RowID_By_UniqueIdentifier("GN_Person", GUID_), -1)

                ' The second update writes the extra details from GN_Person_INFO_ to the row that
                ' was just inserted. In new mode those fields hold the defaults set in
                ' FormLoadEvents unless the More Info dialog replaced them.
                If .Update_2(RowID_, GN_Person_INFO_.GN_Province_ID _
                                   , GN_Person_INFO_.GN_City_ID _
                                   , GN_Person_INFO_.GN_Education_ID _
                                   , GN_Person_INFO_.GN_Fix_MaritalStatus_ID _
                                   , GN_Person_INFO_.GN_Fix_Sex_ID _
                                   , GN_Person_INFO_.IdNumber _
                                   , GN_Person_INFO_.FatherName _
                                   , GN_Person_INFO_.DateOfBirth _
                                   , GN_Person_INFO_.PlaceOfBirth _
                                   , GN_Person_INFO_.NationalNumber _
                                   , GN_Person_INFO_.EmailAddress _
                                   , GN_Person_INFO_.WebSiteAddress _
                                   , GN_Person_INFO_.BlogAddress _
                                   , GN_Person_INFO_.HomePhoneNumber _
                                   , GN_Person_INFO_.WorkPhoneNumber _
                                   , GN_Person_INFO_.FaxNumber _
                                   , GN_Person_INFO_.HomeAddress _
                                   , GN_Person_INFO_.WorkAddress _
                                   , GN_Person_INFO_.HomeMobileNumber _
                                   , GN_Person_INFO_.WorkMobileNumber _
                                   , GN_Person_INFO_.InLatinName) = False Then

                    GoTo Line1
                End If

                ' The account tree control is pointed at the new row before it saves its own data
                ' through the same connection and transaction.
                AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
                If AC_ucAccountTreeForOtherParts1.Save_Data(Cn_, Com_) = False Then GoTo Line1

                ' Commit is reached only after all three writes return True.
                Com_.Commit()
                Res_ = True
            End With
' Every failure path lands here or in the Catch, leaving Res_ False and the transaction
' uncommitted.
Line1:
        Catch ex As Exception
            ' The message is stored for SaveData to report rather than shown here.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            ' The connection is closed whether the method succeeded or not.
            If Cn_.State = ConnectionState.Open Then Cn_.Close()

            Com_ = Nothing
            Cn_ = Nothing
        End Try

        Return Res_
    End Function

    ''' <summary>
    ''' Same sequence as INSERT_, but it updates the existing row identified by the RowID_ field. It
    ''' also writes chkIsActive.Checked, which INSERT_ does not pass.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim Res_ As Boolean = False
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Dim Com_ As SqlTransaction

        Try
            Cn_.Open()
            Com_ = Cn_.BeginTransaction

            Dim GN_Person_ As New GN_Person(Com_, Cn_)
            With GN_Person_
                If .Update_(RowID_, CType(cboGN_Fix_PersonOrCompany_ID.SelectedValue, Enums.GN_Fix_PersonOrCompany), txtRowCode.Text, txtRowName.Text, txtFirstName.Text, txtLastName.Text, CType(cboAC_Fix_RemainedType.SelectedValue, Enums.AC_Fix_RemainedType), ucmRemainedTot.Value, txtRowDesc.Text, ucfAC_AccountFloat.ReturnId, chkIsActive.Checked) = False Then GoTo Line1

                ' A copy of the field, used for both Update_2 and the account tree control so the
                ' two always target the same row.
                Dim PersonRowID_ As Int64 = RowID_
                If .Update_2(PersonRowID_, GN_Person_INFO_.GN_Province_ID _
                                   , GN_Person_INFO_.GN_City_ID _
                                   , GN_Person_INFO_.GN_Education_ID _
                                   , GN_Person_INFO_.GN_Fix_MaritalStatus_ID _
                                   , GN_Person_INFO_.GN_Fix_Sex_ID _
                                   , GN_Person_INFO_.IdNumber _
                                   , GN_Person_INFO_.FatherName _
                                   , GN_Person_INFO_.DateOfBirth _
                                   , GN_Person_INFO_.PlaceOfBirth _
                                   , GN_Person_INFO_.NationalNumber _
                                   , GN_Person_INFO_.EmailAddress _
                                   , GN_Person_INFO_.WebSiteAddress _
                                   , GN_Person_INFO_.BlogAddress _
                                   , GN_Person_INFO_.HomePhoneNumber _
                                   , GN_Person_INFO_.WorkPhoneNumber _
                                   , GN_Person_INFO_.FaxNumber _
                                   , GN_Person_INFO_.HomeAddress _
                                   , GN_Person_INFO_.WorkAddress _
                                   , GN_Person_INFO_.HomeMobileNumber _
                                   , GN_Person_INFO_.WorkMobileNumber _
                                   , GN_Person_INFO_.InLatinName) = False Then

                    GoTo Line1
                End If

                AC_ucAccountTreeForOtherParts1.OtherParts_RowID = PersonRowID_
                If AC_ucAccountTreeForOtherParts1.Save_Data(Cn_, Com_) = False Then GoTo Line1

                Com_.Commit()
                Res_ = True

            End With
Line1:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            If Cn_.State = ConnectionState.Open Then Cn_.Close()

            Com_ = Nothing
            Cn_ = Nothing
        End Try

        Return Res_
    End Function

    ''' <summary>
    ''' Loads the row for RowID_ into the controls and into GN_Person_INFO_. If no row is found,
    ''' nothing is changed. Missing or unconvertible values fall back to the defaults given to each
    ''' Get*Value call.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim GN_Person_ As New GN_Person
        Dim TB_ As New DataTable

        TB_ = GN_Person_.Select_By_RowID(RowID_)

        If TB_.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("RowCode"), "")
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("RowDesc"), "")
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(TB_.Rows.Item(0).Item("IsActive"), False)
            txtFirstName.Text = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("FirstName"), "")
            txtLastName.Text = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("LastName"), "")
            ' Setting SelectedValue can raise SelectedIndexChanged. That handler clears and
            ' toggles the name boxes filled just above, so the order of these assignments matters.
            cboGN_Fix_PersonOrCompany_ID.SelectedValue = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("GN_Fix_PersonOrCompany_ID"), -1)
            ucmRemainedTot.Value = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("RemainedTot"), 0)
            ' Falls back to remained type 1 when the column has no usable value.
            cboAC_Fix_RemainedType.SelectedValue = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("AC_Fix_RemainedType_ID"), 1)
            ucfAC_AccountFloat.ID = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("AC_AccountFloat_ID"), -1)

            ' These fields feed Update_2 on the next save and the More Info dialog.
            GN_Person_INFO_.BlogAddress = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("BlogAddress"), "")
            GN_Person_INFO_.DateOfBirth = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("DateOfBirth"), "")
            GN_Person_INFO_.EmailAddress = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("EmailAddress"), "")
            GN_Person_INFO_.FatherName = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("FatherName"), "")
            GN_Person_INFO_.FaxNumber = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("FaxNumber"), "")
            GN_Person_INFO_.GN_Province_ID = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("GN_Province_ID"), -1)
            GN_Person_INFO_.GN_City_ID = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("GN_City_ID"), -1)
            GN_Person_INFO_.GN_Education_ID = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("GN_Education_ID"), -1)
            GN_Person_INFO_.GN_Fix_MaritalStatus_ID = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("GN_Fix_MaritalStatus_ID"), -1)
            GN_Person_INFO_.GN_Fix_Sex_ID = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows.Item(0).Item("GN_Fix_Sex_ID"), -1)
            GN_Person_INFO_.HomeAddress = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("HomeAddress"), "")
            GN_Person_INFO_.HomeMobileNumber = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("HomeMobileNumber"), "")
            GN_Person_INFO_.HomePhoneNumber = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("HomePhoneNumber"), "")
            GN_Person_INFO_.IdNumber = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("IdNumber"), "")
            GN_Person_INFO_.InLatinName = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("InLatinName"), "")
            GN_Person_INFO_.NationalNumber = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("NationalNumber"), "")
            GN_Person_INFO_.PlaceOfBirth = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("PlaceOfBirth"), "")
            GN_Person_INFO_.WebSiteAddress = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("WebSiteAddress"), "")
            GN_Person_INFO_.WorkAddress = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("WorkAddress"), "")
            GN_Person_INFO_.WorkMobileNumber = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("WorkMobileNumber"), "")
            GN_Person_INFO_.WorkPhoneNumber = WelmeviaValidation.Validating.GetStringValue(TB_.Rows.Item(0).Item("WorkPhoneNumber"), "")
        End If

        TB_ = Nothing
        GN_Person_ = Nothing
    End Sub

    ''' <summary>
    ''' Order matters here: the combos must be bound (Fill_Combo) before SHOW_INFO_ sets their
    ''' SelectedValue. The account tree control also needs RowID_ and its category set before
    ''' UserControl_Load.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' These lengths limit what the user can type in each box.
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtFirstName.MaxLength = 50
        txtLastName.MaxLength = 50
        txtRowDesc.MaxLength = 500

        Fill_Combo()

        ' Builds the floating account selector's filter, which depends on FormMode_ and, in edit
        ' mode, on RowID_.
        Set_ucf_Properties_ucfAC_AccountFloat()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                Me.Text = "افزودن شخص یا شرکت"
                chkIsActive.Visible = False
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

                ' Gives every extra detail a defined empty value, so INSERT_ can pass
                ' GN_Person_INFO_ to Update_2 even if More Info was never opened.
                GN_Person_INFO_.BlogAddress = ""
                GN_Person_INFO_.DateOfBirth = ""
                GN_Person_INFO_.EmailAddress = ""
                GN_Person_INFO_.FatherName = ""
                GN_Person_INFO_.FaxNumber = ""
                GN_Person_INFO_.HomeAddress = ""
                GN_Person_INFO_.HomeMobileNumber = ""
                GN_Person_INFO_.HomePhoneNumber = ""
                GN_Person_INFO_.IdNumber = ""
                GN_Person_INFO_.InLatinName = ""
                GN_Person_INFO_.NationalNumber = ""
                GN_Person_INFO_.PlaceOfBirth = ""
                GN_Person_INFO_.WebSiteAddress = ""
                GN_Person_INFO_.WorkAddress = ""
                GN_Person_INFO_.WorkMobileNumber = ""
                GN_Person_INFO_.WorkPhoneNumber = ""
                GN_Person_INFO_.GN_Province_ID = -1
                GN_Person_INFO_.GN_City_ID = -1
                GN_Person_INFO_.GN_Education_ID = -1
                GN_Person_INFO_.GN_Fix_MaritalStatus_ID = -1
                GN_Person_INFO_.GN_Fix_Sex_ID = -1
            ' Save and New is disabled in edit mode, so only Save and Close (or F3) saves.
            Case Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش شخص یا شرکت"
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            ' Show mode disables both save buttons and makes every input read-only, so SaveData is
            ' never reached from this form.
            Case Enums.FrmNewEditModes.ShowMode
                Me.Text = "مشاهده شخص یا شرکت"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                txtFirstName.ReadOnly = True
                txtLastName.ReadOnly = True
                txtRowCode.ReadOnly = True
                txtRowDesc.ReadOnly = True
                txtRowName.ReadOnly = True
                txtFirstName.TabStop = False
                txtLastName.TabStop = False
                txtRowCode.TabStop = False
                txtRowDesc.TabStop = False
                txtRowName.TabStop = False
                txtFirstName.BackColor = SystemColors.Info
                txtLastName.BackColor = SystemColors.Info
                txtRowCode.BackColor = SystemColors.Info
                txtRowDesc.BackColor = SystemColors.Info
                txtRowName.BackColor = SystemColors.Info
                ucmRemainedTot.txtMoneyReadOnly = True
                ucmRemainedTot.txtMoneyTabStop = False
                ucmRemainedTot.txtMoneyBackColor = SystemColors.Info
                cboAC_Fix_RemainedType.Enabled = False
                cboGN_Fix_PersonOrCompany_ID.Enabled = False
                ucfAC_AccountFloat.ButtonEnabled = False

                SHOW_INFO_()

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select
        ' Runs for every mode. In new mode OtherParts_RowID is -1.
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.اشخاص
            .OtherParts_RowID = Me.RowID_
            .UserControl_Load()
        End With

        ' Fixes the designer size as the smallest size the user can resize to.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Sets the connection and the filter that limits which floating accounts can be picked. The
    ''' filter always restricts to the current company. New mode adds only active accounts. Edit
    ''' mode also admits the account already linked to this record, so an inactive link stays
    ''' selectable. Show mode adds no active filter.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfAC_AccountFloat()

        With ucfAC_AccountFloat
            .ConnectionString = PublicVariables.CnString

            'عبارت زیر در شرط تمامی سلکتور ها باید باشد
            Dim Txt_ As String = ""
            ' Example: with a current company RowID of 3 and a linked account 17 in edit mode, the
            ' final text is "(GN_Company_ID = 3) AND ((IsActive=1) OR (RowID = 17))" with line
            ' breaks between parts.
            Txt_ += "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine

            Select Case FormMode_
                Case Enums.FrmNewEditModes.NewMode
                    Txt_ += "AND (IsActive=1)" + vbNewLine
                Case Enums.FrmNewEditModes.EditMode
                    ' The linked account is read straight from the database here, because this
                    ' runs before SHOW_INFO_ fills the controls. It stays -1 when no row is found.
                    Dim tmpAC_AccountFloat_ID As Int64 = -1
                    Dim GN_Person_ As New GN_Person
                    Dim TB_ As DataTable = GN_Person_.Select_By_RowID(RowID_)
                    If TB_.Rows.Count > 0 Then
                        tmpAC_AccountFloat_ID = WelmeviaValidation.Validating.GetNumericValue(TB_.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If
                    ' The ID is a number read from the table, and it is concatenated directly into
                    ' the filter text.
                    Txt_ += "AND ((IsActive=1) OR (RowID = " & tmpAC_AccountFloat_ID & "))" + vbNewLine
            End Select
            .WhereClause = Txt_
        End With

    End Sub

    ''' <summary>
    ''' Resets the main inputs for another entry after Save and New. GN_Person_INFO_, chkIsActive
    ''' and the person/company combo keep their current values.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtFirstName.Text = ""
        txtLastName.Text = ""

        ' Reloads the account tree for the form's RowID_, which is -1 in new mode.
        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()

        ' Restores the same remained type that Validating_ forces for a zero balance.
        cboAC_Fix_RemainedType.SelectedValue = Enums.AC_Fix_RemainedType.بدهکار

        ucfAC_AccountFloat.ID = -1

        ucmRemainedTot.Value = 0

        txtRowCode.Focus()
    End Sub

    ''' <summary>
    ''' Binds both combos to lookup tables whose values come from RowID and whose text comes from
    ''' RowName. Only the person/company combo gets an initial selection.
    ''' </summary>
    Private Sub Fill_Combo()

        Dim GN_Fix_PersonOrCompany_ As New GN_Fix_PersonOrCompany
        Dim GN_Fix_PersonOrCompany_TB_ As DataTable = GN_Fix_PersonOrCompany_.Select_All("")

        With cboGN_Fix_PersonOrCompany_ID
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = GN_Fix_PersonOrCompany_TB_
            ' Setting this can raise SelectedIndexChanged, which starts the form in the person
            ' layout.
            .SelectedValue = Enums.GN_Fix_PersonOrCompany.شخص
        End With

        Dim AC_Fix_RemainedType_ As New AC_Fix_RemainedType
        Dim AC_Fix_RemainedType_TB_ As DataTable = AC_Fix_RemainedType_.Select_All("")

        With cboAC_Fix_RemainedType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = AC_Fix_RemainedType_TB_
        End With

    End Sub

    ''' <summary>
    ''' Called last in FormLoadEvents, and paired with SaveSettings, which runs from FormClosing.
    ''' </summary>
    Private Sub LoadSettings()

        Try
        Catch ex As Exception
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every close, including the Me.Close inside SaveData.
    ''' </summary>
    Private Sub SaveSettings()

        Try
        Catch ex As Exception
        Finally
        End Try

    End Sub

    Private Sub SetUserAccess()

    End Sub

    
End Class
