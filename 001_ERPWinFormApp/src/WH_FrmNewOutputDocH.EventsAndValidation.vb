' Drives the header of a warehouse output document form: exit/cancel handling, keyboard
' navigation, lookup-selector reactions, linking an automatic source document, and saving. The
' fields FormMode_, CancelMode_ and RowID_ steer most handlers, and RowID_ = -1 marks a header not
' yet stored. Saving goes through SaveData, which checks insert access, runs Validating_, calls
' INSERT_ or UPDATE_ depending on RowID_, returns the header to LookUp mode and then refreshes a
' calling selection form or the workflow cartable. The auto-document buttons read the stored
' output type of the row to choose which invoice form to open.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary
Imports ERP_WinFormApp.General.GN_Validation
Partial Public Class WH_FrmNewOutputDocH
    Inherits System.Windows.Forms.Form

#Region "Form Variables"
#End Region

#Region "Controls"
#End Region

#Region "Controls Events"
    ''' <summary>
    ''' The exit button doubles as a cancel button: with CancelMode_ false it closes the form,
    ''' otherwise it abandons the header edit and puts the form back into LookUp mode without
    ''' closing.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then
            Me.Close()
        Else
            Select Case FormMode_

                ' When the form is already in LookUp mode, cancel mode has nothing to undo, so the
                ' click is ignored.
                Case Enums.FrmNewEditModes.LookUp
                    Exit Sub

                Case Enums.FrmNewEditModes.Insert
                    btnSaveHeader.Enabled = False
                    btnNewHeader.Enabled = True
                    CancelMode_ = False
                    btnExit.Text = "خروج"
                    ' RowID_ = -1 means this insert never reached the database, so the header
                    ' inputs are cleared and the detail panel stays locked; a stored row is
                    ' instead reloaded through SHOW_INFO_ and its details re-enabled.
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
                    ' The mode switch comes after the button states are set, so both cancel paths
                    ' end in LookUp mode.
                    Set_FormMode_Header(Enums.FrmNewEditModes.LookUp)

                Case Enums.FrmNewEditModes.Edit
                    btnSaveHeader.Enabled = False
                    btnEditHeader.Enabled = True
                    PanelDetail.Enabled = True
                    CancelMode_ = False
                    btnExit.Text = "خروج"
                    ' Reloading from the stored row throws away any unsaved header edits.
                    SHOW_INFO_()
                    Set_FormMode_Header(Enums.FrmNewEditModes.LookUp)

            End Select
        End If
    End Sub
    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub
    ''' <summary>
    ''' Settings are saved on every close, whether it comes from the exit button, Escape or the
    ''' window frame.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape goes through btnExit, so while cancel mode is on it cancels the edit
                ' rather than closing the form.
                btnExit.PerformClick()
            ' F2 and F3 are caught but trigger no action.
            Case Keys.F2
            Case Keys.F3
            Case Keys.Insert
                ' Insert only fires btnAdd while that button is visible, so a hidden add button
                ' cannot be reached from the keyboard.
                If btnAdd.Visible = True Then
                    btnAdd.PerformClick()
                End If
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRowDesc.KeyDown, txtDocNo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key handled and suppressing it stops the Enter from reaching the
                ' text box; the TAB keystroke then moves focus to the next control.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    Private Sub cboWH_StockClerk_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboWH_StockClerk.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter on the clerk combo jumps straight to the output type selector instead of
                ' following the tab order.
                ucfWH_Fix_OutputDocHType.Focus()
        End Select
    End Sub
    Private Sub cboWH_Fix_OutputDocHDestination_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboWH_Fix_OutputDocHDestination.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' The destination choice decides which selector gets focus; any other value leaves
                ' focus where it is.
                If cboWH_Fix_OutputDocHDestination.SelectedValue = Enums.WH_Fix_OutputDocHDestination.HO_OrganizationChart Then
                    ucfHO_OrganizationChart.Focus()
                ElseIf cboWH_Fix_OutputDocHDestination.SelectedValue = Enums.WH_Fix_OutputDocHDestination.GN_Person_GN_Fix_PersonType Then
                    ucfGN_Person.Focus()
                End If
        End Select
    End Sub
    Private Sub cboWH_Fix_OutputDocHDestination_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboWH_Fix_OutputDocHDestination.SelectedValueChanged
        ' Only Edit and Insert modes react, so values loaded in LookUp mode do not reset the
        ' selectors.
        If FormMode_ = Enums.FrmNewEditModes.Edit Or FormMode_ = Enums.FrmNewEditModes.Insert Then
            ' For an organization-unit destination, the unit selector and the person-type buttons
            ' are enabled and the plain person selector is disabled and cleared to -1.
            If cboWH_Fix_OutputDocHDestination.SelectedValue = Enums.WH_Fix_OutputDocHDestination.HO_OrganizationChart Then
                ucfHO_OrganizationChart.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = True
                lblStar_ucfHO_OrganizationChart.Visible = True
                ucfGN_Person.ButtonEnabled = False
                ucfGN_Person.ID = -1

            ElseIf cboWH_Fix_OutputDocHDestination.SelectedValue = Enums.WH_Fix_OutputDocHDestination.GN_Person_GN_Fix_PersonType Then
                ' For a person destination, the unit and any person-type pick are cleared (IDs to
                ' -1, text boxes emptied) and only the person selector stays usable.
                ucfHO_OrganizationChart.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = False
                lblStar_ucfHO_OrganizationChart.Visible = False
                ucfHO_OrganizationChart.ID = -1
                txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
                txtGN_Person_ID_N.Text = ""
                GN_Person_GN_Fix_PersonType_ID_ = -1
                ucfGN_Person.ButtonEnabled = True

            End If
        End If
    End Sub
#End Region

#Region "GridEx1 Events"
    ''' <summary>
    ''' Each move to another cell reloads the second grid for the new current row.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Both jumps are guarded so Home and End on an empty grid do nothing.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' The column button only works on a real data row; an empty grid, no current row or a
        ' negative row index all return early.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Select Case e.Column.Key.ToUpper
            Case "RFWH_DocNo".ToUpper
                ' A missing or non-numeric request ID falls back to -1, and then no form is
                ' opened.
                Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("WH_RequestFromWarehouseH_ID").Value, -1)
                If RowID = -1 Then Exit Sub
                Dim frm As New WH_FrmNewRequestFromWarehouseH()
                With frm
                    .RowID_ = RowID
                    ' The request form opens non-modally in LookUp mode with this form as its
                    ' caller.
                    .CalledForm_ = Me
                    .FormMode_ = Enums.FrmNewEditModes.LookUp
                    .Show()
                    .Focus()
                End With
        End Select
    End Sub
#End Region

#Region "ucFKSelector Events"
    ''' <summary>
    ''' A warehouse change refills the clerk list and then decides the document number. A new header
    ''' gets a fresh number. A stored header gets a fresh number only when the warehouse differs
    ''' from the stored one. For example, with stored warehouse 5 and DocNo 17, switching to 6 shows
    ''' a new number and switching back to 5 restores 17.
    ''' </summary>
    Private Sub ucfWH_Warehouse_selectedID_Changed() Handles ucfWH_Warehouse.selectedID_Changed
        Try
            Fill_Combo_cboWH_StockClerk()

            If RowID_ = -1 Then
                Show_New_DocNo()
                Exit Sub
            End If

            Dim dt As DataTable
            Dim WH_Table As New Warehouse.WH_OutputDocH
            dt = WH_Table.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                If ucfWH_Warehouse.ReturnId <> WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("WH_Warehouse_ID"), -1) Then
                    Show_New_DocNo()

                Else
                    txtDocNo.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("DocNo"), "")
                End If

            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Personal
                ' With no organization unit chosen (-1), the picker receives -2 instead; otherwise
                ' it is given the selected unit.
                .HO_OrganizationChart_ID_ = IIf(ucfHO_OrganizationChart.ReturnId = -1, -2, ucfHO_OrganizationChart.ReturnId)
                .ShowDialog()
                If .IsSelected = True Then
                    ' The returned row ID is kept in GN_Person_GN_Fix_PersonType_ID_, and its code
                    ' and person ID_N are looked up by that ID for display.
                    GN_Person_GN_Fix_PersonType_ID_ = .ReturnRowID
                    Dim GN_Person_G_F_PT As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode.Text = GN_Person_G_F_PT.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_)
                    txtGN_Person_ID_N.Text = GN_Person_G_F_PT.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_)
                    txtRowDesc.Focus()
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clearing resets the same three values the org-chart change handler resets, leaving no
    ''' person-type selected.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType.Click
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub
    ''' <summary>
    ''' The person-type picker is filtered by the chosen organization unit, so a new unit drops any
    ''' earlier pick.
    ''' </summary>
    Private Sub ucfHO_OrganizationChart_selectedID_Changed() Handles ucfHO_OrganizationChart.selectedID_Changed
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub
#End Region

#Region "btnSelectFile,btnViewFile,btnRemoveFile Events"

    Private Sub btnGN_Appendix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGN_Appendix.Click
        ' The local copy shadows the field; the row ID and document number are captured once at
        ' click time for the appendix form.
        Dim RowID_ As Int64 = Me.RowID_
        Dim DocNo As String = txtDocNo.Text
        Dim frm As New GN_FrmSelectAppendix()

        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.WH_OutputDocH
            .DocumentID_ = RowID_
            .DocumentInfo_ = "ضمائم مربوط به حواله انبار به شماره : " & DocNo
            ' The appendix form is non-modal and gets this form's mode, so what it allows follows
            ' the header's current mode.
            .FormMode_ = Me.FormMode_
            .Show()
            .Focus()
        End With

    End Sub

#End Region

#Region "SelectAutoDocID , ViewAutoDocID  , RemoveAutoDocID  Events"
    Private Sub btnSelectAutoDocID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAutoDocID.Click
        Try
            ' Linking a source document changes the stored header, so it needs the same edit
            ' permission as saving an edit.
            If CanEdit(True) = False Then
                Exit Sub
            End If
            Dim WH_OutputDocH As New Warehouse.WH_OutputDocH
            Dim WH_Fix_OutputDocHType_ID As Int32
            ' The type is read from the stored row, not from the selector, so an unsaved change of
            ' type has no effect here.
            WH_Fix_OutputDocHType_ID = WH_OutputDocH.Get_WH_Fix_OutputDocHType_ID(RowID_)
            ' Types 1 and 12 have no linked document; 13 opens the sales invoice picker and 2 the
            ' purchase invoice-return picker; any other type does nothing.
            Select Case WH_Fix_OutputDocHType_ID
                Case 1
                    Exit Sub
                Case 12
                    Exit Sub

                Case 13
                    With New SL_FrmReturnInvoiceH_ForWH_OutputDocH()
                        .ShowDialog()
                        If .IsSelected = True Then
                            ' Info text and grid are refreshed only when the link update succeeds,
                            ' and the grid then moves to its last row.
                            If UPDATE_AutoDocID(.ReturnRowID) = True Then
                                Me.Show_AutoDocID_Info(.ReturnRowID)
                                Me.Fill_Grid()
                                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                            End If
                        End If
                        ' A With New block does not dispose its object by itself, so the dialog is
                        ' disposed by hand.
                        .Dispose()
                    End With

                Case 2

                    With New PR_FrmReturnInvoiceReturnH_ForWH_OutputDocH()
                        .ShowDialog()
                        If .IsSelected = True Then
                            If UPDATE_AutoDocID(.ReturnRowID) = True Then
                                Me.Show_AutoDocID_Info(.ReturnRowID)
                                Me.Fill_Grid()
                                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                            End If
                        End If
                        .Dispose()
                    End With

                Case Else
            End Select

        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnViewAutoDocID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewAutoDocID.Click
        Try
            Dim WH_OutputDocH As New Warehouse.WH_OutputDocH
            Dim WH_Fix_OutputDocHType_ID As Int32 = WH_OutputDocH.Get_WH_Fix_OutputDocHType_ID(RowID_)
            ' An AutoDocID of -1 means no document is linked, so there is nothing to show.
            Dim AutoDocID_ As Int64 = WH_OutputDocH.Get_AutoDocID(RowID_)
            If AutoDocID_ = -1 Then Exit Sub
            Select Case WH_Fix_OutputDocHType_ID
                Case 1
                    Exit Sub
                Case 12
                    Exit Sub
                Case 13
                    ' The linked document opens non-modally in LookUp mode, so it can be viewed
                    ' but not edited from here.
                    With New SL_FrmNewInvoiceH()
                        .RowID_ = AutoDocID_
                        .FormMode_ = Enums.FrmNewEditModes.LookUp
                        .Show()
                    End With

                Case 2
                    With New PR_FrmNewInvoiceReturnH()
                        .RowID_ = AutoDocID_
                        .FormMode_ = Enums.FrmNewEditModes.LookUp
                        .Show()
                    End With

                Case Else
            End Select
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnRemoveAutoDocID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAutoDocID.Click
        Try

            If CanEdit(True) = False Then
                Exit Sub
            End If
            ' Passing -1 removes the link; the info box is cleared only if the update succeeded.
            If UPDATE_AutoDocID(-1) = True Then
                txtAutoDocID_Info.Text = ""
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

    Private Sub ucfWH_Fix_OutputDocHType_selectedID_Changed() Handles ucfWH_Fix_OutputDocHType.selectedID_Changed
        Try
            ' The destination warehouse is hidden and reset to -1 on every type change and shown
            ' again only for type 12, so leaving type 12 always drops a chosen destination.
            lblWH_Warehouse_ID_To.Visible = False
            lblStartWH_Warehouse_ID_To.Visible = False
            ucfWH_Warehouse_ID_To.Visible = False
            ucfWH_Warehouse_ID_To.ID = -1
            Dim WH_Fix_OutputDocHType_ID As Double = ucfWH_Fix_OutputDocHType.ReturnId
            If WH_Fix_OutputDocHType_ID = 12 Then
                lblWH_Warehouse_ID_To.Visible = True
                lblStartWH_Warehouse_ID_To.Visible = True
                ucfWH_Warehouse_ID_To.Visible = True
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "SaveData , Validating_"

    Private Sub SaveData()
        If FormMode_ = Enums.FrmNewEditModes.Insert Then
            ' Permission 55005 is checked only for inserts; edits are gated by CanEdit inside
            ' Validating_.
            If ERP_DatabaseLayer.General.Functions.IsAccess(55005, True) = False Then
                Exit Sub
            End If
        End If
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                ' Insert mode with a stored RowID_ happens when the header was already saved once
                ' in this insert session, so it is updated rather than inserted twice.
                If RowID_ = -1 Then
                    If INSERT_() = False Then
                        Exit Sub
                    End If
                ElseIf RowID_ <> -1 Then
                    If UPDATE_() = False Then
                        Exit Sub
                    End If
                End If
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(Enums.FrmNewEditModes.LookUp)
                ' In workflow mode the new-header button is hidden after the first save, so only
                ' one header can be made.
                If WorkflowMode = True Then btnNewHeader.Visible = False

            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then
                    Exit Sub
                End If
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(Enums.FrmNewEditModes.LookUp)

        End Select
        ' A visible calling selection form is reloaded; after an edit its grid is also moved back
        ' to the row with this RowID_.
        If IsNothing(CalledForm_) = False Then
            If TypeOf (CalledForm_) Is WH_FrmSelectOutputDocH Then
                Dim frm As WH_FrmSelectOutputDocH = CalledForm_
                If frm.Visible = True Then
                    frm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
        ' In workflow mode the cartable is reloaded and its grid is moved to the row of the
        ' current process step.
        If Me.WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub
    Private Function Validating_() As Boolean
        Dim Table As New Warehouse.WH_OutputDocH
        Dim Table_Detail As New Warehouse.WH_OutputDocD
        ' The text boxes are normalized and rewritten before any check, so the cleaned text stays
        ' even if validation then fails.
        txtDocNo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        ' The destination warehouse only counts for type 12; for any other type it is cleared
        ' before the checks and the save.
        If ucfWH_Fix_OutputDocHType.ReturnId <> 12 Then ucfWH_Warehouse_ID_To.ID = -1

#Region "CanInsert, EditData"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                If CanInsert(True) = False Then
                    Return False
                End If
            Case Enums.FrmNewEditModes.Edit
                If CanEdit(True) = False Then
                    Return False
                End If
        End Select
#End Region

        ' Checks run in a fixed order; the first one that fails shows its message, focuses the
        ' offending control and returns False.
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

        If ucfWH_Fix_OutputDocHType.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("نوع حواله را انتخاب کنید", "خطا")
            ucfWH_Fix_OutputDocHType.Focus()
            Return False
        End If

        ' Only the organization-unit destination has a required selection; a person destination
        ' passes without a check here.
        Select Case cboWH_Fix_OutputDocHDestination.SelectedValue
            Case Enums.WH_Fix_OutputDocHDestination.HO_OrganizationChart
                If ucfHO_OrganizationChart.ReturnId = -1 Then
                    WelmeviaLibrary.Msg.Err("واحد تحویل گیرنده را انتخاب کنید", "خطا")
                    ucfHO_OrganizationChart.Focus()
                    Return False
                End If
            Case Enums.WH_Fix_OutputDocHDestination.GN_Person_GN_Fix_PersonType
        End Select

        If ucfWH_Fix_OutputDocHType.ReturnId = 12 Then
            If ucfWH_Warehouse_ID_To.ReturnId = -1 Then
                WelmeviaLibrary.Msg.Err("انبار مقصد را انتخاب کنید", "خطا")
                ucfWH_Warehouse_ID_To.Focus()
                Return False
            End If
            ' Source and destination must differ, so warehouse 5 to warehouse 5 is rejected.
            If ucfWH_Warehouse_ID_To.ReturnId = ucfWH_Warehouse.ReturnId Then
                WelmeviaLibrary.Msg.Err("انبار مقصد و انبار مبدا نمیتوانند یکی باشند", "خطا")
                ucfWH_Warehouse_ID_To.Focus()
                Return False
            End If
        End If

        If txtDocNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Three number checks work together: "abc" fails IsNumeric, "0" fails the positive test,
        ' and "12.5" passes both but is stopped by the decimal-point test.
        If IsNumeric(txtDocNo.Text) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If (CDec(txtDocNo.Text) <= 0) Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If txtDocNo.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If


        ' Test_Date returns a message when the date is invalid, and that message is shown as the
        ' error.
        If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' The number must be unique within the chosen warehouse, leaving out this row itself, so
        ' the same number may appear in another warehouse.
        If (Table.IsUnique_DocNo(txtDocNo.Text, ucfWH_Warehouse.ReturnId, RowID_) = False) Then
            WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Once the header has detail rows, its warehouse is fixed to the stored one and cannot be
        ' changed.
        If Table_Detail.Get_Count_RowID(RowID_) > 0 Then
            If (ucfWH_Warehouse.ReturnId <> Table.Get_WH_Warehouse_ID(RowID_)) Then
                WelmeviaLibrary.Msg.Err("این برگه دارای جزئیات می باشد امکان ویرایش انبار وجود ندارد", "خطا")
                ucfWH_Warehouse.Focus()
                Return False
            End If
        End If

        Return True
    End Function

#End Region
End Class
