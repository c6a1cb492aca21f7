''' <summary>
''' Edits the header of a request for goods from a warehouse and lists its detail rows, with each
''' detail's related rows and output document lines shown in two side grids. The header moves
''' between view, new and edit states through the header buttons. Set_FormMode_Header only toggles
''' the controls, while FormMode_ keeps the mode the caller opened the form in, and that mode
''' decides which save path runs. Saving normalises and validates the fields, then INSERT_ or
''' UPDATE_ writes the header in one SQL transaction, optionally updating a workflow step, and
''' refreshes the calling list or cartable. Detail rows are added, edited and deleted through
''' PanelDetail, which is enabled after a header has been saved or loaded, and every detail grid
''' reload is keyed by RowID_.
''' </summary>
Public Class WH_FrmNewRequestFromWarehouseH

    ''' <summary>
    ''' Mode the caller opens the form in. No code in this class reassigns it, so after a first
    ''' insert the form stays in new mode and a later save of the same header goes through the
    ''' update branch of SaveData.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.FrmNewMode
    ''' <summary>
    ''' Database ID of the header shown. -1 means no saved header, which makes SaveData insert and
    ''' makes the detail grid load with -1.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Form that opened this one; SaveData refreshes it when it is the request select form.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' True while a new or edit action is open; the exit button then cancels that action instead of
    ''' closing the form.
    ''' </summary>
    Private CancelMode_ As Boolean = False

    ''' <summary>
    ''' Detail RowID remembered by Set_current_RowID before the grid is rebound, so Fill_Grid can
    ''' reselect the same row afterwards.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Selected person-type link for the header, -1 when none. It is cleared whenever the
    ''' organization unit changes, because the picker is given the chosen unit.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_ As Int64 = -1

    'Workflow
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Workflow step data; WF_ProcessStep_ID and WF_Fix_FunctionType_ID are read when saving in
    ''' WorkflowMode.
    ''' </summary>
    Public WF_WorkParams_ As New Workflow.WF_WorkParams

#Region "Buttons"
    ''' <summary>
    ''' Starts a new header: clears the fields, sets RowID_ to -1 so the next save inserts, and
    ''' reloads the detail grid with -1. Details stay disabled until the header is saved.
    ''' </summary>
    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click
        CLEAR_DATA_()

        RowID_ = -1
        Fill_Grid()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True

        ' From here Escape or the exit button cancels the new header instead of closing the form.
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(Enums.FrmNewEditModes.FrmNewMode)

        ' Defaults the date to today in the Persian calendar; TabStop off keeps keyboard flow on
        ' the other fields.
        ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFDate.TabStop = False

        ' Focus goes to the warehouse first, because choosing it fills in a fresh document number.
        ucfWH_Warehouse.Focus()
    End Sub
    ''' <summary>
    ''' Opens the saved header for editing. The picker filters are rebuilt first because they add
    ''' the header's stored warehouse and unit, and RowID_ may have changed since load, for example
    ''' after an insert in new mode.
    ''' </summary>
    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfHO_OrganizationChart()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True

        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(Enums.FrmNewEditModes.FrmEditMode)

        ucFDate.TabStop = False
        ucfHO_OrganizationChart.Focus()

        'If this requestfromwarehouse has any warehouseoutput then user can not change warehouse
        Dim rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseD
        ' Locks the warehouse picker once detail rows exist; Validating_ rejects a warehouse
        ' change in that case too.
        If rc.Get_Count_RowID(RowID_) > 0 Then
            ucfWH_Warehouse.ButtonEnabled = False
        End If


    End Sub
    ''' <summary>
    ''' Closes the form when nothing is pending; otherwise cancels the open action and reloads what
    ''' the database holds. FormMode_ picks the branch: a new-mode form with RowID_ set has already
    ''' saved a header, so cancelling restores it instead of clearing.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then
            Me.Close()
        Else
            Select Case FormMode_
                Case Enums.FrmNewEditModes.FrmNewMode
                    btnSaveHeader.Enabled = False
                    btnNewHeader.Enabled = True

                    CancelMode_ = False
                    btnExit.Text = "خروج"
                    Set_FormMode_Header(Enums.FrmNewEditModes.FrmView)

                    ' Nothing saved yet: clear every field, including date and number, and keep
                    ' details and edit disabled.
                    If RowID_ = -1 Then
                        PanelDetail.Enabled = False
                        btnEditHeader.Enabled = False

                        CLEAR_DATA_()
                        ucFDate.Value = ""
                        txtDocNo.Text = ""

                    ElseIf RowID_ <> -1 Then
                        PanelDetail.Enabled = True
                        btnEditHeader.Enabled = True

                        SHOW_INFO_()
                    End If

                Case Enums.FrmNewEditModes.FrmEditMode
                    btnSaveHeader.Enabled = False
                    btnEditHeader.Enabled = True
                    PanelDetail.Enabled = True

                    CancelMode_ = False
                    btnExit.Text = "خروج"
                    Set_FormMode_Header(Enums.FrmNewEditModes.FrmView)

                    ' Reloading from the database discards the unsaved changes in the header
                    ' fields.
                    SHOW_INFO_()
            End Select
        End If
    End Sub
    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape goes through the exit button, so it cancels an open action or closes the form. Insert
    ''' adds a detail only when the add button is visible. F2 and F3 are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
            Case Keys.Insert
                If btnAdd.Visible Then btnAdd.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts as Tab in these boxes; suppressing the key keeps it from reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDocNo.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Controls Events"
    ''' <summary>
    ''' Each move in the detail grid reloads both side grids for the new current detail row.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
        Fill_Grid_3()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-click edits through btnEdit, so the same CanEdit check applies.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub

    ''' <summary>
    ''' When the DocNo column button of a GridEX3 row is pressed, opens that output document in view
    ''' mode in a separate window. The row's RowID is passed as the document ID; a missing or
    ''' unreadable ID gives -1 and nothing opens.
    ''' </summary>
    Private Sub GridEX3_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX3.ColumnButtonClick
        'If no data
        If GridEX3.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX3.CurrentRow) Then Exit Sub
        If GridEX3.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim IntOnlyCodeORFlagORRowID As Int64 = -1
        Dim Frm As WH_FrmNewOutputDocH = Nothing

        ' Keys are compared upper-cased, so the column key's casing does not matter.
        Select Case e.Column.Key.ToUpper
            Case "DocNo".ToUpper
                IntOnlyCodeORFlagORRowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX3.CurrentRow.Cells("RowID").Value, -1)
                If IntOnlyCodeORFlagORRowID = -1 Then Exit Sub
                Frm = New WH_FrmNewOutputDocH

                With Frm
                    .RowID_ = IntOnlyCodeORFlagORRowID
                    .CalledForm_ = Me
                    .FormMode_ = Enums.FrmNewEditModes.FrmView
                    .Show()
                    .Focus()
                End With

        End Select
    End Sub

    ''' <summary>
    ''' Keeps the document number in step with the warehouse, since uniqueness is checked together
    ''' with the warehouse. A new header gets the chosen warehouse's next number. For a saved
    ''' header, picking its stored warehouse restores the stored DocNo and any other warehouse gets
    ''' a new number. Example: saved with warehouse 3 and DocNo 15, switching to 4 shows 4's next
    ''' number, switching back shows 15. Errors are swallowed.
    ''' </summary>
    Private Sub ucfWH_Warehouse_selectedID_Changed() Handles ucfWH_Warehouse.selectedID_Changed
        Try
            If RowID_ = -1 Then
                Show_New_DocNo()
                Exit Sub
            End If

            Dim Rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH
            Dim dt As DataTable = Rc.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                If ucfWH_Warehouse.ReturnId <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("WH_Warehouse_ID"), -1) Then
                    Show_New_DocNo()
                Else
                    txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("DocNo"), "")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the person picker limited to personnel of the chosen unit; with no unit chosen (-1) it
    ''' passes -2 instead. On a selection it stores the link ID, shows the values from Get_RowCode
    ''' and Get_GN_Person_ID_N, then moves to the description.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Click(sender As Object, e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType.Click
        Try

            Using _Frm As New GN_FrmReturnPerson_PersonType

            With _Frm
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.HO_Personel
                .HO_OrganizationChart_ID_ = IIf(ucfHO_OrganizationChart.ReturnId = -1, -2, ucfHO_OrganizationChart.ReturnId)

                .ShowDialog()

                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_ = .ReturnRowID
                    Dim rc As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode.Text = rc.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_)
                    txtGN_Person_ID_N.Text = rc.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_)

                    txtRowDesc.Focus()
                End If
            End With
            End Using

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the person link; the -1 left behind is what INSERT_ and UPDATE_ then write for the
    ''' person.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(sender As Object, e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType.Click
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub
    ''' <summary>
    ''' Changing the unit drops the chosen person, since that person was picked within the previous
    ''' unit.
    ''' </summary>
    Private Sub ucfHO_OrganizationChart_selectedID_Changed() Handles ucfHO_OrganizationChart.selectedID_Changed
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub

    ''' <summary>
    ''' Opens attachments for this header in a separate window, passing this form's FormMode_ on.
    ''' RowID_ and DocNo are captured at click time, so RowID_ is -1 if the header was never saved.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(sender As Object, e As EventArgs) Handles btnGN_Appendix.Click
        Dim _RowID As Int64 = RowID_
        Dim _DocNo As String = txtDocNo.Text

        Dim _Frm As New GN_FrmSelectAppendix

        With _Frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.WH_RequestFromWarehouseH
            .DocumentID_ = _RowID
            .DocumentInfo_ = "ضمائم مربوط به درخواست کالا از انبار به شماره : " & _DocNo
            .FormMode_ = FormMode_

            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "SaveData"
    ''' <summary>
    ''' Validates, writes, then moves the UI back to view and refreshes other open forms. Any failed
    ''' step exits before the UI leaves the edit state, so the user can correct the fields and save
    ''' again.
    ''' </summary>
    Private Sub SaveData()
        If FormMode_ = Enums.FrmNewEditModes.FrmNewMode Then
            ' Access code 55006 is checked only when the form opened in new mode.
            If ERP_DatabaseLayer.General.Functions.IsAccess(55006, True) = False Then Exit Sub
        End If

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.FrmNewMode
                ' In new mode RowID_ picks the path: -1 inserts, any other value updates the
                ' header inserted earlier in this session.
                If RowID_ = -1 Then
                    'Insert
                    If Not INSERT_() Then Exit Sub
                ElseIf RowID_ <> -1 Then
                    'Update
                    If Not UPDATE_() Then Exit Sub
                End If

                btnSaveHeader.Enabled = False

                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True

                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                Set_FormMode_Header(Enums.FrmNewEditModes.FrmView)

                ' In workflow the new button is hidden after the first successful save.
                If WorkflowMode = True Then
                    btnNewHeader.Visible = False
                End If

            Case Enums.FrmNewEditModes.FrmEditMode
                If Not UPDATE_() Then Exit Sub

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                Set_FormMode_Header(Enums.FrmNewEditModes.FrmView)
        End Select

        ' Refreshes the caller's list only when it is the request select form and still shown; in
        ' edit mode it also reselects the edited row by RowID.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is WH_FrmSelectRequestFromWarehouseH Then
                With CType(CalledForm_, WH_FrmSelectRequestFromWarehouseH)
                    If .Visible Then
                        .Fill_Grid()
                        If FormMode_ = Enums.FrmNewEditModes.FrmEditMode Then
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If

                    End If
                End With
            End If
        End If

        ' Refreshes the workflow cartable and reselects the current step's row by its step ID.
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Normalises the two text fields (trimmed, extra blanks removed, passed through GetFarsi) and
    ''' writes them back before checking, so what is saved is what was validated. Returns True only
    ''' when every check passes; Exit Function for a denied insert or edit returns the default False
    ''' without a message from this method.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH
        Dim rd As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseD

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.FrmNewMode
                If Not General.GN_Validation.CanInsert(True) Then Exit Function
            Case Enums.FrmNewEditModes.FrmEditMode
                If Not General.GN_Validation.CanEdit(True) Then Exit Function
        End Select

        ' Warehouse and unit are required; -1 means nothing is picked.
        If ucfWH_Warehouse.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("انبار را انتخاب کنید", "خطا")
            ucfWH_Warehouse.Focus()
            Return False
        End If
        If ucfHO_OrganizationChart.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("واحد درخواست کننده را انتخاب کنید", "خطا")
            ucfHO_OrganizationChart.Focus()
            Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        ' DocNo must be a positive whole number within Int64, which keeps the later CLng calls
        ' from overflowing. Examples: "0" and "-4" fail the range test, "12.5" and "12.0" pass
        ' IsNumeric but fail the dot test, "25" passes.
        If Not IsNumeric(txtDocNo.Text) Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        ElseIf CDec(txtDocNo.Text) <= 0 OrElse CDec(txtDocNo.Text) > Long.MaxValue Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        ElseIf txtDocNo.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Test_Date returns an empty string for a valid date and the error text otherwise; it is
        ' called again only to get that text for the message.
        If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' Uniqueness is checked for this number within the chosen warehouse, with RowID_ passed
        ' along.
        If Not rc.IsUnique_DocNo(CLng(txtDocNo.Text), CLng(ucfWH_Warehouse.ReturnId), RowID_) Then
            WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        'If this requestfromwarehouse has any warehouseoutput then user can not change warehouse
        If rd.Get_Count_RowID(RowID_) > 0 Then
            ' Same rule as the picker lock in btnEditHeader, enforced at save time: once details
            ' exist the warehouse must match the stored one.
            If ucfWH_Warehouse.ReturnId <> rc.Get_WH_Warehouse_ID(RowID_) Then
                WelmeviaLibrary.Msg.Err("این برگه دارای جزئیات می باشد امکان ویرایش انبار وجود ندارد", "خطا")
                ucfWH_Warehouse.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Inserts the header and, in workflow, binds it to the step, all in one transaction committed
    ''' only at the end. Any Exit Try skips Commit, and closing the connection then discards the
    ''' uncommitted work.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsSaved As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            Connection.Open()
            Dim trn As SqlClient.SqlTransaction = Connection.BeginTransaction

            ' A fresh identifier is written with the row so its generated RowID can be looked up
            ' right after the insert.
            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim Rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH(trn, Connection)
            If Not Rc.Insert_(CLng(ucfWH_Warehouse.ReturnId), ucfHO_OrganizationChart.ReturnId, GN_Person_GN_Fix_PersonType_ID_, CLng(txtDocNo.Text), ucFDate.Value, txtRowDesc.Text, UniqueIdentifier) Then Exit Try

            'Retrieve RowID
            Dim x As Int64 = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("WH_RequestFromWarehouseH", UniqueIdentifier)
            ' RowID_ is set before Commit; the failure path below resets it.
            RowID_ = x

            ' A step whose RecordRowID is already set has a record; the insert is abandoned with a
            ' message instead of binding a second one.
            If WorkflowMode = True Then
                Dim Rstep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(trn, Connection)
                Dim dtt As DataTable = Rstep.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dtt.Rows.Count > 0 Then
                    Dim RecordRowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtt.Rows(0).Item("RecordRowID"), -1)
                    If RecordRowID <> -1 Then
                        With ERP_Common.PublicVariables.Err_
                            .ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        End With
                        Exit Try
                    End If
                End If

                ' Links the step to the new header and marks it Confirmed, inside the same
                ' transaction as the insert.
                If Not Rstep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, x) Then Exit Try
                If Not Rstep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Confirmed) Then Exit Try
            End If

            trn.Commit()
            IsSaved = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try


        ' Any error text gathered in Err_ is shown once, after the connection is closed.
        If Connection.State = ConnectionState.Open Then Connection.Close()
        If Not IsSaved Then
            ' The next save inserts again instead of updating a row that was never committed.
            RowID_ = -1
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return IsSaved
    End Function
    ''' <summary>
    ''' Writes the header fields for RowID_ in one transaction; in workflow the step result is
    ''' written in the same transaction, so both commit together or neither does.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsSaved As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            Connection.Open()
            Dim trn As SqlClient.SqlTransaction = Connection.BeginTransaction

            Dim Rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH(trn, Connection)
            If Not Rc.Update_(RowID_, ucfHO_OrganizationChart.ReturnId, GN_Person_GN_Fix_PersonType_ID_, CLng(ucfWH_Warehouse.ReturnId), CLng(txtDocNo.Text), ucFDate.Value, txtRowDesc.Text) Then Exit Try

            If WorkflowMode = True Then
                Dim R As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(trn, Connection)
                ' Step result defaults to UserEdited; only the confirm function type turns it into
                ' Confirmed, and other function types keep the default.
                Dim WFP As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.UserEdited
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.ConfirmButtonMustBeClicked
                        WFP = Enums.WF_Fix_ProcessStepResult.Confirmed
                    Case Enums.WF_Fix_FunctionType.EditButtonMustBeClicked
                        WFP = Enums.WF_Fix_ProcessStepResult.UserEdited
                End Select
                If Not R.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WFP) Then Exit Try
            End If

            trn.Commit()
            IsSaved = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Connection.State = ConnectionState.Open Then Connection.Close()

        If Not IsSaved Then ERP_Common.PublicVariables.Err_.MsgErr()

        Return IsSaved
    End Function

#End Region

#Region "SHOW_INFO_"
    ''' <summary>
    ''' Loads the header for RowID_ into the fields, then the person texts and the detail grid. If
    ''' no row matches, the fields keep their values but the person texts and the grid are still
    ''' refreshed. Errors are shown through Err_.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim bln As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            Dim Rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH
            Dim dt As New DataTable

            dt = Rc.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                ucfWH_Warehouse.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("WH_Warehouse_ID"), -1)
                ucfHO_OrganizationChart.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("HO_OrganizationChart_ID"), -1)
                GN_Person_GN_Fix_PersonType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("GN_Person_GN_Fix_PersonType_ID"), -1)
                ucFDate.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FDate"), "")
                txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("DocNo"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            End If

            ' Uses the person ID just loaded, or the earlier value when no header row was found.
            Dim rc2 As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode.Text = rc2.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_)
            txtGN_Person_ID_N.Text = rc2.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_)

            Fill_Grid()

            bln = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not bln Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

#End Region

#Region "Fill_Grid"
    ''' <summary>
    ''' Rebinds the detail grid for RowID_ and reselects, by RowID, the row that was current before;
    ''' with no current row it searches for -1.
    ''' </summary>
    Public Overloads Sub Fill_Grid()
        Dim dt As New DataTable
        Set_current_RowID()
        Dim Rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseD
        dt = Rc.Select_All(RowID_, "")
        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    ''' <summary>
    ''' Reads the current detail row's RowID, leaving -1 when there is no current row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

#End Region

#Region "FormLoadEvents"

    ''' <summary>
    ''' Applies the opening mode once. New mode clicks btnNewHeader to start an empty header, edit
    ''' mode loads the header and waits for btnEditHeader, and view mode loads it with every input
    ''' and detail button off. In new mode the view state is set first and the click then switches
    ''' the header to the new state.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtDocNo.MaxLength = 20

        ' Picker filters are built before any loading, so the stored warehouse and unit are
        ' selectable even when inactive.
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfHO_OrganizationChart()

        Dim str As String = "درخواست کالا از انبار"

        Select Case FormMode_
            Case Enums.FrmNewEditModes.FrmNewMode
                Me.Text = "افزودن " & str
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.FrmView)
                btnNewHeader.PerformClick()

            Case Enums.FrmNewEditModes.FrmEditMode
                Me.Text = "ویرایش " & str
                btnSaveHeader.Enabled = False

                SHOW_INFO_()

                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.FrmView)

            Case Enums.FrmNewEditModes.FrmView
                Me.Text = "مشاهده " & str
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False
                ucfHO_OrganizationChart.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = False

                ucFDate.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info

                SHOW_INFO_()

                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Visible = False
                btnSaveHeader.Visible = False
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.FrmView)

                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False

        End Select

        ' The size at load becomes the form's minimum size.
        Me.MinimumSize = Size

        SetUserAccess()
        LoadSettings()

        If WorkflowMode = True Then
            ' This runs last, after btnNewHeader.PerformClick. In new mode it leaves on the save
            ' button that the click enabled, so the step's request can be saved.
            Set_WorkflowMode()
        End If
    End Sub
    ''' <summary>
    ''' Limits the warehouse picker to the current company and to active warehouses, plus the
    ''' header's stored warehouse, so an inactive one already on the record still appears. For a new
    ''' header x stays -1, giving "AND ((IsActive=1) OR (RowID = -1))".
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()

        With ucfWH_Warehouse
            .ConnectionString = ERP_Common.PublicVariables.CnString

            Dim WhereC As String = ""
            WhereC = WhereC + "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            'Add current item
            Dim x As Int64 = -1
            Dim R As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH
            Dim dt As DataTable = R.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                x = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("WH_Warehouse_ID"), -1)
            End If
            WhereC = WhereC + "AND ((IsActive=1) OR (RowID = " & x & "))" & vbCrLf

            .WhereClause = WhereC


        End With

    End Sub
    ''' <summary>
    ''' Same filter as the warehouse picker, applied to organization units and adding the header's
    ''' stored unit.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()

        With ucfHO_OrganizationChart
            .ConnectionString = ERP_Common.PublicVariables.CnString

            Dim WhereC As String = ""
            WhereC = WhereC + "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            'Add current item
            Dim x As Int64 = -1
            Dim R As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH
            Dim dt As DataTable = R.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                x = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("HO_OrganizationChart_ID"), -1)
            End If
            WhereC = WhereC + "AND ((IsActive=1) OR (RowID = " & x & "))" & vbCrLf

            .WhereClause = WhereC


        End With

    End Sub

#End Region

#Region "Set_FormMode_Header"
    ''' <summary>
    ''' Sets only the header controls' editability and never changes FormMode_. New and edit states
    ''' are identical; view makes the inputs read-only with the Info background.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As ERP_Common.Enums.FrmNewEditModes)

        Select Case _FormModeHeader
            Case Enums.FrmNewEditModes.FrmNewMode
                ucFDate.ButtonEnabled = True
                ucfHO_OrganizationChart.ButtonEnabled = True
                ucfWH_Warehouse.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = True

                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Window

            Case Enums.FrmNewEditModes.FrmEditMode
                ucFDate.ButtonEnabled = True
                ucfHO_OrganizationChart.ButtonEnabled = True
                ucfWH_Warehouse.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = True

                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Window

            Case Enums.FrmNewEditModes.FrmView
                ucFDate.ButtonEnabled = False
                ucfHO_OrganizationChart.ButtonEnabled = False
                ucfWH_Warehouse.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info
        End Select
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Empties the header inputs and the person link; the date and RowID_ are left to the caller.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""

        ucfHO_OrganizationChart.ID = -1
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""

        ucfWH_Warehouse.ID = -1
        txtDocNo.Text = ""
    End Sub
    ''' <summary>
    ''' Fetches the next document number for the selected warehouse; on an error the box keeps its
    ''' text.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH
            txtDocNo.Text = rc.Get_New_DocNo(CLng(ucfWH_Warehouse.ReturnId)).ToString

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reloads GridEX2 from Select_All_2 for the current detail row, or for -1 with no current row;
    ''' errors leave the grid as it was.
    ''' </summary>
    Public Overloads Sub Fill_Grid_2()
        Try
            Dim dt As DataTable
            Dim fid As Int64 = -1
            If GridEX1.RowCount > 0 AndAlso Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex >= 0 Then
                fid = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            End If
            Dim rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseD

            dt = rc.Select_All_2(fid, "")
            GridEX2.DataSource = dt

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Loads the output document lines tied to the current detail row into GridEX3, using -1 when
    ''' there is none.
    ''' </summary>
    Public Overloads Sub Fill_Grid_3()
        Try
            Dim dt As DataTable
            Dim fid As Int64 = -1
            If GridEX1.RowCount > 0 AndAlso Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex >= 0 Then
                fid = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            End If
            Dim rc As New ERP_DatabaseLayer.Warehouse.WH_OutputDocD

            dt = rc.Select_By_WH_RequestFromWarehouseD_ID(fid, "")
            GridEX3.DataSource = dt

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' At load, in workflow, disables saving unless the form opened in new mode.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            If FormMode_ <> Enums.FrmNewEditModes.FrmNewMode Then btnSaveHeader.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the shared grid style to all three grids; failures are ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
            Call ClsGeneral.SetDatagridviewStyle(GridEX2)
            Call ClsGeneral.SetDatagridviewStyle(GridEX3)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub


#End Region

    Private Sub SetUserAccess()

    End Sub


    ''' <summary>
    ''' Opens the detail dialog for a new row under this header, with this form as its caller.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim _Frm As New WH_FrmNewRequestFromWarehouseD

        With _Frm
            .CalledForm_ = Me

            .WH_RequestFromWarehouseH_ID_ = RowID_
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Edits the current detail row after the data layer's CanEdit check, passing this form as
    ''' caller.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseD
        If Not rc.CanEdit(RowID, True) Then
            Exit Sub
        End If

        Dim _Frm As New WH_FrmNewRequestFromWarehouseD
        With _Frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.FrmEditMode
            .RowID_ = RowID

            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Opens the current detail row in view mode; no CanEdit check is needed.
    ''' </summary>
    Private Sub btnView_Click(sender As Object, e As EventArgs) Handles btnView.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim _Frm As New WH_FrmNewRequestFromWarehouseD
        With _Frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.FrmView
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .ShowDialog()
        End With
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    ''' <summary>
    ''' Deletes every selected detail row in one transaction. The first failed delete moves the grid
    ''' to that row and leaves the loop, so nothing is committed. Example: 3 selected and the second
    ''' fails, so no row is removed and Err_ is shown.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not General.GN_Validation.CanDelete(True) Then Exit Sub

        Dim SelectedItems As Int32 = GridEX1.SelectedItems.Count
        If SelectedItems = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim IsSaved As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DeletedItems As Int32 = 0

        'Start Progress Bar
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItems
            .Minimum = 0
            .Value = 0
        End With

        Try
            Connection.Open()
            Dim trn As SqlClient.SqlTransaction = Connection.BeginTransaction

            Dim Rc As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseD(trn, Connection)

            For Each Row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.GetRow().Cells("RowID").Value, -1)

                If Rc.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then
                    DeletedItems += 1
                Else
                    'On Error Move to selected row...
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If

                ProgressBarItem1.Value = ProgressBarItem1.Value + 1
                ' DoEvents lets the progress bar repaint during the loop.
                My.Application.DoEvents()
            Next

            trn.Commit()
            IsSaved = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        If Connection.State = ConnectionState.Open Then Connection.Close()

        ' After a commit every selected row was deleted, so DeletedItems equals SelectedItems and
        ' the grid is reloaded.
        If IsSaved Then
            If DeletedItems > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeletedItems.ToString & " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        'Stop Progress Bar
        With ProgressBarItem1
            .Visible = False
        End With

    End Sub


End Class
