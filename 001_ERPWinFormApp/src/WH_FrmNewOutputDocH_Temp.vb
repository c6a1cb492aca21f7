' Edits the header of a warehouse output document in a dialog. The caller sets FormMode_, RowID_
' and Return_INFO before showing it; the form loads those values into its controls, and on a
' successful save it copies them back into Return_INFO, sets IsSelected and closes without writing
' to the database itself. Loading fills the destination and stock clerk combos and sets up the
' three lookup controls with company and IsActive filters. In Edit mode those filters also admit
' the records already on the stored document. The destination combo decides whether the unit with
' its person-type link or the general person lookup is active, and switching clears the other
' side. Changing the warehouse refills the clerk list and either proposes a new document number or
' restores the stored one, while Validating_ normalizes the text and checks number, date,
' uniqueness and warehouse rules.
Imports ERP_Common

Public Class WH_FrmNewOutputDocH_Temp

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read during load to choose the lookup filters and which controls stay editable, so the
    ''' caller must set it before the form is shown; Display makes the form read-only.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' -1 marks a new document; any other value is the stored document's ID, used to re-read its
    ''' warehouse, clerk, person and unit and passed to the uniqueness and detail-count checks.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Person-type link picked for the receiving unit. It has no lookup control of its own, only
    ''' the code and name text boxes, and -1 means none. It is cleared whenever the unit changes or
    ''' the destination switches to شخص_عام.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_ As Long = -1

    Private Return_INFO_ As ERP_DatabaseLayer.Warehouse.WH_OutputDocH.WH_OutputDocH_INFO
    ''' <summary>
    ''' Input and output of the dialog: SHOW_INFO_ reads every field from it on load and SaveData
    ''' overwrites those fields, so the caller must assign it before the form loads.
    ''' </summary>
    Public Property Return_INFO() As ERP_DatabaseLayer.Warehouse.WH_OutputDocH.WH_OutputDocH_INFO
        Get
            Return Return_INFO_
        End Get
        Set(ByVal value As ERP_DatabaseLayer.Warehouse.WH_OutputDocH.WH_OutputDocH_INFO)
            Return_INFO_ = value
        End Set
    End Property

    Private IsSelected_ As Boolean = False
    ''' <summary>
    ''' True only after SaveData passes Validating_; closing by Exit, Escape or the window leaves it
    ''' False, which the caller can treat as a cancel.
    ''' </summary>
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

#Region "Form Events"
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Escape goes through the Exit button's click, so it closes without saving.
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtDocNo.KeyDown
        Select Case e.KeyCode

            ' Enter acts as Tab in the number and description boxes; marking the key handled and
            ' suppressed keeps the box from acting on Enter itself.
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")


        End Select
    End Sub

    Private Sub cboWH_StockClerk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboWH_StockClerk.KeyDown
        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter on the clerk moves straight to the destination choice rather than
                ' following tab order.
                cboWH_Fix_OutputDocHDestination.Focus()

        End Select
    End Sub

    Private Sub cboWH_Fix_OutputDocHDestination_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboWH_Fix_OutputDocHDestination.KeyDown
        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True

                ' Enter jumps to whichever lookup the chosen destination needs; any other
                ' destination leaves focus where it is.
                If cboWH_Fix_OutputDocHDestination.SelectedValue = Enums.WH_Fix_OutputDocHDestination.شخص_دارای_کد_فرعی Then
                    ucfHO_OrganizationChart.Focus()

                ElseIf cboWH_Fix_OutputDocHDestination.SelectedValue = Enums.WH_Fix_OutputDocHDestination.شخص_عام Then
                    ucfGN_Person.Focus()

                End If

        End Select
    End Sub
#End Region

#Region "Form Control Events"
    Private Sub cboWH_Fix_OutputDocHDestination_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWH_Fix_OutputDocHDestination.SelectedValueChanged
        ' Display mode skips all of this, so a value set while loading a read-only document cannot
        ' re-enable controls.
        If (Me.FormMode_ = Enums.FrmNewEditModes.Insert Or Me.FormMode_ = Enums.FrmNewEditModes.Edit) Then
            ' For شخص_دارای_کد_فرعی the unit and its person-type link become editable, and the
            ' star marks the unit as required, which Validating_ enforces. The general person is
            ' cleared and locked.
            If cboWH_Fix_OutputDocHDestination.SelectedValue = Enums.WH_Fix_OutputDocHDestination.شخص_دارای_کد_فرعی Then
                Me.ucfHO_OrganizationChart.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = True
                lblStar_ucfHO_OrganizationChart.Visible = True

                Me.ucfGN_Person.ButtonEnabled = False
                Me.ucfGN_Person.ID = -1

            ElseIf cboWH_Fix_OutputDocHDestination.SelectedValue = Enums.WH_Fix_OutputDocHDestination.شخص_عام Then

                ' For شخص_عام the reverse happens: unit, person-type link and their texts are all
                ' cleared, and only the general person lookup stays usable.
                Me.ucfHO_OrganizationChart.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = False
                lblStar_ucfHO_OrganizationChart.Visible = False
                Me.ucfHO_OrganizationChart.ID = -1
                Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
                Me.txtGN_Person_ID_N.Text = ""
                GN_Person_GN_Fix_PersonType_ID_ = -1

                Me.ucfGN_Person.ButtonEnabled = True
            End If
        End If
    End Sub

    Private Sub ucfWH_Warehouse_selectedID_Changed() Handles ucfWH_Warehouse.selectedID_Changed
        Try
            ' Runs on every warehouse change, including the one SHOW_INFO_ makes on load. The
            ' clerk list is refilled first because clerks are listed per warehouse.
            Fill_Combo_cboWH_StockClerk()

            ' A new document always gets the next number for the chosen warehouse.
            If RowID_ = -1 Then
                Show_New_DocNo()
                Return
            End If

            Dim ObjBO As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
            Dim Dt As DataTable = ObjBO.Select_By_RowID(RowID_)

            If Dt.Rows.Count > 0 Then
                ' For a stored document, moving to another warehouse proposes that warehouse's
                ' next number, while returning to the stored warehouse restores the stored number.
                ' For example, a document numbered 15 in warehouse 3 switched to warehouse 5 gets
                ' Get_New_DocNo(5), and switched back to 3 shows 15 again. If the row is not found
                ' the number is left as is, and any exception is swallowed.
                If ucfWH_Warehouse.ReturnId <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("WH_Warehouse_ID"), -1) Then
                    Show_New_DocNo()
                    Return
                Else
                    txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("DocNo"), "")
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType.Click
        Dim Form_R_P_PT As GN_FrmReturnPerson_PersonType
        Dim ObjBO As ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
        Try
            Form_R_P_PT = New GN_FrmReturnPerson_PersonType
            With Form_R_P_PT
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Personal
                ' The picker is limited to Personal person types of the chosen unit; with no unit
                ' chosen (-1) it is given -2 instead.
                .HO_OrganizationChart_ID_ = IIf(Me.ucfHO_OrganizationChart.ReturnId = -1, -2, Me.ucfHO_OrganizationChart.ReturnId)
                .ShowDialog()

                ' Only a confirmed pick changes the stored link. The code and name are looked up
                ' again by the returned row ID, and focus moves on to the description.
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_ = .ReturnRowID
                    ObjBO = New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text = ObjBO.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_)
                    Me.txtGN_Person_ID_N.Text = ObjBO.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_)
                    Me.txtRowDesc.Focus()
                End If

                ' The modal picker is disposed only after its results have been read.
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType.Click
        ' Drops the link but keeps the unit, so another person can be picked for it.
        GN_Person_GN_Fix_PersonType_ID_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        Me.txtGN_Person_ID_N.Text = ""
    End Sub

    Private Sub ucfHO_OrganizationChart_selectedID_Changed() Handles ucfHO_OrganizationChart.selectedID_Changed
        ' A person-type link is picked within one unit, so any change of unit drops it.
        GN_Person_GN_Fix_PersonType_ID_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        Me.txtGN_Person_ID_N.Text = ""
    End Sub
#End Region

#Region "Methods"

#Region "Control Methods"

    Private Sub SaveData()
        ' Nothing is copied unless every check passes; on failure the form stays open with focus
        ' on the offending control.
        If Not Validating_() Then Return

        Return_INFO_.WH_Warehouse_ID = ucfWH_Warehouse.ReturnId
        Return_INFO_.DocNo = txtDocNo.Text
        Return_INFO_.FDate = ucFDate.Value

        ' Both destination sides are copied whatever the destination is; the destination change
        ' handler has already reset the unused side to -1.
        Return_INFO_.GN_Person_ID = ucfGN_Person.ReturnId
        Return_INFO_.WH_StockClerk_ID = cboWH_StockClerk.SelectedValue
        Return_INFO_.RowDesc = txtRowDesc.Text
        Return_INFO_.GN_Person_GN_Fix_PersonType_ID = GN_Person_GN_Fix_PersonType_ID_
        Return_INFO_.HO_OrganizationChart_ID = ucfHO_OrganizationChart.ReturnId
        Return_INFO_.WH_Fix_OutputDocHDestination_ID = cboWH_Fix_OutputDocHDestination.SelectedValue

        ' The caller reads Return_INFO once IsSelected is True; this form itself stores nothing.
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Function Validating_() As Boolean
        Dim ObjBO As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
        Dim ObjBO_WH_OutputDocD As New ERP_DatabaseLayer.Warehouse.WH_OutputDocD

        ' Text is trimmed, has extra blanks collapsed and is passed through GetFarsi before any
        ' check, so the values checked are the ones saved and shown back in the boxes.
        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim())

        ' A lookup returning -1 has nothing chosen; the same -1 is what the handlers assign to
        ' clear a lookup.
        If ucfWH_Warehouse.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("انبار را انتخاب کنید", "خطا")
            ucfWH_Warehouse.Focus()
            Return False
        End If

        If cboWH_StockClerk.SelectedIndex = -1 Then
            WelmeviaLibrary.Msg.Err("انباردار را انتخاب کنید", "خطا")
            cboWH_StockClerk.Focus()
            Return False
        End If

        Select Case cboWH_Fix_OutputDocHDestination.SelectedValue
            ' Only this destination requires a unit; شخص_عام adds no check, so the general person
            ' may be left empty.
            Case Enums.WH_Fix_OutputDocHDestination.شخص_دارای_کد_فرعی
                If ucfHO_OrganizationChart.ReturnId = -1 Then
                    WelmeviaLibrary.Msg.Err("واحد تحویل گیرنده را انتخاب کنید", "خطا")
                    ucfHO_OrganizationChart.Focus()
                    Return False
                End If

            Case Enums.WH_Fix_OutputDocHDestination.شخص_عام

        End Select


        If txtDocNo.Text.Trim() = "" Then
            WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' The number checks run in order: it must parse, stay within range, be positive and fit in
        ' Long, and contain no point. For example, "0" and "-4" fail the sign test, "12.0" passes
        ' both range tests but fails on the point, and "12" passes all.
        If IsNumeric(txtDocNo.Text) = False OrElse Math.Abs(CDbl(txtDocNo.Text)) >= CDbl(Decimal.MaxValue) Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If CDec(txtDocNo.Text) <= 0 OrElse CDec(txtDocNo.Text) > Long.MaxValue Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If txtDocNo.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Test_Date returns an empty string for a valid date and an error text otherwise, and that
        ' text is shown as the message.
        If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' Uniqueness is checked per warehouse, with RowID_ passed along (-1 for a new document).
        If ObjBO.IsUnique_DocNo(txtDocNo.Text, ucfWH_Warehouse.ReturnId, RowID_) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Once a document has detail rows its warehouse is fixed: the chosen warehouse must equal
        ' the stored one.
        If ObjBO_WH_OutputDocD.Get_Count_RowID(RowID_) > 0 Then
            If ucfWH_Warehouse.ReturnId <> ObjBO.Get_WH_Warehouse_ID(RowID_) Then
                WelmeviaLibrary.Msg.Err("این برگه دارای جزئیات می باشد امکان ویرایش انبار وجود ندارد", "خطا")
                ucfWH_Warehouse.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    Private Sub SHOW_INFO_()
        ' Err_ marks success: it turns True only after every assignment, so the shared error
        ' message is shown only when an exception stopped the load.
        Dim Err_ As Boolean = False

        ' Clears the shared error object so a message left by an earlier failure is not shown
        ' here.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            ' Order matters. The warehouse is set before the clerk because the clerk combo is
            ' filled per warehouse. The destination is set before the unit and person because its
            ' change handler clears one of them.
            ucfWH_Warehouse.ID = Return_INFO_.WH_Warehouse_ID
            cboWH_StockClerk.SelectedValue = Return_INFO_.WH_StockClerk_ID
            cboWH_Fix_OutputDocHDestination.SelectedValue = Return_INFO_.WH_Fix_OutputDocHDestination_ID
            ucfHO_OrganizationChart.ID = Return_INFO_.HO_OrganizationChart_ID
            ' Assigned after the unit ID so that a selectedID_Changed raised by setting the unit
            ' cannot clear it.
            GN_Person_GN_Fix_PersonType_ID_ = Return_INFO_.GN_Person_GN_Fix_PersonType_ID
            ucfGN_Person.ID = Return_INFO_.GN_Person_ID

            ucFDate.Value = Return_INFO_.FDate
            txtDocNo.Text = Return_INFO_.DocNo
            txtRowDesc.Text = Return_INFO_.RowDesc

            Dim ObjBO As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            ' The link has no lookup control, so its code and name are fetched here from its ID.
            Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text = ObjBO.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_)
            Me.txtGN_Person_ID_N.Text = ObjBO.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_)

            Err_ = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Err_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()

    End Sub

    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        ' Twenty characters keep the number short; Validating_ rejects any value outside Decimal's
        ' range before CDec, so CDec cannot overflow.
        txtDocNo.MaxLength = 20

        ' The destination combo is filled and the lookup filters are set before SHOW_INFO_ assigns
        ' stored values to them.
        Fill_Combo_cboWH_Fix_OutputDocHDestination()

        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfGN_Person()
        Fill_Combo_cboWH_StockClerk()
        Set_ucf_Properties_ucfHO_OrganizationChart()

        Dim _TitleForm_ As String = "حواله انبار"

        ' Runs in every mode, so Return_INFO must hold values even for Insert; Insert then
        ' overwrites the date with today and the number with the next one for the warehouse.
        SHOW_INFO_()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                Me.Text = "افزودن " & _TitleForm_

                ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
                Show_New_DocNo()


            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & _TitleForm_
                btnSaveHeader.Enabled = True

            Case Enums.FrmNewEditModes.Display
                Me.Text = "مشاهده " & _TitleForm_

                ' Display locks the text boxes and the save button here, then Set_FormMode_Header
                ' also locks the warehouse, destination, unit and person-type controls. The clerk
                ' combo was already limited to the stored clerk by Fill_Combo_cboWH_StockClerk.
                btnSaveHeader.Enabled = False
                ucfGN_Person.ButtonEnabled = False

                ucFDate.ButtonEnabled = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info


                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info


                btnSaveHeader.Visible = False
                btnSaveHeader.Enabled = False

                Set_FormMode_Header(Enums.FrmNewEditModes.Display)

                cboWH_StockClerk.Enabled = False


        End Select


        ' Taken after the mode setup, the current size becomes the smallest size the user can
        ' resize the form to.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Builds the lookup's WHERE text from the current company. Insert shows only active
    ''' warehouses, Edit also admits the warehouse stored on the document even if inactive, and
    ''' Display adds no activity filter. For example, company 7 with stored warehouse 42 in Edit
    ''' gives (GN_Company_ID = 7) AND ((IsActive=1) OR (RowID = 42)).
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim Where__ As String = ""
            Where__ += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf


            Select Case FormMode_
                Case Enums.FrmNewEditModes.Insert

                    Where__ += "AND (IsActive=1)" & vbCrLf

                Case Enums.FrmNewEditModes.Edit
                    Dim SrcWH_Warehouse_ID As Long = -1
                    Dim ObjBO As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                    Dim Dt As DataTable = ObjBO.Select_By_RowID(RowID_)
                    If Dt.Rows.Count > 0 Then
                        SrcWH_Warehouse_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("WH_Warehouse_ID"), -1)
                    End If


                    Where__ += "AND ((IsActive=1) OR (RowID = " & SrcWH_Warehouse_ID & "))" & vbCrLf

            End Select


            .WhereClause = Where__
        End With

    End Sub

    ''' <summary>
    ''' Same filter pattern as the warehouse lookup, keyed on the document's GN_Person_ID.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With ucfGN_Person
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim Where__ As String = ""
            Where__ += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf


            Select Case FormMode_
                Case Enums.FrmNewEditModes.Insert

                    Where__ += "AND (IsActive=1)" & vbCrLf

                Case Enums.FrmNewEditModes.Edit
                    Dim SrcGN_Person_ID As Long = -1
                    Dim ObjBO As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                    Dim Dt As DataTable = ObjBO.Select_By_RowID(RowID_)
                    If Dt.Rows.Count > 0 Then
                        SrcGN_Person_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("GN_Person_ID"), -1)
                    End If


                    Where__ += "AND ((IsActive=1) OR (RowID = " & SrcGN_Person_ID & "))" & vbCrLf

            End Select


            .WhereClause = Where__
        End With

    End Sub

    ''' <summary>
    ''' Same filter pattern as the warehouse lookup, keyed on the document's
    ''' HO_OrganizationChart_ID.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        With ucfHO_OrganizationChart
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim Where__ As String = ""
            Where__ += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf


            Select Case FormMode_
                Case Enums.FrmNewEditModes.Insert

                    Where__ += "AND (IsActive=1)" & vbCrLf

                Case Enums.FrmNewEditModes.Edit
                    Dim SrcHO_OrganizationChart_ID As Long = -1
                    Dim ObjBO As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                    Dim Dt As DataTable = ObjBO.Select_By_RowID(RowID_)
                    If Dt.Rows.Count > 0 Then
                        SrcHO_OrganizationChart_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("HO_OrganizationChart_ID"), -1)
                    End If


                    Where__ += "AND ((IsActive=1) OR (RowID = " & SrcHO_OrganizationChart_ID & "))" & vbCrLf

            End Select


            .WhereClause = Where__
        End With

    End Sub

    ''' <summary>
    ''' Sets the editability of all header controls at once; Insert and Edit enable the same set,
    ''' and Display disables it.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As ERP_Common.Enums.FrmNewEditModes)
        Select Case _FormModeHeader
            Case Enums.FrmNewEditModes.Insert
                ucFDate.ButtonEnabled = True
                Me.ucfGN_Person.ButtonEnabled = True
                Me.ucfWH_Warehouse.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Window
                cboWH_StockClerk.Enabled = True

                Me.ucfHO_OrganizationChart.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = True
                cboWH_Fix_OutputDocHDestination.Enabled = True

            Case Enums.FrmNewEditModes.Edit
                ucFDate.ButtonEnabled = True
                Me.ucfGN_Person.ButtonEnabled = True
                Me.ucfWH_Warehouse.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Window
                cboWH_StockClerk.Enabled = True

                Me.ucfHO_OrganizationChart.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = True
                cboWH_Fix_OutputDocHDestination.Enabled = True


            Case Enums.FrmNewEditModes.Display
                ucFDate.ButtonEnabled = False
                Me.ucfGN_Person.ButtonEnabled = False
                Me.ucfWH_Warehouse.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info
                cboWH_StockClerk.Enabled = False

                Me.ucfHO_OrganizationChart.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = False
                cboWH_Fix_OutputDocHDestination.Enabled = False

        End Select

    End Sub

    Private Sub Fill_Combo_cboWH_StockClerk()
        ' The old binding is dropped first so the list can be rebound for a different warehouse.
        cboWH_StockClerk.DataSource = Nothing

        Dim ObjBO_WH_StockClerk As New ERP_DatabaseLayer.Warehouse.WH_StockClerk
        Dim Where__ As String = ""
        ' Each filter fragment begins with AND and is passed with the warehouse ID to
        ' Select_All_2. Insert lists active clerks, Edit lists active clerks plus the stored one,
        ' and Display lists only the stored one.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                Where__ = "AND (IsActive=1) "

            Case Enums.FrmNewEditModes.Edit
                Dim SrcWH_StockClerk_ID As Long = -1

                Dim ObjBO As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                Dim Dt As DataTable = ObjBO.Select_By_RowID(RowID_)
                If Dt.Rows.Count > 0 Then
                    SrcWH_StockClerk_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("WH_StockClerk_ID"), -1)
                End If


                Where__ += "AND ((IsActive=1) OR (RowID = " & SrcWH_StockClerk_ID & "))" & vbCrLf

            Case Enums.FrmNewEditModes.Display
                Dim SrcWH_StockClerk_ID As Long = -1

                Dim ObjBO As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                Dim Dt As DataTable = ObjBO.Select_By_RowID(RowID_)
                If Dt.Rows.Count > 0 Then
                    SrcWH_StockClerk_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("WH_StockClerk_ID"), -1)
                End If

                Where__ += "AND (RowID = " & SrcWH_StockClerk_ID & ")" & vbCrLf
        End Select
        Dim Dt_WH_StockClerk As DataTable = ObjBO_WH_StockClerk.Select_All_2(ucfWH_Warehouse.ReturnId, Where__)

        With cboWH_StockClerk
            ' Value and display members are set before DataSource so the new binding uses them at
            ' once; SelectedValue is then a clerk RowID.
            .ValueMember = "RowID"
            .DisplayMember = "GN_Person_ID_N"
            .DataSource = Dt_WH_StockClerk
        End With
    End Sub
    Private Sub Fill_Combo_cboWH_Fix_OutputDocHDestination()
        Dim ObjBO_WH_Fix_OutputDocHDestination As New ERP_DatabaseLayer.Warehouse.WH_Fix_OutputDocHDestination
        ' Every destination row is listed; its RowID values are what the handlers compare with the
        ' WH_Fix_OutputDocHDestination enum.
        Dim Dt As DataTable = ObjBO_WH_Fix_OutputDocHDestination.Select_All("")

        With cboWH_Fix_OutputDocHDestination
            .ValueMember = "RowID"
            .DisplayMember = "Caption"
            .DataSource = Dt
        End With
    End Sub

    Private Sub CLEAR_DATA_()

        txtRowDesc.Text = ""
        ucfGN_Person.ID = -1
        ucfWH_Warehouse.ID = -1
        Me.cboWH_StockClerk.DataSource = Nothing
        Me.txtDocNo.Text = ""
        Me.ucfHO_OrganizationChart.ID = -1
        GN_Person_GN_Fix_PersonType_ID_ = -1

        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        Me.txtGN_Person_ID_N.Text = ""

    End Sub

    Private Sub Show_New_DocNo()
        Try
            Dim oBO As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
            ' Asks for the next document number of the current warehouse; on any error the box
            ' keeps its current text.
            txtDocNo.Text = oBO.Get_New_DocNo(ucfWH_Warehouse.ReturnId).ToString()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Load Save Settings"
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
#End Region

#Region "SetUserAccess"
    Private Sub SetUserAccess()

    End Sub
#End Region

#End Region

End Class
