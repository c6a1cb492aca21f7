' Fills the form's three lookup selectors and text boxes from Return_INFO when the form loads, and
' writes their values back only when OK is pressed. Load and OK touch the same fields in the same
' order, so a field added to one block must be added to the other. IsSelected is the single signal
' the caller gets: it starts False and only btnOK sets it, so Cancel, Escape or the close box all
' leave it False.
Imports ERP_DatabaseLayer.General

''' <summary>
''' The "more info" dialog of GN_FrmNewPerson: edits the person's extra details held in Return_INFO
''' (set before ShowDialog). OK copies the fields back into Return_INFO and sets IsSelected; the
''' caller saves them with GN_Person.Update_2. In View mode nothing can be changed. Province and
''' city are carried through unchanged.
''' </summary>
Public Class GN_FrmEditPerson_Temp
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes
    Public RowID_ As Int64 = -1
    Public Return_INFO As GN_Person.GN_Person_INFO
    Public IsSelected As Boolean = False

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Each selector is given the connection string before the ID assignments below.
        For Each ucf As MelriRia.ucFKSelector2 In New MelriRia.ucFKSelector2() {ucfGN_Education, ucfGN_Fix_MaritalStatus, ucfGN_Fix_Sex}
            ucf.ConnectionString = ERP_Common.PublicVariables.CnString
        Next
        With Return_INFO
            ucfGN_Education.ID = .GN_Education_ID
            ucfGN_Fix_MaritalStatus.ID = .GN_Fix_MaritalStatus_ID
            ucfGN_Fix_Sex.ID = .GN_Fix_Sex_ID
            txtIdNumber.Text = .IdNumber
            txtFatherName.Text = .FatherName
            txtDateOfBirth.Text = .DateOfBirth
            txtPlaceOfBirth.Text = .PlaceOfBirth
            txtNationalNumber.Text = .NationalNumber
            txtInLatinName.Text = .InLatinName
            txtEmailAddress.Text = .EmailAddress
            txtWebSiteAddress.Text = .WebSiteAddress
            txtBlogAddress.Text = .BlogAddress
            txtHomePhoneNumber.Text = .HomePhoneNumber
            txtWorkPhoneNumber.Text = .WorkPhoneNumber
            txtFaxNumber.Text = .FaxNumber
            txtHomeMobileNumber.Text = .HomeMobileNumber
            txtWorkMobileNumber.Text = .WorkMobileNumber
            txtHomeAddress.Text = .HomeAddress
            txtWorkAddress.Text = .WorkAddress
        End With
        ' The loop visits only the direct children of TableLayoutPanel1 and does not recurse, so a
        ' text box or selector nested inside another container stays editable. Cancel stays
        ' enabled, so the user can still leave the form.
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.FrmNewEditMode_View Then
            btnOK.Enabled = False
            For Each c As Control In TableLayoutPanel1.Controls
                If TypeOf c Is TextBox Then DirectCast(c, TextBox).ReadOnly = True
                If TypeOf c Is MelriRia.ucFKSelector2 Then DirectCast(c, MelriRia.ucFKSelector2).ButtonEnabled = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' A form's KeyDown sees keys pressed while a child control has focus only when KeyPreview is
    ''' True. Escape closes like Cancel and leaves IsSelected False.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With Return_INFO
            .GN_Education_ID = CLng(ucfGN_Education.ReturnId)
            .GN_Fix_MaritalStatus_ID = CInt(ucfGN_Fix_MaritalStatus.ReturnId)
            .GN_Fix_Sex_ID = CInt(ucfGN_Fix_Sex.ReturnId)
            ' Every text field is trimmed, so leading and trailing spaces the user typed are not
            ' returned.
            .IdNumber = txtIdNumber.Text.Trim
            .FatherName = txtFatherName.Text.Trim
            .DateOfBirth = txtDateOfBirth.Text.Trim
            .PlaceOfBirth = txtPlaceOfBirth.Text.Trim
            .NationalNumber = txtNationalNumber.Text.Trim
            .InLatinName = txtInLatinName.Text.Trim
            .EmailAddress = txtEmailAddress.Text.Trim
            .WebSiteAddress = txtWebSiteAddress.Text.Trim
            .BlogAddress = txtBlogAddress.Text.Trim
            .HomePhoneNumber = txtHomePhoneNumber.Text.Trim
            .WorkPhoneNumber = txtWorkPhoneNumber.Text.Trim
            .FaxNumber = txtFaxNumber.Text.Trim
            .HomeMobileNumber = txtHomeMobileNumber.Text.Trim
            .WorkMobileNumber = txtWorkMobileNumber.Text.Trim
            .HomeAddress = txtHomeAddress.Text.Trim
            .WorkAddress = txtWorkAddress.Text.Trim
        End With
        ' This runs only after every field above has been copied; if a conversion there throws,
        ' IsSelected stays False and the form stays open.
        IsSelected = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Neither Return_INFO nor IsSelected is changed here.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
