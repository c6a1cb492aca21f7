Imports ERP_Common.Enums
Imports System.Windows.Forms
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_DatabaseLayer
Partial Public Class BN_FrmNewCustomer_2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A plain pass-through to IsShowMaximized_, with no checks or side effects.
    ''' </summary>
    Public Property IsShowMaximized As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' A plain pass-through to WhereCondition_. The value is stored as given, without validation or
    ''' trimming.
    ''' </summary>
    Public Property WhereCondition As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    ''' <summary>
    ''' This runs on every close path: Escape, btnClose, save-and-close, or the window's own close
    ''' box. SaveSettings is therefore reached whether or not the record was saved.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    ''' <summary>
    ''' All load-time setup goes through FormLoadEvents, so initial mode and data display happen
    ''' there rather than in this handler.
    ''' </summary>
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape closes the form, and F2 triggers the same save as clicking btnDo. Insert and F3 are
    ''' matched but do nothing, so they fall through with no effect.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Insert

            Case Keys.F2
                ' PerformClick routes F2 through btnDo_Click, so the keyboard save and the button
                ' save share one path: SaveData(False), which does not close the form.
                btnDo.PerformClick()
            Case Keys.F3

        End Select
    End Sub

    ''' <summary>
    ''' This saves with False, meaning the form stays open afterwards. The close-after-save path is
    ''' btnSaveAndClose_Click, which passes True.
    ''' </summary>
    Private Sub btnDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDo.Click
        Try
            SaveData(False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter acts as Tab in every data-entry field listed here. A new input field must be added to
    ''' this Handles list to get the same behaviour.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNationalNumber.KeyDown, txtRowCode.KeyDown, txtFirstName.KeyDown, txtLastName.KeyDown, txtFatherName.KeyDown, txtPlaceOfBirth.KeyDown, txtIdSerial.KeyDown, txtIdNumber.KeyDown, txtIdSeri.KeyDown, txtHomeAddress.KeyDown, txtWorkAddress.KeyDown, txtHomePhoneNumber.KeyDown, txtWorkPhoneNumber.KeyDown, txtHomeMobileNumber.KeyDown, txtWorkMobileNumber.KeyDown, txtMobileForSMS.KeyDown, txtRowDesc.KeyDown, maskDateOfBirth.KeyDown, txtGN_Person_ID_Reagent_N.KeyDown, txtGN_Person_ID_Reagent_C.KeyDown, txtReagentRowName.KeyDown, txtHomePostalCode.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Both flags are set so that the Enter key is not processed further by the text
                ' box. SuppressKeyPress also stops the following KeyPress event. Only the
                ' synthetic Tab then moves focus to the next control.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' This switches the form into Edit mode. Every editable field gets three changes together:
    ''' ReadOnly is cleared, the background becomes the Window colour, and TabStop is turned on.
    ''' btnCancelEdit_Click must reverse the same set in the same way, so a field added here needs a
    ''' matching block there.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            Me.Text = "ویرایش اطلاعات مشتری"
            FormMode_ = FrmNewEditModes.Edit

            ' Edit can't be re-entered while editing. Cancel and save-and-close only appear in
            ' this mode, and btnCancelEdit_Click hides them again.
            btnEdit.Enabled = False
            btnCancelEdit.Visible = True
            btnSaveAndClose.Visible = True



            'اطلاعات فرد
            txtNationalNumber.ReadOnly = False
            txtNationalNumber.BackColor = SystemColors.Window
            txtNationalNumber.TabStop = True


            txtRowCode.ReadOnly = False
            txtRowCode.BackColor = SystemColors.Window
            txtRowCode.TabStop = True


            txtFirstName.ReadOnly = False
            txtFirstName.BackColor = SystemColors.Window
            txtFirstName.TabStop = True

            txtLastName.ReadOnly = False
            txtLastName.BackColor = SystemColors.Window
            txtLastName.TabStop = True

            txtFatherName.ReadOnly = False
            txtFatherName.BackColor = SystemColors.Window
            txtFatherName.TabStop = True


            txtPlaceOfBirth.ReadOnly = False
            txtPlaceOfBirth.BackColor = SystemColors.Window
            txtPlaceOfBirth.TabStop = True


            txtIdSerial.ReadOnly = False
            txtIdSerial.BackColor = SystemColors.Window
            txtIdSerial.TabStop = True


            txtIdNumber.ReadOnly = False
            txtIdNumber.BackColor = SystemColors.Window
            txtIdNumber.TabStop = True


            txtIdSeri.ReadOnly = False
            txtIdSeri.BackColor = SystemColors.Window
            txtIdSeri.TabStop = True


            txtHomeAddress.ReadOnly = False
            txtHomeAddress.BackColor = SystemColors.Window
            txtHomeAddress.TabStop = True


            txtWorkAddress.ReadOnly = False
            txtWorkAddress.BackColor = SystemColors.Window
            txtWorkAddress.TabStop = True


            txtHomePhoneNumber.ReadOnly = False
            txtHomePhoneNumber.BackColor = SystemColors.Window
            txtHomePhoneNumber.TabStop = True


            txtWorkPhoneNumber.ReadOnly = False
            txtWorkPhoneNumber.BackColor = SystemColors.Window
            txtWorkPhoneNumber.TabStop = True


            txtHomeMobileNumber.ReadOnly = False
            txtHomeMobileNumber.BackColor = SystemColors.Window
            txtHomeMobileNumber.TabStop = True

            txtWorkMobileNumber.ReadOnly = False
            txtWorkMobileNumber.BackColor = SystemColors.Window
            txtWorkMobileNumber.TabStop = True


            txtMobileForSMS.ReadOnly = False
            txtMobileForSMS.BackColor = SystemColors.Window
            txtMobileForSMS.TabStop = True





            txtRowDesc.ReadOnly = False
            txtRowDesc.BackColor = SystemColors.Window
            txtRowDesc.TabStop = True

            txtReagentRowName.ReadOnly = False
            txtReagentRowName.BackColor = SystemColors.Window
            txtReagentRowName.TabStop = True


            txtHomePostalCode.ReadOnly = False
            txtHomePostalCode.BackColor = SystemColors.Window
            txtHomePostalCode.TabStop = True



            maskDateOfBirth.ReadOnly = False
            maskDateOfBirth.BackColor = SystemColors.Window
            maskDateOfBirth.TabStop = True

            ' The lookup controls are unlocked through ButtonEnabled rather than ReadOnly. This
            ' lets their picker buttons work while their display stays controlled by the lookup
            ' itself.
            ucfGN_Education.ButtonEnabled = True

            ucfGN_Fix_HomeOwnershipType.ButtonEnabled = True

            ucfGN_Fix_MaritalStatus.ButtonEnabled = True

            ucfGN_Fix_MilitaryStatus.ButtonEnabled = (ucfGN_Fix_Sex.ReturnId <> 2)

            ucfGN_Fix_Sex.ButtonEnabled = True

            ucfGN_Fix_Sex.ButtonEnabled = True



            ' The income control exposes its inner text box through txtMoneyReadOnly and
            ' txtMoneyBackColor, so it is toggled through those rather than ReadOnly and
            ' BackColor.
            ucmAverageMonthlyIncome.txtMoneyReadOnly = False
            ucmAverageMonthlyIncome.txtMoneyBackColor = SystemColors.Window
            ucmAverageMonthlyIncome.TabStop = True

            ' txtGN_Jobs_N, txtGN_Person_ID_Reagent_C and txtGN_Person_ID_Reagent_N are never
            ' unlocked here. The job and referrer change only through these Select and Remove
            ' buttons.
            btnSelectGN_Person_ID_Reagent.Enabled = True
            btnRemoveGN_Person_ID_Reagent.Enabled = True
            btnSelectGN_Jobs.Enabled = True
            btnRemoveGN_Jobs.Enabled = True

            ' Focus goes to the national number field, the first field the edit block unlocks.
            txtNationalNumber.Focus()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This returns the form to View mode: it hides the edit-only buttons, then locks every field
    ''' unlocked in btnEdit_Click using the Info background colour.
    ''' </summary>
    Private Sub btnCancelEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelEdit.Click
        Try
            Me.Text = "مشاهده اطلاعات مشتری"
            FormMode_ = FrmNewEditModes.View

            btnCancelEdit.Visible = False
            btnEdit.Enabled = True
            btnSaveAndClose.Visible = False

            ' SHOW_INFO_ is called after FormMode_ is already View and before the fields are
            ' locked again.
            SHOW_INFO_()

            'اطلاعات فرد

            txtNationalNumber.ReadOnly = True
            txtNationalNumber.BackColor = SystemColors.Info
            txtNationalNumber.TabStop = False


            txtRowCode.ReadOnly = True
            txtRowCode.BackColor = SystemColors.Info
            txtRowCode.TabStop = False


            txtFirstName.ReadOnly = True
            txtFirstName.BackColor = SystemColors.Info
            txtFirstName.TabStop = False

            txtLastName.ReadOnly = True
            txtLastName.BackColor = SystemColors.Info
            txtLastName.TabStop = False

            txtFatherName.ReadOnly = True
            txtFatherName.BackColor = SystemColors.Info
            txtFatherName.TabStop = False


            txtPlaceOfBirth.ReadOnly = True
            txtPlaceOfBirth.BackColor = SystemColors.Info
            txtPlaceOfBirth.TabStop = False


            txtIdSerial.ReadOnly = True
            txtIdSerial.BackColor = SystemColors.Info
            txtIdSerial.TabStop = False


            txtIdNumber.ReadOnly = True
            txtIdNumber.BackColor = SystemColors.Info
            txtIdNumber.TabStop = False


            txtIdSeri.ReadOnly = True
            txtIdSeri.BackColor = SystemColors.Info
            txtIdSeri.TabStop = False


            txtHomeAddress.ReadOnly = True
            txtHomeAddress.BackColor = SystemColors.Info
            txtHomeAddress.TabStop = False


            txtWorkAddress.ReadOnly = True
            txtWorkAddress.BackColor = SystemColors.Info
            txtWorkAddress.TabStop = False


            txtHomePhoneNumber.ReadOnly = True
            txtHomePhoneNumber.BackColor = SystemColors.Info
            txtHomePhoneNumber.TabStop = False


            txtWorkPhoneNumber.ReadOnly = True
            txtWorkPhoneNumber.BackColor = SystemColors.Info
            txtWorkPhoneNumber.TabStop = False


            txtHomeMobileNumber.ReadOnly = True
            txtHomeMobileNumber.BackColor = SystemColors.Info
            txtHomeMobileNumber.TabStop = False

            txtWorkMobileNumber.ReadOnly = True
            txtWorkMobileNumber.BackColor = SystemColors.Info
            txtWorkMobileNumber.TabStop = False


            txtMobileForSMS.ReadOnly = True
            txtMobileForSMS.BackColor = SystemColors.Info
            txtMobileForSMS.TabStop = False




            txtRowDesc.ReadOnly = True
            txtRowDesc.BackColor = SystemColors.Info
            txtRowDesc.TabStop = False



            txtReagentRowName.ReadOnly = True
            txtReagentRowName.BackColor = SystemColors.Info
            txtReagentRowName.TabStop = False



            ' The postal code is locked with the Info colour like the other fields, mirroring its
            ' unlock in btnEdit_Click.
            txtHomePostalCode.ReadOnly = True
            txtHomePostalCode.BackColor = SystemColors.Info
            txtHomePostalCode.TabStop = False

            txtHomePostalCode.ReadOnly = True
            txtHomePostalCode.BackColor = SystemColors.Info
            txtHomePostalCode.TabStop = False

            maskDateOfBirth.ReadOnly = True
            maskDateOfBirth.BackColor = SystemColors.Info
            maskDateOfBirth.TabStop = False

            ucfGN_Education.ButtonEnabled = False

            ucfGN_Fix_HomeOwnershipType.ButtonEnabled = False

            ucfGN_Fix_MaritalStatus.ButtonEnabled = False

            ucfGN_Fix_MilitaryStatus.ButtonEnabled = False

            ucfGN_Fix_Sex.ButtonEnabled = False

            ucfGN_Fix_Sex.ButtonEnabled = False

            ucmAverageMonthlyIncome.txtMoneyReadOnly = True
            ucmAverageMonthlyIncome.txtMoneyBackColor = SystemColors.Info
            ucmAverageMonthlyIncome.TabStop = False

            btnSelectGN_Person_ID_Reagent.Enabled = False
            btnRemoveGN_Person_ID_Reagent.Enabled = False
            btnSelectGN_Jobs.Enabled = False
            btnRemoveGN_Jobs.Enabled = False

            ' Focus moves to btnDo because, after this method, the data fields have TabStop off
            ' and are read-only.
            btnDo.Focus()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This opens the job picker modally. ShowDialog blocks until the picker closes, so IsSelected
    ''' and ReturnRowID are read only after the user has finished. When nothing is selected,
    ''' GN_Jobs_ID_ and the shown job name stay unchanged.
    ''' </summary>
    Private Sub btnSelectGN_Jobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectGN_Jobs.Click
        Try
            Using frm As New GN_FrmNewReturnJobs

            With frm
                .ShowDialog()

                If (.IsSelected = True) Then
                    ' The picked row ID is stored first, because Show_GN_Jobs_Info runs next and
                    ' the job name shown on the form comes from that call.
                    GN_Jobs_ID_ = .ReturnRowID
                    Show_GN_Jobs_Info()

                End If
            End With
            End Using

            ' This Tab is sent whether or not a job was chosen. The referrer picker below sends it
            ' only after a selection.
            SendKeys.Send("{TAB}")


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clearing uses -1 for GN_Jobs_ID_ together with an empty name box. The same pattern is used
    ''' for the referrer and for military status.
    ''' </summary>
    Private Sub btnRemoveGN_Jobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveGN_Jobs.Click
        GN_Jobs_ID_ = -1
        txtGN_Jobs_N.Text = ""
    End Sub

    ''' <summary>
    ''' This picks the referring customer from a modal list. GN_Person_ID_Reagent_ is set from
    ''' ReturnGN_Person_ID, and Show_GN_Person_ID_Reagent_Info then fills the shown code and name.
    ''' If the picker closes without a selection, everything stays unchanged and focus does not
    ''' move.
    ''' </summary>
    Private Sub btnSelectGN_Person_ID_Reagent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectGN_Person_ID_Reagent.Click
        Try

            Using frm As New BN_FrmReturnCustomer

            With frm
                .ShowDialog()

                If (.IsSelected = True) Then
                    GN_Person_ID_Reagent_ = .ReturnGN_Person_ID
                    Show_GN_Person_ID_Reagent_Info()
                    SendKeys.Send("{TAB}")
                End If
            End With
            End Using


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This clears the referrer by setting the ID to -1 and blanking both its code and name boxes.
    ''' txtReagentRowName is left as it is.
    ''' </summary>
    Private Sub btnRemoveGN_Person_ID_Reagent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveGN_Person_ID_Reagent.Click
        GN_Person_ID_Reagent_ = -1
        txtGN_Person_ID_Reagent_C.Text = ""
        txtGN_Person_ID_Reagent_N.Text = ""
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This saves with True, unlike the F2 and btnDo path. The button is visible only in Edit mode,
    ''' so this path is reached only after btnEdit_Click.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub


    ''' <summary>
    ''' Military status follows the sex lookup. ReturnId 1 enables its picker. ReturnId 2 disables
    ''' the picker and resets its ID to -1, so a previously chosen status is dropped. Any other ID
    ''' leaves the military status control as it is.
    ''' </summary>
    Private Sub ucfGN_Fix_Sex_selectedID_Changed() Handles ucfGN_Fix_Sex.selectedID_Changed
        Try
            Select Case ucfGN_Fix_Sex.ReturnId
                Case 1
                    ucfGN_Fix_MilitaryStatus.ButtonEnabled = True
                Case 2
                    ucfGN_Fix_MilitaryStatus.ButtonEnabled = False
                    ucfGN_Fix_MilitaryStatus.ID = -1
            End Select
        Catch ex As Exception

        End Try
    End Sub

End Class
