' A Windows Forms dialog for adding, editing or viewing one organization chart node: a code, a
' name, a description and a parent picked in the ucfHO_OrganizationChart selector. FormLoadEvents
' sets the screen up from FormMode_ and, in edit or view mode, loads the row RowID_ through
' SHOW_INFO_. The save buttons call SaveData, which runs Validating_ and then INSERT_ or UPDATE_,
' each in its own transaction. After a save it either closes the form or clears it for the next
' entry. It then refreshes the calling selection form if that form is still visible.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary.Reporting.Publisher


Public Class HO_FrmNewOrganizationChart


#Region "Form Mode"
    ''' <summary>
    ''' The caller sets these before showing the form. RowID_ must point at an existing row for
    ''' EditRecord and ViewRecord, because SHOW_INFO_ and UPDATE_ use it. HO_OrganizationChart_ID_
    ''' preselects the parent node when it is not -1.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = FrmNewEditModes.NewRecord
    Public RowID_ As Long = -1
    Public HO_OrganizationChart_ID_ As Long = -1
    ''' <summary>
    ''' When this is a visible HO_FrmSelectOrganizationChart, SaveData reloads its grid after every
    ''' successful save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
#End Region


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(IsCloseAfterSave_:=False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(IsCloseAfterSave_:=True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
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

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key as handled and suppressing it stops Enter from reaching the
                ' textbox, so the key acts only as a Tab to the next field.
                e.Handled = True : e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' The full code preview depends on both the parent and the typed code, so both events rebuild
    ''' it.
    ''' </summary>
    Private Sub ucfHO_OrganizationChart_selectedID_Changed() Handles ucfHO_OrganizationChart.selectedID_Changed
        Show_FullRowCode()
    End Sub

    Private Sub txtRowCode_TextChanged(sender As Object, e As EventArgs) Handles txtRowCode.TextChanged
        Show_FullRowCode()
    End Sub

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' Any failed check, insert or update returns here, so the form keeps its data and the
        ' caller is not refreshed.
        If Validating_() = False Then Return

        Select Case FormMode_
            Case FrmNewEditModes.NewRecord
                If INSERT_() = False Then Return
            Case FrmNewEditModes.EditRecord
                If UPDATE_() = False Then Return
        End Select

        If IsCloseAfterSave_ Then
            ' Code after Close still runs, so the calling grid is refreshed in both branches.
            Me.Close()
        Else
            CLEAR_DATA_()
        End If


        ' --------------
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is HO_FrmSelectOrganizationChart Then
                Dim CFrm As HO_FrmSelectOrganizationChart = CType(CalledForm_, HO_FrmSelectOrganizationChart)
                If CFrm.Visible Then
                    CFrm.Fill_Grid()
                    If FormMode_ = FrmNewEditModes.EditRecord Then
                        ' Only edits re-select the row, because RowID_ is the edited row; INSERT_
                        ' never sets RowID_ to the new row.
                        CFrm.GridEX1.Find(CFrm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

        ' --------------

    End Sub

    Private Function Validating_() As Boolean


        Dim objBs As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart

        ' The fields are normalised before checking, and the cleaned text is written back, so what
        ' gets saved is exactly what was validated.
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)

        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)


        'بررسي خطاها
        If txtRowCode.Text.Trim = "" Then

            Msg.Err("کد را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False

        End If

        If Not IsNumeric(txtRowCode.Text) Then

            Msg.Err("کد صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False

        End If

        ' IsNumeric has already passed at this point, so the text can be compared as a number.
        ' Zero and negative codes are rejected.
        If txtRowCode.Text <= 0 Then

            Msg.Err("کد صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False

        End If

        ' This catches input that is numeric but not plain digits. For example, 12.5 passes the
        ' earlier checks but fails here, because the code must be digits only.
        If txtRowCode.Text.Trim.Contains(".") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then

            Msg.Err("کد صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False

        End If


        If txtRowName.Text.Trim = "" Then

            Msg.Err("نام را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False

        End If

        ' The current RowID_ (-1 for a new record) and the selected parent id are both passed, so
        ' the database layer decides the scope of the duplicate check.
        If objBs.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_, ucfHO_OrganizationChart.ReturnId) = False Then

            Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False

        End If

        If objBs.IsUnique_RowName(txtRowName.Text.Trim, RowID_, ucfHO_OrganizationChart.ReturnId) = False Then

            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False

        End If


        Return True

    End Function

    Private Function INSERT_() As Boolean

        Dim bResult As Boolean = False

        ' The error holder is reset first, so MsgErr below reports only a failure from this call.
        Err_.ClearErr()

        Dim Cn As New SqlConnection(CnString)
        Try

            Cn.Open()

            Dim Tr As SqlTransaction
            Tr = Cn.BeginTransaction

            Dim objBs As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart(Tr, Cn)

            Dim UniqueIdentifier_ As String

            ' A new identifier is made for each insert. UPDATE_ never passes one, so it is set
            ' only when the row is created.
            UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            If objBs.Insert_(ucfHO_OrganizationChart.ReturnId, _
                         txtRowCode.Text.Trim, _
                         txtRowName.Text.Trim, _
                         txtRowDesc.Text.Trim, _
                         UniqueIdentifier_) = False Then Exit Try

            Tr.Commit()
            bResult = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        ' The connection is closed on success and on failure alike.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        If bResult = False Then
            Err_.MsgErr()
        End If

        Return bResult

    End Function

    Private Function UPDATE_() As Boolean

        Dim bResult As Boolean = False

        Err_.ClearErr()

        Dim Cn As New SqlConnection(CnString)

        Try

            Cn.Open()

            Dim Tr As SqlTransaction
            Tr = Cn.BeginTransaction


            Dim objBs As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart(Tr, Cn)

            ' Only an update sends IsActive; the checkbox is hidden in new mode.
            If objBs.Update_(RowID_, _
                                ucfHO_OrganizationChart.ReturnId, _
                                txtRowCode.Text.Trim, _
                                txtRowName.Text.Trim, _
                                txtRowDesc.Text.Trim, _
                                chkIsActive.Checked) = False Then Exit Try


            Tr.Commit()
            bResult = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()

        If bResult = False Then
            Err_.MsgErr()
        End If

        Return bResult

    End Function

    Private Sub SHOW_INFO_()

        Dim bResult As Boolean = False

        Err_.ClearErr()

        Try
            Dim dt As DataTable
            Dim dr As DataRow

            Dim objBs As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart()

            dt = New DataTable

            ' If no row matches RowID_, the fields keep their current values and bResult still
            ' becomes True, so no error is shown.
            dt = objBs.Select_By_RowID(RowID_)

            If dt.Rows.Count > 0 Then

                dr = dt.Rows(0)

                txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(dr("RowCode"), "")
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dr("RowName"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dr("RowDesc"), "")

                ' The stored parent id is put back into the selector, with -1 when the value is
                ' missing.
                ucfHO_OrganizationChart.ID = WelmeviaValidation.Validating.GetNumericValue(dr("HO_OrganizationChart_ID"), -1)
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dr("IsActive"), False)

            End If

            bResult = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If bResult = False Then Err_.MsgErr()


    End Sub

    Private Sub FormLoadEvents()


        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        With ucfHO_OrganizationChart
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""

            ' The selector only offers nodes whose GN_Company_ID matches the current company.
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
            If HO_OrganizationChart_ID_ <> -1 Then
                .ID = HO_OrganizationChart_ID_
            End If

        End With

        Dim FrmName_ As String = "چارت سازمانی"

        Select Case FormMode_

            Case FrmNewEditModes.NewRecord
                Me.Text = "افزودن " & FrmName_
                chkIsActive.Visible = False

                ' In every mode the parent selector is locked, so the parent comes from
                ' HO_OrganizationChart_ID_ or from the loaded row and cannot change on this form.
                ucfHO_OrganizationChart.ButtonEnabled = False
                ucfHO_OrganizationChart.txtCodeEnabled = False

            Case FrmNewEditModes.EditRecord
                Me.Text = "ویرایش " & FrmName_
                ' In edit mode Save and New is disabled, because clearing the form would leave
                ' RowID_ pointing at the row just edited.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()

                ucfHO_OrganizationChart.ButtonEnabled = False
                ucfHO_OrganizationChart.txtCodeEnabled = False
            Case FrmNewEditModes.ViewRecord
                Me.Text = "مشاهده " & FrmName_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                ucfHO_OrganizationChart.ButtonEnabled = False
                ucfHO_OrganizationChart.txtCodeEnabled = False

                txtRowCode.ReadOnly = True
                txtRowCode.BackColor = SystemColors.Info
                txtRowCode.TabStop = False

                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False

                SHOW_INFO_()

        End Select
        ' With no parent selected (ReturnId -1), the full code preview is hidden.
        If ucfHO_OrganizationChart.ReturnId = -1 Then
            lblStart1.Visible = False
            txtFullRowCode.Visible = False
        End If
        ' The size after layout becomes the minimum size, so the user cannot shrink the form below
        ' it.
        MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()

    End Sub

    ''' <summary>
    ''' The parent selection and IsActive are kept, so consecutive new records go under the same
    ''' parent.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        txtRowCode.Focus()

    End Sub

    ''' <summary>
    ''' The full code is built as the parent's stored FullRowCode, a dash, and the typed code. For
    ''' example, parent 1-3 and code 7 give 1-3-7. A non-numeric code gives 1-3-, and a parent with
    ''' no matching row gives -7.
    ''' </summary>
    Private Sub Show_FullRowCode()


        Try
            Dim dt As DataTable
            Dim dr As DataRow
            Dim FullRowCode_Parent As String = ""

            Dim objBs As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart()

            dt = objBs.Select_By_RowID(ucfHO_OrganizationChart.ReturnId)

            If dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                FullRowCode_Parent = WelmeviaValidation.Validating.GetStringValue(dr("FullRowCode"), "")

            End If

            Dim RowCode_ As String = ""
            If IsNumeric(txtRowCode.Text) Then
                RowCode_ = txtRowCode.Text
            End If

            ' Exceptions are swallowed, so a failed lookup while typing never interrupts the user;
            ' the preview just stays unchanged.
            txtFullRowCode.Text = FullRowCode_Parent & "-" & RowCode_.Trim

        Catch ex As Exception
        End Try


    End Sub

    Private Sub LoadSettings()
        Try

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

End Class
