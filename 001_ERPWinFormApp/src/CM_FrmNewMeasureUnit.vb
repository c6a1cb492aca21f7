' Provides a dialog for adding, editing or viewing one measure unit that belongs to a measure
' group. The caller sets the public fields before showing the form, and the load handler then uses
' the mode to configure the group picker, the captions and read-only state, and loads the row from
' the database. Both save buttons run validation and then an insert or update inside its own
' connection and transaction. If a caller form was supplied, its grid is refreshed after saving.
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation


Public Class CM_FrmNewMeasureUnit

    'PUBLIC---------------------------------------------------------------
    Public FormMode_ As FrmNewEditModes = Nothing
    ''' <summary>
    ''' Id of the unit being edited or viewed; it must be set before Load in edit and view modes,
    ''' because both the picker filter and the field loading read it there.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Form that opened this dialog; only a select-unit form gets its grid refreshed after a save.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Group to preselect in new mode; if it resolves to a real group, the picker is locked so
    ''' every unit entered goes to that group.
    ''' </summary>
    Public CM_MeasureGroup_ID_ As Int64 = -1

    'PRIVATE--------------------------------------------------------------

#Region "1- OTHER EVENTS"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape, F2 and F3 go through PerformClick, so the shortcuts follow the same path as the
    ''' buttons, including a disabled button doing nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim key As System.Windows.Forms.Keys
        key = e.KeyCode
        Select Case key
            Case System.Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case System.Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case System.Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control; setting Handled and SuppressKeyPress stops the key
    ''' from reaching the text box before the Tab is sent.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Dim key As System.Windows.Forms.Keys
        key = e.KeyCode

        Select Case key
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "2- FUNCTIONS"
    ''' <summary>
    ''' Stops at the first failed step: validation, then the insert or update. CLEAR_DATA_ keeps the
    ''' selected group, so several units can be added to one group in a row.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case FrmNewEditModes.NewMode
                If INSERT_() = False Then Exit Sub
            Case FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' This runs even after Me.Close, since the fields are still readable. In edit mode the
        ' edited row is reselected by RowID_. A new row is not reselected because its id is never
        ' read back here.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is CM_FrmSelectMeasureUnit Then
                Dim MySelectForm As CM_FrmSelectMeasureUnit = CType(CalledForm_, CM_FrmSelectMeasureUnit)
                If MySelectForm.Visible Then
                    MySelectForm.Fill_Grid()
                    If FormMode_ = FrmNewEditModes.EditMode Then
                        MySelectForm.GridEX1.Find(MySelectForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The text boxes are normalized in place before any check, so INSERT_ and UPDATE_ save the
    ''' cleaned text, not the raw input.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim objMU As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit

        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)

        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)

        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If ucfCM_MeasureGroup.ReturnId = -1 Then
            Msg.Err("گروه را انتخاب کنید", "خطا")
            ucfCM_MeasureGroup.Focus()
            Return False
        End If

        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام واحد را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' The name must be unique within the chosen group; RowID_ is passed along, so it is -1
        ' here in new mode.
        If objMU.IsUnique_RowName(CLng(ucfCM_MeasureGroup.ReturnId), txtRowName.Text.Trim, RowID_) = False Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' On a False result or an exception, Commit is skipped and IsDone_ stays False, so the stored
    ''' error is shown and SaveData keeps the form open.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim SQLConnection_ As System.Data.SqlClient.SqlConnection
        Dim IsDone_ As Boolean = False

        PublicVariables.Err_.ClearErr()

        SQLConnection_ = New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            SQLConnection_.Open()
            Dim SQLTransaction_ As System.Data.SqlClient.SqlTransaction = SQLConnection_.BeginTransaction
            Dim myObj As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(SQLTransaction_, SQLConnection_)
            ' A new unique identifier is generated for each insert and passed as a string.
            Dim UID_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            If myObj.Insert_(CLng(ucfCM_MeasureGroup.ReturnId), txtRowName.Text, txtRowDesc.Text, UID_) = False Then Exit Try
            SQLTransaction_.Commit()
            IsDone_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' Open may have failed before the connection reached the Open state, so Close is only
        ' called when it is open.
        If SQLConnection_.State = ConnectionState.Open Then SQLConnection_.Close()
        If IsDone_ = False Then
            PublicVariables.Err_.MsgErr()
        End If
        Return IsDone_
    End Function

    Private Function UPDATE_() As Boolean
        Dim SQLConnection_ As System.Data.SqlClient.SqlConnection
        Dim IsDone_ As Boolean = False

        PublicVariables.Err_.ClearErr()

        SQLConnection_ = New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            SQLConnection_.Open()
            Dim SQLTransaction_ As System.Data.SqlClient.SqlTransaction = SQLConnection_.BeginTransaction
            Dim myObj As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(SQLTransaction_, SQLConnection_)

            ' Only the name, description and active flag are sent; the group picker is disabled in
            ' edit mode.
            If myObj.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then Exit Try
            SQLTransaction_.Commit()
            IsDone_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If SQLConnection_.State = ConnectionState.Open Then SQLConnection_.Close()
        If IsDone_ = False Then
            PublicVariables.Err_.MsgErr()
        End If
        Return IsDone_
    End Function

    ''' <summary>
    ''' If no row matches, the controls keep their current values and no error is shown. Null
    ''' columns fall back to an empty string, False or -1.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim IsDone_ As Boolean = False

        PublicVariables.Err_.ClearErr()

        Try
            Dim myObj As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit
            Dim tbl_ As New DataTable

            tbl_ = myObj.Select_By_RowID(RowID_)
            If tbl_.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0).Item("RowDesc"), "")
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(tbl_.Rows(0).Item("IsActive"), False)
                ucfCM_MeasureGroup.ID = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0).Item("CM_MeasureGroup_ID"), -1)
            End If

            IsDone_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If IsDone_ = False Then
            PublicVariables.Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Set_ucf_Properties_ucfCM_MeasureGroup runs before the mode switch so the picker's filter is
    ''' in place before SHOW_INFO_ assigns its ID.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        Set_ucf_Properties_ucfCM_MeasureGroup()

        Dim caption As String = "واحد اندازه گیری"

        Select Case FormMode_
            Case FrmNewEditModes.NewMode
                Me.Text = "افزودن " + caption
                chkIsActive.Visible = False
            Case FrmNewEditModes.EditMode
                Me.Text = "ویرایش " + caption
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ucfCM_MeasureGroup.ButtonEnabled = False
                SHOW_INFO_()
            Case FrmNewEditModes.ViewMode
                Me.Text = "مشاهده " + caption
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfCM_MeasureGroup.ButtonEnabled = False
                chkIsActive.Visible = True

                txtRowName.ReadOnly = True
                txtRowName.BackColor = System.Drawing.SystemColors.Info
                txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False
                chkIsActive.Enabled = False

                SHOW_INFO_()
        End Select
        ' The size after the layout changes above becomes the smallest size the form can take.
        Me.MinimumSize = Me.Size


        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Builds the picker's filter text. For example, with company RowID 5 and a unit in group 12 in
    ''' edit mode it gives "(GN_Company_ID = 5)" followed by "AND ((IsActive=1) OR (RowID = 12))" on
    ''' separate lines. This way the unit's own group stays selectable even if inactive. View mode
    ''' adds only the company condition.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureGroup()
        With ucfCM_MeasureGroup
            Dim ConnectionString_ As String = PublicVariables.CnString
            Dim wStr As String = ""

            .ConnectionString = ConnectionString_
            wStr = ""
            wStr &= "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " & vbCrLf
            Select Case FormMode_
                Case FrmNewEditModes.NewMode
                    wStr &= "AND (IsActive=1)" & vbCrLf
                Case FrmNewEditModes.EditMode
                    ' The unit row is read here again, apart from SHOW_INFO_, because the filter
                    ' must include the unit's current group before the picker's ID is set.
                    Dim MU_MG_ID As Int64 = -1
                    Dim objMU As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit
                    Dim tbl_ As DataTable = objMU.Select_By_RowID(RowID_)
                    If tbl_.Rows.Count > 0 Then
                        MU_MG_ID = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0).Item("CM_MeasureGroup_ID"), -1)
                    End If

                    wStr &= "AND ((IsActive=1) OR (RowID = " + MU_MG_ID.ToString + "))" & vbCrLf
            End Select

            .WhereClause = wStr

            If FormMode_ = FrmNewEditModes.NewMode Then
                .ID = CM_MeasureGroup_ID_
                If ucfCM_MeasureGroup.ReturnId <> -1 Then
                    ucfCM_MeasureGroup.ButtonEnabled = False
                End If
            End If
        End With
    End Sub

    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtRowName.Focus()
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
#End Region
End Class
