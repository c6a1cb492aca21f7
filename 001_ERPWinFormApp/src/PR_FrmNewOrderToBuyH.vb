' Edits the header of an order-to-buy record and lists its detail lines in a grid below it. The
' header follows a cycle: the new or edit button unlocks the fields through Set_FormMode_Header,
' save runs Validating_ and then INSERT_ or UPDATE_ in one SQL transaction, and exit either closes
' the form or, while CancelMode_ is set, restores the header and locks it again. RowID_ links all
' of it: -1 means no saved header, and the detail grid, the linked pre-invoice and the detail
' dialogs all use it as the header id. Fill_Grid reloads the details and the total, and each save
' refreshes the calling selection form or the workflow cartable. In workflow mode a save also
' writes a result to the current workflow process step.
Imports ERP_Common
Imports ERP_WinFormApp.General
Imports ERP_WinFormApp.Workflow

Public Class PR_FrmNewOrderToBuyH
    ''' <summary>
    ''' The caller sets this before the form is shown, and FormLoadEvents branches on it.
    ''' Set_FormMode_Header changes only controls and never this field, so a form opened as New_
    ''' stays New_ after its header is saved and the edit button is pressed.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.New_
    ''' <summary>
    ''' The saved header id, or -1 while no header exists. INSERT_ sets it, and btnNewHeader_Click
    ''' resets it to -1.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' SaveData refreshes this form only when it is a visible PR_FrmSelectOrderToBuyH; for any
    ''' other form type nothing is done.
    ''' </summary>
    Public CalledForm_ As Form = Nothing '" مشخص کردن فرم فراخوانی کننده ، برای بروز رسانی گرید و نمایش خودکار رکورد جدید اضافه شده
    ''' <summary>
    ''' When True, the exit button reverts the unsaved header edits and its caption shows the cancel
    ''' text. When False, the exit button closes the form.
    ''' </summary>
    Private CancelMode_ As Boolean = False 'آیا کلید لغو فشرده شده است
    ''' <summary>
    ''' Id of the detail row that was current before Fill_Grid rebinds the grid. It is -1 when no
    ''' row was current, and Fill_Grid uses it to select that row again.
    ''' </summary>
    Private current_RowID As Int64 = -1

    ''' <summary>
    ''' Id of the selected vendor link row, or -1 when none is chosen. Validating_ refuses to save
    ''' while it is -1.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1

    '==============================================================

    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Holds the process step id and function type. INSERT_, UPDATE_ and SaveData read these values
    ''' when WorkflowMode is True.
    ''' </summary>
    Public WF_WorkParams_ As New WF_WorkParams

    ''' <summary>
    ''' Starts a new header. The fields and the vendor are cleared, and RowID_ drops to -1 before
    ''' Fill_Grid runs, so the grid reloads for no header. The detail panel stays disabled until the
    ''' header is saved.
    ''' </summary>
    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click
        CLEAR_DATA_()
        RowID_ = -1
        Fill_Grid()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True

        CancelMode_ = True
        btnExit.Text = "انصراف"

        Set_FormMode_Header(Enums.FrmNewEditModes.New_)

        ' If fetching the next number fails, the box stays empty and Validating_ reports it when
        ' the user saves.
        Show_New_DocNo()
        ' Today's Persian date is the default. It stays editable because Set_FormMode_Header(New_)
        ' has enabled the date button.
        ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFDate.TabStop = False

        btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()
    End Sub

    ''' <summary>
    ''' Unlocks the loaded header without reloading it, so the fields keep their current values. A
    ''' later cancel calls SHOW_INFO_ to restore the stored values.
    ''' </summary>
    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True

        CancelMode_ = True
        btnExit.Text = "انصراف"

        Set_FormMode_Header(Enums.FrmNewEditModes.Edit)

        ucFDate.TabStop = False

        txtRowDesc.Focus()
    End Sub

    ''' <summary>
    ''' While no edit is pending this closes the form. Otherwise it undoes the pending header edit
    ''' according to FormMode_.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then
            Me.Close()
            Exit Sub
        End If

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NothingMode
                Exit Select

            Case Enums.FrmNewEditModes.New_
                btnSaveHeader.Enabled = False

                btnNewHeader.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                ' RowID_ tells whether a header exists. Example: a form opened as New_ saves
                ' header 15, then the user presses edit and cancels. FormMode_ is still New_ and
                ' RowID_ is 15, so the else branch reloads record 15. After pressing new, RowID_
                ' is -1 and everything is cleared.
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

                Set_FormMode_Header(Enums.FrmNewEditModes.NothingMode)

            ' Reached only when the form was opened in Edit mode, so a saved header always exists
            ' and is reloaded from the database.
            Case Enums.FrmNewEditModes.Edit
                btnSaveHeader.Enabled = False

                btnEditHeader.Enabled = True

                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                SHOW_INFO_()

                Set_FormMode_Header(Enums.FrmNewEditModes.NothingMode)

        End Select
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape goes through btnExit, so it cancels a pending edit or closes the form. Insert adds a
    ''' detail line only while btnAdd is visible. F2 and F3 do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert
                If btnAdd.Visible = True Then btnAdd.PerformClick()

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter in these boxes moves focus like Tab. Marking the key handled and suppressed keeps the
    ''' box from receiving the Enter itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
txtRowDesc.KeyDown, txtDocNo.KeyDown, txtConditions.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Guards against an empty grid before jumping to the first or last row.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click goes through btnEdit, so it uses the same row checks as the edit button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub

    ''' <summary>
    ''' Only the Count_DocD column button does anything. It opens the component viewer for the
    ''' current detail row when that row's count is above zero.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Select Case e.Column.Key.ToUpper
            Case "Count_DocD".ToUpper
                ' This local RowID_ hides the form's field and holds the id of the detail row, not
                ' the header.
                Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
                Dim Count_DocD As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("Count_DocD").Value, 0)
                If Count_DocD <= 0 Then Exit Sub
                Using View_ As New PR_FrmViewOrderToBuyD_Components
                With View_
                    .RowID_ = RowID_
                    .CalledForm_ = Me
                    .ShowDialog()
                End With
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' The person picker is limited to the vendor type. On a selection, the link id is stored and
    ''' its code and name are looked up for display. Any exception is caught and nothing is shown.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Using SelectFrm As New GN_FrmReturnPerson_PersonType
            With SelectFrm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = obj.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = obj.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtConditions.Focus()
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting the id back to -1 makes Validating_ refuse to save until another vendor is chosen.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Links a pre-invoice to the saved header RowID_. On success UPDATE_PR_BeforeInvoiceH_ID has
    ''' also copied the pre-invoice lines into this order, so the grid is reloaded and moved to the
    ''' last row.
    ''' </summary>
    Private Sub btnSelectPR_BeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectPR_BeforeInvoiceH.Click
        Try
            If GN_Validation.CanEdit(True) = False Then Exit Sub
            Using SelectFrm As New PR_FrmReturnBeforeInvoiceH_ForOrderToBuyH
            With SelectFrm
                .PR_OrderToBuyH_ID_ = RowID_
                .ShowDialog()
                If .IsSelected = True Then
                    If UPDATE_PR_BeforeInvoiceH_ID(.ReturnRowID) = True Then
                        Show_PR_BeforeInvoiceH_Info(.ReturnRowID)
                        Fill_Grid()
                        If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                    End If
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRemovePR_BeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemovePR_BeforeInvoiceH.Click
        Try
            If GN_Validation.CanEdit(True) = False Then Exit Sub
            ' -1 is stored as the link. The info label is cleared only when that update commits.
            If UPDATE_PR_BeforeInvoiceH_ID(-1) = True Then txtPR_BeforeInvoiceH_Info.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The linked pre-invoice id is read from the database, not from the label. The pre-invoice
    ''' opens modeless in View mode, and nothing happens when no link is stored.
    ''' </summary>
    Private Sub btnViewPR_BeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewPR_BeforeInvoiceH.Click
        Try
            Dim PR_BeforeInvoiceH_ID As Int64 = -1
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH
            PR_BeforeInvoiceH_ID = obj.Get_PR_BeforeInvoiceH_ID(RowID_)
            If PR_BeforeInvoiceH_ID = -1 Then Exit Sub

            Dim Frm As New PR_FrmNewBeforeInvoiceH
            With Frm
                .RowID_ = PR_BeforeInvoiceH_ID
                .FormMode_ = Enums.FrmNewEditModes.View
                .Show()
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' RowID_ and the document number are copied before the appendix form opens. That form is
    ''' modeless and receives this form's FormMode_.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        Dim TempRowID As Int64 = RowID_
        Dim TempDocNo As String = txtDocNo.Text
        Dim SelectFrm As New GN_FrmSelectAppendix
        With SelectFrm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.Pr_OrderToBuyH
            .DocumentID_ = TempRowID
            .DocumentInfo_ = "ضمائم مربوط به دستور خرید به شماره : " & TempDocNo
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With
    End Sub

    '=======================================================================================================

    Private Sub SaveData()
        ' New headers also need the access right with this numeric code; edits skip this check.
        If FormMode_ = Enums.FrmNewEditModes.New_ AndAlso _
        ERP_DatabaseLayer.General.Functions.IsAccess(59012, True) = False Then Exit Sub

        If Validating_() = False Then Exit Sub
        ' FormMode_ is the mode the form was opened in. In a New_ form, RowID_ decides between
        ' insert and update: it is -1 before the first save and the saved id after it.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                If RowID_ = -1 Then
                    If INSERT_() = False Then Exit Sub
                ElseIf RowID_ <> -1 Then
                    If UPDATE_() = False Then Exit Sub
                End If

                btnSaveHeader.Enabled = False

                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                Set_FormMode_Header(Enums.FrmNewEditModes.NothingMode)

                ' In workflow mode the new button is hidden after a save, so this form cannot
                ' start another header.
                If WorkflowMode = True Then
                    btnNewHeader.Visible = False
                End If

            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub

                btnSaveHeader.Enabled = False

                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                Set_FormMode_Header(Enums.FrmNewEditModes.NothingMode)

        End Select

        ' The caller's grid is reloaded. In Edit mode the edited header row is found and selected
        ' again by RowID_.
        If IsNothing(CalledForm_) = False Then
            If TypeOf (CalledForm_) Is PR_FrmSelectOrderToBuyH Then
                Dim FM As PR_FrmSelectOrderToBuyH = CalledForm_
                If FM.Visible = True Then
                    FM.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        FM.GridEX1.Find(FM.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

        ' The cartable grid is reloaded and its current workflow step is selected again by the
        ' step id.
        If WorkflowMode = True AndAlso WF_FrmCartable.Visible = True Then
            WF_FrmCartable.Fill_Grid()
            WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
        End If

    End Sub

    '=======================================================================================================

    Private Function Validating_() As Boolean
        ' The text is normalised first (trimmed, extra blanks removed, then passed through
        ' GetFarsi) and written back to the boxes. The values that are checked and saved are then
        ' the same as the ones on screen.
        Dim obj As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH
        Dim obj_D As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        ' The insert or edit permission check depends on the mode the form was opened in.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                If GN_Validation.CanInsert(True) = False Then Return False

            Case Enums.FrmNewEditModes.Edit
                If GN_Validation.CanEdit(True) = False Then Return False
        End Select

        If GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1 Then
            WelmeviaLibrary.Msg.Err("فروشنده را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()
            Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If


        ' The document number must pass three checks: numeric, within 1 to Long.MaxValue, and
        ' without a decimal point. "0" and "-5" fail the range check. "12.0" passes the first two
        ' checks and fails the third.
        If IsNumeric(txtDocNo.Text) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If


        If CType(txtDocNo.Text, Decimal) <= 0 OrElse CType(txtDocNo.Text, Decimal) > Long.MaxValue Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If


        If txtDocNo.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If


        ' Test_Date returns an empty string for a valid date and an error message otherwise, so
        ' the same call supplies the message text.
        If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        ' The number must be unique among other headers. Passing RowID_ lets an edited header keep
        ' its own number, and a new header passes -1.
        If obj.IsUnique_DocNo(txtDocNo.Text, Me.RowID_) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        Return True
    End Function

    '===============================================================
    Private Function INSERT_() As Boolean
        ' Each database step adds to the shared error object. Any failed step jumps to ExitError,
        ' which skips the commit, and the message is shown once at the end.
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim connSQL As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            connSQL.Open()
            Dim tr As SqlClient.SqlTransaction
            tr = connSQL.BeginTransaction
            ' The new row is marked with a fresh unique identifier so its generated id can be read
            ' back, because Insert_ returns only success or failure.
            Dim NewUniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH(tr, connSQL)
            If obj.Insert_(GN_Person_GN_Fix_PersonType_ID_Vendor_, txtDocNo.Text, ucFDate.Value, txtConditions.Text, txtRowDesc.Text, NewUniqueIdentifier) = False Then GoTo ExitError
            Dim LastRowID As Int64 = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_OrderToBuyH", NewUniqueIdentifier)
            ' RowID_ is assigned here, before the workflow checks and the commit. It is set back to
            ' -1 below when INSERT_ returns False, so the next save inserts the header again.
            RowID_ = LastRowID

            ' A workflow step takes one record only. If the step already has a RecordRowID, the
            ' insert is refused. Otherwise the new id is written to the step and the step is
            ' confirmed, in the same transaction as the header.
            If WorkflowMode = True Then
                Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, connSQL)
                Dim dt As DataTable = objWF_ProcessStep.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dt.Rows.Count > 0 Then
                    Dim RecordRowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("RecordRowID"), -1)
                    If RecordRowID <> -1 Then
                        PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbNewLine & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        GoTo ExitError
                    End If
                End If
                If objWF_ProcessStep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, LastRowID) = False Then GoTo ExitError
                If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Confirm) = False Then GoTo ExitError

            End If


            ' The header and the workflow step updates become permanent together, and only at this
            ' commit.
            tr.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
' Reached after a commit and from every failure path. Closing the connection while its transaction
' is uncommitted rolls that transaction back.
ExitError:
        If connSQL.State = ConnectionState.Open Then connSQL.Close()

        If result = False Then
            RowID_ = -1
            PublicVariables.Err_.MsgErr()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Updates the header in one transaction. In workflow mode it also writes the step result in
    ''' the same transaction.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim connSQL As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            connSQL.Open()
            Dim tr As SqlClient.SqlTransaction
            tr = connSQL.BeginTransaction
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH(tr, connSQL)
            If obj.Update_(Me.RowID_, GN_Person_GN_Fix_PersonType_ID_Vendor_, txtDocNo.Text, ucFDate.Value, txtConditions.Text, txtRowDesc.Text) = False Then GoTo ExitError

            If WorkflowMode = True Then
                Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, connSQL)
                ' The step result depends on the function type: Submit gives Confirm, Reject gives
                ' Reject, and any other type keeps the default Reject.
                Dim WF_Fix_ProcessStepResult As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.Reject
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.Submit
                        WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.Confirm
                    Case Enums.WF_Fix_FunctionType.Reject
                        WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.Reject
                End Select

                If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult) = False Then GoTo ExitError
            End If

            tr.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
ExitError:
        If connSQL.State = ConnectionState.Open Then connSQL.Close()

        ' The error message is shown only when the update or its workflow step failed.
        If result = False Then _
        PublicVariables.Err_.MsgErr()
        Return result
    End Function
    '===============================================================

    Private Sub SHOW_INFO_()
        ' Loads header RowID_ into the controls and reloads the detail grid. When no row matches,
        ' the controls keep their old values and the vendor lookups use the current vendor id.
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH
            Dim dt As New DataTable
            dt = obj.Select_By_RowID(Me.RowID_)
            If dt.Rows.Count > 0 Then
                GN_Person_GN_Fix_PersonType_ID_Vendor_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("GN_Person_GN_Fix_PersonType_ID_Vendor"), -1)
                ucFDate.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FDate"), "")
                txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("DocNo"), "")
                txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("Conditions"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
                ' The total is formatted with group separators, so 1234567 shows as "1,234,567". A
                ' null total shows as "-1".
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
                Show_PR_BeforeInvoiceH_Info(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("PR_BeforeInvoiceH_ID"), -1))
            End If

            ' The vendor code and name are looked up from the vendor id loaded just above.
            Dim objGN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = objGN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
            txtGN_Person_ID_N_Vendor.Text = objGN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)

            Fill_Grid()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If result = False Then : PublicVariables.Err_.MsgErr() : End If
    End Sub

    ''' <summary>
    ''' Refreshes only the total box from the stored header, leaving the other fields as they are.
    ''' </summary>
    Public Sub SHOW_INFO_Summurize()
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH
            Dim dt As New DataTable
            dt = obj.Select_By_RowID(Me.RowID_)
            If dt.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
            End If
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If result = False Then : PublicVariables.Err_.MsgErr() : End If
    End Sub

    ''' <summary>
    ''' Remembers the current detail row, rebinds the grid to the details of RowID_, selects that
    ''' row again, and then refreshes the total. Other code that changes detail lines calls this to
    ''' update the grid.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim dt As New DataTable
        Set_current_RowID()

        Dim objPR_OrderToBuyD As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD
        dt = objPR_OrderToBuyD.Select_All(RowID_, "")
        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

        SHOW_INFO_Summurize()
    End Sub

    ''' <summary>
    ''' Leaves -1 when the grid has no current row or the current row has a negative index, such as
    ''' a header or new-row position.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Sets the input limits, then configures the controls by FormMode_. User access, grid style
    ''' and workflow settings are applied after the mode branch.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtConditions.MaxLength = 500
        txtDocNo.MaxLength = 20

        Dim FormName As String = "دستور خرید"

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                Me.Text = "افزودن " & FormName
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.NothingMode)
                ' The button is enabled just above so that pressing it starts a blank header, as
                ' if the user had clicked it.
                btnNewHeader.PerformClick()

            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & FormName
                btnSaveHeader.Enabled = False
                SHOW_INFO_()
                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.NothingMode)

            ' View mode locks the header fields and the vendor, pre-invoice and detail buttons.
            ' The detail panel stays enabled so the grid can still be browsed.
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & FormName
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False
                ucFDate.ButtonEnabled = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = Color.FromKnownColor(KnownColor.Info)

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = Color.FromKnownColor(KnownColor.Info)

                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = Color.FromKnownColor(KnownColor.Info)

                SHOW_INFO_()
                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Visible = False
                btnSaveHeader.Visible = False
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False

                btnSelectPR_BeforeInvoiceH.Enabled = False
                btnRemovePR_BeforeInvoiceH.Enabled = False

                Set_FormMode_Header(Enums.FrmNewEditModes.NothingMode)

                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False

                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False

        End Select

        ' The form cannot be shrunk below the size it has at load.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

        ' Runs last, after the mode branches; in New_ mode it leaves on the save button that
        ' btnNewHeader_Click enabled.
        If WorkflowMode = True Then
            Set_WorkflowMode()
        End If
    End Sub

    ''' <summary>
    ''' New_ and Edit unlock the same controls; NothingMode locks them and shades them with the Info
    ''' colour. txtDocNo's TabStop is set only in NothingMode, so after that it stays off.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As Enums.FrmNewEditModes)
        Select Case _FormModeHeader
            Case Enums.FrmNewEditModes.New_
                ucFDate.ButtonEnabled = True

                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True

                txtRowDesc.ReadOnly = False

                txtRowDesc.TabStop = True

                txtRowDesc.BackColor = Color.FromKnownColor(KnownColor.Window)

                txtDocNo.ReadOnly = False


                txtDocNo.BackColor = Color.FromKnownColor(KnownColor.Window)


                txtConditions.ReadOnly = False

                txtConditions.TabStop = True
                txtConditions.BackColor = Color.FromKnownColor(KnownColor.Window)

            Case Enums.FrmNewEditModes.Edit
                ucFDate.ButtonEnabled = True

                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True

                txtRowDesc.ReadOnly = False

                txtRowDesc.TabStop = True

                txtRowDesc.BackColor = Color.FromKnownColor(KnownColor.Window)

                txtDocNo.ReadOnly = False


                txtDocNo.BackColor = Color.FromKnownColor(KnownColor.Window)


                txtConditions.ReadOnly = False

                txtConditions.TabStop = True
                txtConditions.BackColor = Color.FromKnownColor(KnownColor.Window)

            Case Enums.FrmNewEditModes.NothingMode
                ucFDate.ButtonEnabled = False

                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False

                txtRowDesc.BackColor = Color.FromKnownColor(KnownColor.Info)

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = Color.FromKnownColor(KnownColor.Info)


                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = Color.FromKnownColor(KnownColor.Info)

        End Select
    End Sub

    ''' <summary>
    ''' Clears the header fields, the vendor id and the pre-invoice label, and resets the total to
    ''' "0". RowID_ and the date are left to the callers.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
        txtConditions.Text = ""
        txtDocNo.Text = ""
        txtSumItemTot.Text = "0"
        txtPR_BeforeInvoiceH_Info.Text = ""
    End Sub

    ''' <summary>
    ''' Fills in the next document number. Any failure is caught and leaves the box unchanged.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH
            txtDocNo.Text = obj.Get_New_DocNo.ToString
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs in one transaction. It stores the pre-invoice link on header RowID_, then adds one
    ''' order detail line for each line of that pre-invoice. Each line copies the good, technical
    ''' number, unit, quantity and unit price, with an empty description and a fresh unique
    ''' identifier. Example: a pre-invoice with 3 lines gives 3 Insert_ calls. If the second one
    ''' fails, nothing is committed.
    ''' </summary>
    Private Function UPDATE_PR_BeforeInvoiceH_ID(ByVal PR_BeforeInvoiceH_ID_ As Int64) As Boolean
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim connSQL As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            connSQL.Open()
            Dim tr As SqlClient.SqlTransaction
            tr = connSQL.BeginTransaction
            Dim objPR_OrderToBuyH As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH(tr, connSQL)
            Dim objPR_OrderToBuyD As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD(tr, connSQL)
            Dim objPR_BeforeInvoiceD As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(tr, connSQL)

            ' The link is written first, so a failed copy of the lines also discards the link.
            If objPR_OrderToBuyH.Update_PR_BeforeInvoiceH_ID(Me.RowID_, PR_BeforeInvoiceH_ID_) = False Then GoTo ExitError

            Dim dt As DataTable = objPR_BeforeInvoiceD.Select_All(PR_BeforeInvoiceH_ID_, "")

            For i As Integer = 0 To dt.Rows.Count - 1
                If objPR_OrderToBuyD.Insert_(Me.RowID_, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("CM_Good_ID"), -1), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("CM_GoodTechnicalNoH_ID"), -1), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("CM_MeasureUnit_ID"), -1), -1, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("Quantity"), -1), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("UnitPrice"), 0), "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString()) = False Then GoTo ExitError
            Next
            tr.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
ExitError:
        If connSQL.State = ConnectionState.Open Then connSQL.Close()

        If result = False Then : PublicVariables.Err_.MsgErr() : End If
        Return result
    End Function

    ''' <summary>
    ''' Shows the pre-invoice number and date in the label. When no pre-invoice row matches, the
    ''' label keeps its old text.
    ''' </summary>
    Private Sub Show_PR_BeforeInvoiceH_Info(ByVal PR_BeforeInvoiceH_ID_ As Int64)
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH
            Dim dt As New DataTable
            dt = obj.Select_By_RowID(PR_BeforeInvoiceH_ID_)
            If dt.Rows.Count > 0 Then
                Dim FDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FDate"), "")
                Dim DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("DocNo"), "")
                txtPR_BeforeInvoiceH_Info.Text = "پیش فاکتور خرید شماره " & DocNo & " بتاریخ " & FDate

            End If
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If result = False Then : PublicVariables.Err_.MsgErr() : End If
    End Sub

    '==================================================================================
    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            ' In workflow mode saving starts disabled; the user must press the new or edit header
            ' button, which enables it again. In New_ mode the load has pressed it already.
            If FormMode_ <> Enums.FrmNewEditModes.New_ Then Me.btnSaveHeader.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the shared grid style. Any failure is ignored so that loading continues.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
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

    ''' <summary>
    ''' Opens the detail form modally for header RowID_ and passes this form as CalledForm_.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Using AddFrm As New PR_FrmNewOrderToBuyD
        With AddFrm
            .CalledForm_ = Me
            .PR_OrderToBuyH_ID_ = Me.RowID_
            .ShowDialog()
        End With
        End Using
    End Sub
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' This local RowID_ is the selected detail row's id, not the header id.
        Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Using EditFrm As New PR_FrmNewOrderToBuyD
        With EditFrm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = RowID_
            .ShowDialog()
        End With
        End Using

    End Sub

    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' Opens the detail form modally in View mode, using the current row's id.
        Using ViewFrm As New PR_FrmNewOrderToBuyD
        With ViewFrm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()

    End Sub

    ''' <summary>
    ''' Deletes every selected detail row in one transaction. It first checks the delete permission,
    ''' a non-empty selection and the user's confirmation. The first failed delete moves the grid to
    ''' that row and skips the commit. Example: 5 rows are selected and the third fails, so none are
    ''' removed and the error is shown.
    ''' </summary>
    Private Sub DeleteRecord()
        If GN_Validation.CanDelete(True) = False Then Exit Sub
        Dim SelectedRowCount As Integer = GridEX1.SelectedItems.Count
        If SelectedRowCount = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim connSQL As New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim DeleteCount As Integer = 0

        ' The progress bar advances one step per selected row and is hidden again at the end.
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRowCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            connSQL.Open()
            Dim tr As SqlClient.SqlTransaction

            tr = connSQL.BeginTransaction

            Dim objDelete As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD(tr, connSQL)
            For Each ItemSelected As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ItemSelected.GetRow.Cells("RowID").Value, -1)
                If objDelete.Delete_(RowID_) = True Then


                    DeleteCount += 1
                Else
                    GridEX1.MoveTo(ItemSelected.GetRow)
                    GoTo ExitError

                End If
                ProgressBarItem1.Value += 1

                ' Lets the progress bar repaint between deletes while the transaction is still
                ' open.
                My.Application.DoEvents()
            Next
            tr.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
ExitError:

        If connSQL.State = ConnectionState.Open Then connSQL.Close()

        ' The grid is reloaded and the count reported only after a commit that removed at least
        ' one row.
        If result = True Then
            If DeleteCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeleteCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub

End Class
