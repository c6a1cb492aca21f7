' Event handlers plus save and validation logic for a document-header form that moves between
' Browse, New_ and Edit modes. The detail panel stays locked while a header is being entered. New
' and Edit lock the header buttons, set CancelMode_ and switch the mode; btnExit then cancels back
' to Browse, while Save runs Validating_ and then INSERT_ or UPDATE_ before re-enabling the detail
' panel. RowID_ is the shared state: -1 means no header row is stored yet, and handlers that act
' on stored data check it or pass it on. After a save, a visible calling selection form and, in
' workflow mode, the cartable grid are refilled and repositioned.
Imports ERP_Common.Enums

Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Purchase

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Msg

Partial Public Class PR_FrmNewBeforeInvoiceH
    Inherits System.Windows.Forms.Form

#Region "Event Controlers"

    ''' <summary>
    ''' Resets RowID_ to -1 before Fill_Grid so the grid is refilled for the empty header rather
    ''' than the previously shown one. RowID_ -1 is also what makes SaveData choose INSERT_.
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
        ' Setting CancelMode_ together with the caption makes btnExit_Click undo the pending entry
        ' instead of closing the form.
        btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.New_)
        ' Show_New_DocNo proposes a document number, and the date defaults to
        ' FarsiDate.strFarsiDate.
        Show_New_DocNo()
        ucFDate.Value = FarsiDate.strFarsiDate
        ' The date is taken out of the tab order, so focus starts at the vendor picker and the tab
        ' path skips the date.
        ucFDate.TabStop = False
        btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()
    End Sub

    ''' <summary>
    ''' Edit uses the same button lockout as New, but it keeps RowID_ and the fields as they are so
    ''' the stored header is changed in place.
    ''' </summary>
    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.Edit)
        ucFDate.TabStop = False
        txtRowDesc.Focus()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Outside cancel mode the button simply closes the form. Otherwise it abandons the pending
        ' New or Edit according to FormMode_.
        If CancelMode_ = False Then
            Me.Close()
            Exit Sub
        End If

        Select Case FormMode_
            Case FrmNewEditModes.Browse
                Exit Sub
            Case FrmNewEditModes.New_
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                ' A New_ cancel with RowID_ -1 has nothing stored, so fields are wiped and detail
                ' stays locked. With a stored row, SHOW_INFO_ reloads it and detail editing is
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
                Set_FormMode_Header(FrmNewEditModes.Browse)
                Exit Sub
            ' Cancelling an Edit throws away unsaved field changes by reloading the stored values
            ' through SHOW_INFO_.
            Case FrmNewEditModes.Edit
                btnSaveHeader.Enabled = False

                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                SHOW_INFO_()
                Set_FormMode_Header(FrmNewEditModes.Browse)
                Exit Sub
        End Select
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    ''' <summary>
    ''' Settings are saved on every close, including closes started by Escape through btnExit.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape goes through btnExit, so it first cancels an open New or Edit and closes only when
    ''' CancelMode_ is False. F2 and F3 are caught but do nothing. Insert clicks btnAdd only when
    ''' that button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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
    ''' Enter moves to the next control. Handled and SuppressKeyPress keep the key from reaching the
    ''' text box, and SendKeys then sends a Tab.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDocNo.KeyDown, txtRowDesc.KeyDown, txtExpirationDays.KeyDown, txtConditions.KeyDown, txtExpirationDate.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub GridEX1_CurrentCellChanged(sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
    End Sub

    ''' <summary>
    ''' Both keys check RowCount first, so MoveFirst and MoveLast are never called on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click reuses btnEdit's click handler rather than repeating its logic.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(sender As System.Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Stops when the grid is empty, has no current row, or the current row's index is
        ' negative.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Select Case e.Column.Key.ToUpper
            Case "Count_DocD".ToUpper
                ' This local RowID_ shadows the form field. It holds the clicked grid row's ID (-1
                ' when the cell is not numeric), and the header's RowID_ is left untouched.
                Dim RowID_ As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
                Dim Count_DocD As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("Count_DocD").Value, 0)
                ' A count of zero or less means there is nothing to list, so no dialog opens.
                ' Otherwise the dialog gets the row ID and this form as caller, and Using disposes
                ' it after the modal closes.
                If Count_DocD <= 0 Then Exit Sub
                Using F As New PR_FrmViewBeforeInvoiceD_Components
                With F
                    .RowID_ = RowID_
                    .CalledForm_ = Me
                    .ShowDialog()
                End With
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' The picker is limited to the Vendor person type. On a selection, the returned ID is stored,
    ''' then its code and name are looked up. Focus moves on to the supplier picker, which makes a
    ''' keyboard path of vendor, supplier, expiration days. Exceptions are caught and ignored.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Using F As New GN_FrmReturnPerson_PersonType
            With F
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim DT As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = DT.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = DT.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)

                    btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Focus()
                End If
            End With
            End Using
        Catch EX As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' -1 is the "none" value that Validating_ rejects, so after a removal the header cannot be
        ' saved until a vendor is chosen again.
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Mirrors the vendor picker for the Supplier person type, storing into the supplier field and
    ''' moving focus to txtExpirationDays.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Using F As New GN_FrmReturnPerson_PersonType
            With F
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim DT As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = DT.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = DT.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)

                    txtExpirationDays.Focus()
                End If
            End With
            End Using
        Catch EX As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        ' Like the vendor removal, this resets to -1, which blocks saving until a supplier is
        ' selected again.
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

    ''' <summary>
    ''' Both the day count and the document date trigger a recalculation, so the shown expiration
    ''' date follows whichever one changes.
    ''' </summary>
    Private Sub txtExpirationDays_TextChanged(sender As Object, e As System.EventArgs) Handles txtExpirationDays.TextChanged
        Calc_And_Show_ExpirationDate()
    End Sub

    Private Sub ucFDate_TextChenged() Handles ucFDate.TextChenged
        Calc_And_Show_ExpirationDate()
    End Sub

    Private Sub btnDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscount.Click
        ' Requires CanEdit. The dialog is given the item total parsed from txtSumItemTot (0 when
        ' the text is not numeric), and it returns both a percent and an amount.
        If General.GN_Validation.CanEdit(True) = False Then Exit Sub

        Using F As New GN_FrmReturnPercentOrTot

        With F
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            .ShowDialog()
            If .IsSelected = True Then
                ' The summary is refreshed only when UPDATE_Discount reports success, so a failed
                ' update leaves the shown totals unchanged.
                If UPDATE_Discount(.PercentValue, .TotValue) = False Then Exit Sub
                SHOW_INFO_Summurize()
            End If
        End With
        End Using
    End Sub

    Private Sub btnTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTax.Click
        ' Works the same way as the discount button but stores the result through UPDATE_Tax.
        If General.GN_Validation.CanEdit(True) = False Then Exit Sub

        Using F As New GN_FrmReturnPercentOrTot

        With F
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            .ShowDialog()
            If .IsSelected = True Then
                If UPDATE_Tax(.PercentValue, .TotValue) = False Then Exit Sub
                SHOW_INFO_Summurize()
            End If
        End With
        End Using
    End Sub

    Private Sub btnSumInvoiceIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSumInvoiceIncrease.Click
        ' Needs a stored header, because the child form is keyed by RowID_.
        If RowID_ = -1 Then Exit Sub

        Using F As New PR_FrmNewBeforeInvoiceIncrease
        With F
            .PR_BeforeInvoiceH_ID_ = RowID_
            .CalledForm_ = Me
            ' The child opens editable (New_) while this header is in New_ or Edit, and read-only
            ' in Browse. Any other mode leaves the child's FormMode_ as it was.
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.New_, ERP_Common.Enums.FrmNewEditModes.Edit
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.New_
                Case ERP_Common.Enums.FrmNewEditModes.Browse
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Browse
            End Select
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnSumInvoiceDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSumInvoiceDecrease.Click
        ' Same flow as the increase button, for the decrease form.
        If RowID_ = -1 Then Exit Sub

        Using F As New PR_FrmNewBeforeInvoiceDecrease
        With F
            .PR_BeforeInvoiceH_ID_ = RowID_
            .CalledForm_ = Me
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.New_, ERP_Common.Enums.FrmNewEditModes.Edit
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.New_
                Case ERP_Common.Enums.FrmNewEditModes.Browse
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Browse
            End Select
            .ShowDialog()
        End With
        End Using
    End Sub


#Region "PR_PurchaseOrderH"
    Private Sub btnSelectPR_PurchaseOrderH_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectPR_PurchaseOrderH.Click
        Try

            ' Linking a purchase order requires CanEdit. The picker gets the header ID. Only after
            ' UPDATE_PR_PurchaseOrderH_ID succeeds are the order info shown, the grid refilled and
            ' the last row selected.
            If General.GN_Validation.CanEdit(True) = False Then Exit Sub
            Using F As New PR_FrmReturnPurchaseOrderH_ForBeforeInvoiceH
            With F
                .PR_BeforeInvoiceH_ID_ = RowID_
                .ShowDialog()
                If .IsSelected = True Then
                    If UPDATE_PR_PurchaseOrderH_ID(.ReturnRowID) = True Then
                        Show_PR_PurchaseOrderH_Info(.ReturnRowID)
                        Fill_Grid()
                        If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                    End If
                End If
            End With
            End Using

        Catch EX As Exception

        End Try
    End Sub
    Private Sub btnRemovePR_PurchaseOrderH_Click(sender As System.Object, e As System.EventArgs) Handles btnRemovePR_PurchaseOrderH.Click
        Try
            If General.GN_Validation.CanEdit(True) = False Then Exit Sub
            ' Passing -1 unlinks the order, and the info text is cleared only when that update
            ' succeeds.
            If UPDATE_PR_PurchaseOrderH_ID(-1) = True Then
                txtPR_PurchaseOrderH_Info.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

    Private Sub btnViewPR_PurchaseOrderH_Click(sender As Object, e As System.EventArgs) Handles btnViewPR_PurchaseOrderH.Click
        Try
            ' The linked order ID is read from the database, not from form state, and -1 means no
            ' order is linked. The order form opens non-modal in Browse mode, so this form stays
            ' usable.
            Dim PR_PurchaseOrderH_ID_ As Long = -1
            Dim PR_BeforeInvoiceH_DB As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH
            PR_PurchaseOrderH_ID_ = PR_BeforeInvoiceH_DB.Get_PR_PurchaseOrderH_ID(RowID_)
            If PR_PurchaseOrderH_ID_ = -1 Then Exit Sub

            Dim F As New PR_FrmNewPurchaseOrderH
            With F
                .RowID_ = PR_PurchaseOrderH_ID_
                .FormMode_ = FrmNewEditModes.Browse
                .Show()
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnGN_Appendix_Click(sender As Object, e As System.EventArgs) Handles btnGN_Appendix.Click
        ' Opens the appendix list non-modally for this document's RowID_ and appendix type. The
        ' caption includes the current DocNo, and FormMode_ is passed through so the appendix form
        ' follows this form's mode.
        Dim DocumentID_ As Long = RowID_
        Dim DocNo As String = txtDocNo.Text

        Dim F As New GN_FrmSelectAppendix
        With F
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.Purchase_BeforeInvoice
            .DocumentID_ = DocumentID_
            .DocumentInfo_ = "ضمائم مربوط به پیش فاکتور خرید به شماره : " & DocNo
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With
    End Sub


#End Region

    Private Sub SaveData()
        ' The IsAccess check applies only to new documents; edits are checked through CanEdit
        ' inside Validating_.
        If FormMode_ = FrmNewEditModes.New_ AndAlso Functions.IsAccess(59011, True) = False Then Exit Sub

        If Validating_() = False Then Exit Sub

        ' In New_ mode, RowID_ -1 leads to INSERT_ and a set RowID_ leads to UPDATE_. A failed
        ' write exits early, leaving the mode, the Save button and cancel mode as they were so the
        ' user can retry or cancel.
        Select Case FormMode_
            Case FrmNewEditModes.New_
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
                Set_FormMode_Header(FrmNewEditModes.Browse)

                ' In workflow mode, New is hidden after a save, so no second document can be
                ' started from this form.
                If WorkflowMode = True Then
                    btnNewHeader.Visible = False
                End If
            Case FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
                btnSaveHeader.Enabled = False

                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(FrmNewEditModes.Browse)
        End Select


        ' When this form was opened from a selection form that is still visible, that grid is
        ' refilled. When FormMode_ reads Edit, the row with this RowID_ is found again so the
        ' selection stays on it.
        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is PR_FrmSelectBeforeInvoiceH Then
                Dim CF As PR_FrmSelectBeforeInvoiceH = CalledForm_
                If CF.Visible = True Then
                    CF.Fill_Grid()
                    If FormMode_ = FrmNewEditModes.Edit Then
                        CF.GridEX1.Find(CF.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

        ' In workflow mode the cartable is refilled, and the row whose RowID equals the current
        ' process step ID is reselected.
        If WorkflowMode = True AndAlso WF_FrmCartable.Visible = True Then
            WF_FrmCartable.Fill_Grid()
            WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
        End If

    End Sub

    ''' <summary>
    ''' Text fields are normalized in place before any check: trimmed, extra blanks collapsed, then
    ''' passed through GetFarsi. The cleaned text stays in the boxes even when validation fails.
    ''' When CanInsert or CanEdit refuses, Exit Function returns the Boolean default, False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim PR_BeforeInvoiceH_DB As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case FrmNewEditModes.New_
                If General.GN_Validation.CanInsert(True) = False Then Exit Function
            Case FrmNewEditModes.Edit
                If General.GN_Validation.CanEdit(True) = False Then Exit Function
        End Select

        ' Checks follow the form's layout and stop at the first failure, showing a message and
        ' focusing the control at fault.
        If GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1 Then
            Err("فروشنده را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()
            Return False
        End If

        If GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1 Then
            Err("کارپرداز را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Focus()
            Return False
        End If


        ' DocNo must be non-empty, numeric, greater than zero and free of a decimal point. For
        ' example "12" passes, "0" fails the zero test and "12.5" fails the dot test. IsNumeric
        ' runs first so CDec never sees non-numeric text.
        If txtDocNo.Text.Trim = "" Then
            Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If IsNumeric(txtDocNo.Text) = False Then
            Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If CDec(txtDocNo.Text) <= 0 Then
            Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If txtDocNo.Text.Contains(".") Then
            Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Expiration days follow the same four rules as DocNo. For example "30" passes and "-5"
        ' fails the zero test.
        If txtExpirationDays.Text.Trim = "" Then
            Err("مهلت اعتبار را وارد کنید", "خطا")
            txtExpirationDays.Focus()
            Return False
        End If

        If IsNumeric(txtExpirationDays.Text) = False Then
            Err("مهلت اعتبار صحیح نمی باشد", "خطا")
            txtExpirationDays.Focus()
            Return False
        End If

        If CDec(txtExpirationDays.Text) <= 0 Then
            Err("مهلت اعتبار صحیح نمی باشد", "خطا")
            txtExpirationDays.Focus()
            Return False
        End If

        If txtExpirationDays.Text.Contains(".") Then
            Err("مهلت اعتبار صحیح نمی باشد", "خطا")
            txtExpirationDays.Focus()
            Return False
        End If



        ' Test_Date returns an empty string for a valid date and an error message otherwise. That
        ' message is shown as it is.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' Uniqueness is checked last, after the earlier rules have made sure CLng gets a positive
        ' whole number. RowID_ is passed along, and it is -1 for a header not yet stored.
        If PR_BeforeInvoiceH_DB.IsUnique_DocNo(CLng(txtDocNo.Text), RowID_) = False Then
            Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If


        Return True
    End Function

End Class
