' Handles the header of a sale pre-invoice form: button and key events move it between new, edit
' and view modes, and SaveData validates the header and writes it inside one SQL transaction.
' RowID_ holds the saved header's id, with -1 meaning nothing is saved yet. That value decides
' between insert and update, and whether the increase and decrease forms open at all. CancelMode_
' and FormMode_ together decide whether the exit button closes the form or rolls the header back
' to view mode. When WorkflowMode is on, a save also updates the workflow process step in the same
' transaction and refreshes the cartable.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General
Partial Public Class SL_FrmNewBeforeInvoiceH
    Inherits System.Windows.Forms.Form

#Region "Form Header"
    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click

        ' Starts a blank header. RowID_ is reset to -1 so SaveData inserts rather than updates.
        ' The detail panel stays disabled until the header has been saved and has an id.
        CLEAR_DATA_()

        RowID_ = -1

        ' Reloads the detail grid now that RowID_ is -1, so lines from the previously shown header
        ' do not remain visible.
        Fill_Grid()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True

        ' Setting CancelMode_ turns the exit button into a cancel button, so btnExit_Click
        ' restores the previous state instead of closing the form.
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.NewMode)

        ' Proposes a document number and defaults the date to today's Persian date. Both can still
        ' be changed before Validating_ checks them.
        Show_New_DocNo()
        ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFDate.TabStop = False
        ' Focus starts on the customer picker, which then passes focus to the marketer picker and
        ' then to the expiration days box.
        btnSelect_GN_Person_GN_Fix_PersonType_Customer.Focus()
    End Sub

    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click

        ' Reconfigures the sale-centre and delivery-place lookup controls before the header
        ' becomes editable.
        Set_ucf_Properties_ucfSL_SaleCenter()
        Set_ucf_Properties_ucfSL_DeliveryPlace()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True

        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.EditMode)
        ucFDate.TabStop = False
        txtRowDesc.Focus()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' With no pending new or edit operation, exit simply closes the form; otherwise it cancels
        ' and leaves the form open.
        If Not CancelMode_ Then
            Me.Close()
        Else
            Select Case FormMode_
                ' Cancelling an edit discards the typed changes by reloading the stored header
                ' through SHOW_INFO_.
                Case FrmNewEditModes.EditMode
                    btnSaveHeader.Enabled = False
                    btnEditHeader.Enabled = True
                    PanelDetail.Enabled = True
                    CancelMode_ = False
                    btnExit.Text = "خروج"

                    SHOW_INFO_()
                    Set_FormMode_Header(FrmNewEditModes.ViewMode)

                Case FrmNewEditModes.NewMode
                    btnSaveHeader.Enabled = False
                    btnNewHeader.Enabled = True
                    CancelMode_ = False
                    btnExit.Text = "خروج"
                    ' A new header that was never saved is wiped completely. If RowID_ already
                    ' holds an id, the stored record is reloaded and the detail panel is
                    ' re-enabled.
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
                    Set_FormMode_Header(FrmNewEditModes.ViewMode)

                Case Else
                    ' In view mode with CancelMode_ set, nothing is restored.
                    Exit Sub
            End Select
        End If
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Form settings are saved on every close path, including Escape and the exit button.
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape goes through btnExit, so it cancels an open new or edit operation before
                ' it can close the form.
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
            Case Keys.Insert
                ' Insert triggers the add button only when it is visible, so keyboard users cannot
                ' reach a hidden action.
                If btnAdd.Visible Then
                    btnAdd.PerformClick()
                End If
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
    txtExpirationDate.KeyDown, txtExpirationDays.KeyDown, txtDocNo.KeyDown, txtConditions.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            ' Enter moves focus to the next control like Tab. Suppressing the key press stops it
            ' from also reaching the text box.
            Case Keys.Enter, Keys.Return
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Form Detail"
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Both checks avoid moving the cursor on an empty grid.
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
        ' A double click behaves exactly like the edit button, including any checks that button
        ' makes.
        btnEdit.PerformClick()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' These guards leave the handler when the grid is empty, no row is current, or the current
        ' row has a negative index.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Column keys are compared in upper case, so a key such as "count_docd" still matches.
        Dim ColKey As String = e.Column.Key.ToUpper
        Select Case ColKey
            Case "Count_DocD".ToUpper
                ' RowID falls back to -1 and the count falls back to 0 when a cell is empty or not
                ' numeric. A count of 0 therefore opens no component view.
                Dim RowID As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
                Dim tmpCount As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("Count_DocD").Value, 0)
                If tmpCount <= 0 Then Exit Sub

                ' The component viewer is modal and disposed when it closes. It receives this form
                ' as its caller.
                Using frm As New SL_FrmViewBeforeInvoiceD_Components
                With frm
                    .RowID_ = RowID
                    .CalledForm_ = Me
                    .ShowDialog()
                End With
                End Using
        End Select
    End Sub

#End Region

#Region "Customer/Marketer"

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            Using Frm As New GN_FrmReturnPerson_PersonType
            With Frm
                ' The picker is limited to customer person types. Cancelling leaves the current
                ' customer untouched.
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Customer
                .ShowDialog()

                If Not .IsSelected Then Exit Sub
                Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
                Dim tmpRowCode As String = obj.Get_RowCode(.ReturnRowID)
                Dim tmpPersonName As String = obj.Get_GN_Person_ID_N(.ReturnRowID)
                ' Only the returned row id is saved for later; the code and name are looked up
                ' just for display. Validating_ rejects a save while this id is -1.
                GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = tmpRowCode
                txtGN_Person_ID_N_Customer.Text = tmpPersonName
                ' Passes focus on to the marketer picker so the header can be filled in order.
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Focus()
            End With
            End Using
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        ' -1 marks "no customer", which Validating_ reports as an error on save.
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using Frm As New GN_FrmReturnPerson_PersonType
            With Frm
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()

                If Not .IsSelected Then Exit Sub
                ' The marketer id is passed to insert and update as it stands. Validating_ does
                ' not check it, so -1 is saved when no marketer is chosen.
                GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
                txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = obj.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                txtGN_Person_ID_N_Marketer.Text = obj.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                txtExpirationDays.Focus()
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        ' Clearing the marketer leaves -1, which later saves go on to pass to the data layer.
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub

#End Region

#Region "ExpirationDate"

    Private Sub txtExpirationDays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExpirationDays.TextChanged
        ' The expiration date is recalculated whenever either the number of days or the document
        ' date changes, so the two always agree with the shown date.
        Calc_And_Show_ExpirationDate()
    End Sub

    Private Sub ucFDate_TextChenged() Handles ucFDate.TextChenged
        Calc_And_Show_ExpirationDate()
    End Sub

#End Region

#Region "SummurizeInfo"

    Private Sub btnDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscount.Click

        Using frm As New GN_FrmReturnPercentOrTot
        With frm
            ' The dialog receives the item total as the base for the percent-or-amount entry;
            ' non-numeric text gives a base of 0.
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            .ShowDialog()

            If Not .IsSelected Then Exit Sub
            ' The summary is refreshed only when the user confirmed the dialog and the discount
            ' update succeeded.
            If Not UPDATE_Discount(.PercentValue, .TotValue) Then Exit Sub

            SHOW_INFO_Summurize()
        End With
        End Using
    End Sub

    Private Sub btnTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTax.Click

        Using frm As New GN_FrmReturnPercentOrTot
        With frm
            ' Tax uses the same item total as its base and the same
            ' confirm-then-update-then-refresh order as the discount.
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            .ShowDialog()

            If Not .IsSelected Then Exit Sub
            If Not UPDATE_Tax(.PercentValue, .TotValue) Then Exit Sub

            SHOW_INFO_Summurize()
        End With
        End Using
    End Sub

    Private Sub btnSumInvoiceIncrease_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSumInvoiceIncrease.Click
        ' Increases belong to a saved header, so nothing opens while RowID_ is -1.
        If RowID_ = -1 Then Exit Sub

        Using Frm As New SL_FrmNewBeforeInvoiceIncrease
        With Frm
            .SL_BeforeInvoiceH_ID_ = RowID_
            .CalledForm_ = Me

            ' View mode opens the child read-only. Both new and edit mode open it in new mode, so
            ' header edits still allow adding increases.
            Select Case FormMode_
                Case FrmNewEditModes.ViewMode
                    .FormMode_ = FrmNewEditModes.ViewMode
                Case FrmNewEditModes.NewMode
                    .FormMode_ = FrmNewEditModes.NewMode
                Case FrmNewEditModes.EditMode
                    .FormMode_ = FrmNewEditModes.NewMode
            End Select
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnSumInvoiceDecrease_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSumInvoiceDecrease.Click
        ' Follows the same rules as the increase form: the header must be saved, and edit mode
        ' maps to new mode for the child.
        If RowID_ = -1 Then Exit Sub

        Using Frm As New SL_FrmNewBeforeInvoiceDecrease
        With Frm
            .SL_BeforeInvoiceH_ID_ = RowID_
            .CalledForm_ = Me

            Select Case FormMode_
                Case FrmNewEditModes.ViewMode
                    .FormMode_ = FrmNewEditModes.ViewMode
                Case FrmNewEditModes.NewMode
                    .FormMode_ = FrmNewEditModes.NewMode
                Case FrmNewEditModes.EditMode
                    .FormMode_ = FrmNewEditModes.NewMode
            End Select
            .ShowDialog()
        End With
        End Using
    End Sub

#End Region

#Region "Appendix"

    Private Sub btnGN_Appendix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' The id and document number are copied at click time and passed into the appendix caption
        ' and document link. A RowID_ of -1 is passed on unchanged.
        Dim mRowID As Long = RowID_
        Dim mDocNo As String = txtDocNo.Text

        ' The appendix form is modeless and not disposed here, so it stays open alongside this
        ' form and uses the current FormMode_.
        Dim frm As New GN_FrmSelectAppendix
        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.SL_BeforeInvoiceH
            .DocumentID_ = mRowID
            .DocumentInfo_ = "ضمائم مربوط به پیش فاکتور فروش به شماره : " & mDocNo
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "Save"

    Private Sub SaveData()
        ' Creating a new header requires an access check with a fixed permission code; edits skip
        ' this check.
        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(63012, True) Then Exit Sub
        End If

        If Not Validating_() Then Exit Sub

        ' The mode is captured before Set_FormMode_Header runs, so the caller refresh below still
        ' knows whether this save was an edit.
        Dim SavedMode_ As FrmNewEditModes = FormMode_
        Select Case FormMode_
            Case FrmNewEditModes.NewMode
                ' New mode updates instead of inserting once RowID_ holds an id, so a header that
                ' is already stored is not inserted twice.
                If RowID_ = -1 Then
                    If Not INSERT_() Then Exit Sub
                ElseIf RowID_ <> -1 Then
                    If Not UPDATE_() Then Exit Sub
                End If
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(FrmNewEditModes.ViewMode)
                ' In workflow mode a process step creates one record, so the new button is hidden
                ' after the first successful save.
                If WorkflowMode Then btnNewHeader.Visible = False

            Case FrmNewEditModes.EditMode
                If Not UPDATE_() Then Exit Sub
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(FrmNewEditModes.ViewMode)
        End Select

        ' Refreshes the selection list that opened this form, if it is still visible. After an
        ' edit the cursor returns to the edited row.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SL_FrmSelectBeforeInvoiceH Then
                Dim frm As SL_FrmSelectBeforeInvoiceH = CalledForm_
                If frm.Visible Then
                    frm.Fill_Grid()
                    If SavedMode_ = FrmNewEditModes.EditMode Then
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

        If WorkflowMode Then
            ' After saving in workflow mode, the visible cartable is reloaded and positioned on
            ' this process step.
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub

    Private Function Validating_() As Boolean
        Dim SL_BeforeInvoiceH As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH
        Dim SL_BeforeInvoiceD As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceD

        ' Extra blanks are removed and characters normalised before any check. The cleaned text is
        ' written back to the boxes, so users see exactly what gets saved.
        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        If GN_Person_GN_Fix_PersonType_ID_Customer_ = -1 Then
            WelmeviaLibrary.Msg.Err("مشتری را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Customer.Focus()
            Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' The document number must be numeric, greater than zero and free of a decimal point. For
        ' example "-3" fails the second check, and "12.0" passes the first two but fails the
        ' third.
        If Not IsNumeric(txtDocNo.Text) Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        If CDec(txtDocNo.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        If txtDocNo.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Expiration days follow the same three rules as the document number, so "0" and "7.5" are
        ' both rejected.
        If txtExpirationDays.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("مهلت اعتبار را وارد کنید", "خطا")
            txtExpirationDays.Focus()
            Return False
        End If

        If Not IsNumeric(txtExpirationDays.Text) Then
            WelmeviaLibrary.Msg.Err("مهلت اعتبار صحیح نمی باشد", "خطا")
            txtExpirationDays.Focus()
            Return False
        End If
        If CDec(txtExpirationDays.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("مهلت اعتبار صحیح نمی باشد", "خطا")
            txtExpirationDays.Focus()
            Return False
        End If
        If txtExpirationDays.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("مهلت اعتبار صحیح نمی باشد", "خطا")
            txtExpirationDays.Focus()
            Return False
        End If

        ' Test_Date returns an empty string for a valid date; otherwise its text is shown as the
        ' error message.
        If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' A sale centre is required, while the delivery place is not checked and may be saved as
        ' -1.
        If ucfSL_SaleCenter.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("مرکز فروش را انتخاب کنید", "خطا")
            ucfSL_SaleCenter.Focus()
            Return False
        End If

        ' Passing RowID_ lets uniqueness ignore the header's own row when editing; a new header
        ' passes -1. This check runs last, so it only happens once all input is valid.
        If SL_BeforeInvoiceH.IsUnique_DocNo(CLng(txtDocNo.Text), RowID_) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        Return True
    End Function

    Private Function INSERT_() As Boolean
        Dim result As Boolean = False
        ' Clearing Err_ first means MsgErr shows only this call's error. Any Exit Try before
        ' Commit leaves result False and reports the failure.
        Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(CnString)

        Try
            Cn.Open()
            Dim Tr As SqlClient.SqlTransaction = Cn.BeginTransaction

            ' The new row's id is found by a unique identifier generated here and written with the
            ' insert.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
            Dim SL_BeforeInvoiceH As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH(Tr, Cn)
            If Not SL_BeforeInvoiceH.Insert_(GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, ucfSL_SaleCenter.ReturnId, ucfSL_DeliveryPlace.ReturnId, txtExpirationDays.Text, txtExpirationDate.Text, txtDocNo.Text, ucFDate.Value, txtConditions.Text, txtRowDesc.Text, UniqueIdentifier_) Then Exit Try
            Dim mRowID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_BeforeInvoiceH", UniqueIdentifier_)

            If WorkflowMode Then
                Dim Obj As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                Dim dt_ As DataTable = Obj.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dt_.Rows.Count > 0 Then
                    ' If the process step already has a record id other than -1, the work was done
                    ' earlier. The insert is not committed and the user is told to edit it from
                    ' the cartable.
                    Dim tmpRecordRowID As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("RecordRowID"), -1))
                    If tmpRecordRowID <> -1 Then
                        With Err_
                            .ErrDesc = "این کار قبلآ انجام شده است" & vbNewLine & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        End With
                        Exit Try
                    End If
                End If
                ' Links the step to the new header and marks it completed, inside the same
                ' transaction as the insert.
                If Not Obj.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, mRowID) Then Exit Try
                If Not Obj.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.UserComplet) Then Exit Try
            End If

            Tr.Commit()
            ' RowID_ is set only after the commit, so a failed insert leaves it at -1 and the next
            ' save tries to insert again.
            RowID_ = mRowID
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on both success and failure. The error message appears only
        ' when result is still False.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Not result Then Err_.MsgErr()
        Return result
    End Function

    Private Function UPDATE_() As Boolean
        Dim result As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(CnString)

        Try
            Cn.Open()
            Dim Tr As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim SL_BeforeInvoiceH As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH(Tr, Cn)
            ' Updates the row identified by RowID_ with the same field values that INSERT_ writes,
            ' apart from the unique identifier.
            If Not SL_BeforeInvoiceH.Update_(RowID_, GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, ucfSL_SaleCenter.ReturnId, ucfSL_DeliveryPlace.ReturnId, txtExpirationDays.Text, txtExpirationDate.Text, txtDocNo.Text, ucFDate.Value, txtConditions.Text, txtRowDesc.Text) Then Exit Try

            If WorkflowMode Then
                Dim Obj As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                ' The step result defaults to UserOutOfDue. Only an EditRecord function type marks
                ' the step complete; ViewOnly and any other type keep the default.
                Dim NewStepResult As Enums.WF_Fix_ProcessStepResult = WF_Fix_ProcessStepResult.UserOutOfDue
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case WF_Fix_FunctionType.EditRecord
                        NewStepResult = WF_Fix_ProcessStepResult.UserComplet
                    Case WF_Fix_FunctionType.ViewOnly
                        NewStepResult = WF_Fix_ProcessStepResult.UserOutOfDue
                End Select
                If Not Obj.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, NewStepResult) Then Exit Try
            End If

            ' The header update and the workflow step change are committed together, so neither is
            ' kept without the other.
            Tr.Commit()
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Not result Then Err_.MsgErr()
        Return result
    End Function

#End Region

End Class
