''' <summary>
''' Entry form for one line item of a purchase pre-invoice, used to add, edit or view the item
''' depending on FormMode_, which the caller sets with RowID_, PR_BeforeInvoiceH_ID_ and CalledForm_
''' before showing it. The selected good (CM_Good_ID_) drives everything else: it sets the barcode
''' and name shown, and it narrows the technical-number and measure-unit lookups through SQL filter
''' text. A chain of TextChanged handlers keeps the figures in step: quantity or unit price gives
''' the total price, and the total price gives the discount, tax and payable amounts. Saving
''' validates first, then inserts or updates inside a transaction, then refreshes the calling header
''' form's grid.
''' </summary>
Public Class PR_FrmNewBeforeInvoiceD

    ''' <summary>
    ''' Set by the caller before the form loads; FormLoadEvents, validation, saving and settings
    ''' persistence all branch on it.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Detail row loaded in edit and view modes and updated in edit mode; after an edit save it is
    ''' also the value searched for in the caller's grid RowID column.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' When this is a visible PR_FrmNewBeforeInvoiceH, SaveData refreshes its grid after each
    ''' successful save.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Header row that new items are inserted under. CLEAR_DATA_ leaves it untouched, so
    ''' consecutive save-and-new entries all go to the same header.
    ''' </summary>
    Public PR_BeforeInvoiceH_ID_ As Int64 = -1


#Region "Events"
    ''' <summary>
    ''' Currently selected good, with -1 meaning none. Validation rejects -1, and the lookup filters
    ''' are rebuilt from this value whenever it changes.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1
#End Region

#Region "Handles"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnExit.Click
        Me.Close()
    End Sub


    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown
        ' Escape, F2 and F3 go through PerformClick, so a button disabled in edit or view mode
        ' does not react to its shortcut either.
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtQuantity.KeyDown, txtTotalPrice.KeyDown, _
        txtRowDesc.KeyDown
        ' Enter acts like Tab in these boxes. The key press is suppressed so the box does not
        ' receive the Enter itself, and focus moves to the next control in tab order.
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnSelect_CM_Good.Click
        Try
            ' Opens the good picker for purchasable goods. A selection replaces CM_Good_ID_ and
            ' refreshes the dependent fields, then focus goes to the technical-number lookup when
            ' it is enabled, otherwise to quantity.
            Using _Form As New CM_FrmReturnGood
            With _Form
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.All
                .CanPurchase = ERP_Common.Enums.BolThreeState.True
                .ShowDialog()
                If .IsSelected Then
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                    If ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                        ucfCM_GoodTechnicalNoH.Focus()
                    Else
                        txtQuantity.Focus()
                    End If
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtTotalPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles txtTotalPrice.TextChanged
        ' Discount and tax amounts are recomputed before the payable total because
        ' CalcAndShow_PayableTot reads them. Example: total 4500, discount 10% and tax 9% give a
        ' discount of 450, tax of 405 and payable 4500 + 405 - 450 = 4455.
        Calc_And_Show_DiscountPercent()
        Calc_And_Show_TaxPercent()
        CalcAndShow_PayableTot()
        ' Reformatting the text with thousands separators raises TextChanged once more. On that
        ' pass the formatted text parses to the same value, so the text stops changing and the
        ' chain ends.
        If IsNumeric(sender.Text) Then
            sender.Text = CDec(sender.Text).ToString("#,##0")
        End If
    End Sub
    Private Sub txtQuantity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles txtQuantity.TextChanged
        ' Quantity and unit price both feed the total price. Writing txtTotalPrice then triggers
        ' the discount, tax and payable recalculation.
        CalcAndShowTotalPrice()
    End Sub

    Private Sub ucmUnitPrice_TextChenged() _
    Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub

    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        ' The barcode search reports -1 when it found no good. In that case focus goes to the
        ' manual selection button; otherwise it follows the same focus order as a picker
        ' selection.
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        ShowSelectedGood_Info()
        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        Else
            If ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                ucfCM_GoodTechnicalNoH.Focus()
            Else
                txtQuantity.Focus()
            End If
        End If
    End Sub

    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkCM_GoodTechnicalNoH.CheckedChanged
        ' Only in new mode do these checkboxes switch the lookup button on or off. Edit and view
        ' modes keep the button state that load gave them.
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Then
            ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
        End If
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Then
            ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
        End If
    End Sub

    Private Sub txtDiscountTot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles txtDiscountTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub

    Private Sub txtTaxTot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles txtTaxTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub


    Private Sub btnDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnDiscount.Click
        ' Returns percent and amount for the current total price. The percent is written first so
        ' the amount's TextChanged sees it, and focus then moves on to the tax button, continuing
        ' the entry order.
        Dim _Form As New GN_FrmReturnPercentOrTot
        With _Form
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
            .ShowDialog()
            If .IsSelected Then
                txtDiscountPercent.Text = .PercentValue
                txtDiscountTot.Text = .TotValue.ToString("#,##0")
            End If
        End With
        btnTax.Focus()
        _Form.Dispose()
        _Form = Nothing
    End Sub

    Private Sub btnTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnTax.Click
        Dim _Form As New GN_FrmReturnPercentOrTot
        With _Form
            ' Same dialog as the discount, applied to tax. Focus then moves to the row
            ' description, the last field in the entry order.
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)

            .ShowDialog()
            If .IsSelected Then
                txtTaxPercent.Text = .PercentValue
                txtTaxTot.Text = .TotValue.ToString("#,##0")
            End If
        End With
        txtRowDesc.Focus()
        _Form.Dispose()
        _Form = Nothing
    End Sub

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Saving stops at the first validation or database failure and leaves the form open. On
    ''' success it either closes the form or clears it for the next item, and in both cases it
    ''' refreshes the caller's grid afterwards.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                If Not INSERT_() Then
                    Exit Sub
                End If
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                If Not UPDATE_() Then
                    Exit Sub
                End If
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is PR_FrmNewBeforeInvoiceH Then
                Dim _CalledForm As PR_FrmNewBeforeInvoiceH = CType(CalledForm_, PR_FrmNewBeforeInvoiceH)
                If _CalledForm.Visible Then
                    _CalledForm.Fill_Grid()
                    ' After an insert, the new row is expected at the end of the refreshed grid,
                    ' so the grid moves to its last row. After an edit, the grid finds the row
                    ' whose RowID matches RowID_.
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Then
                        If _CalledForm.GridEX1.RowCount > 0 Then
                            _CalledForm.GridEX1.MoveLast()
                        End If
                    ElseIf FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
                        _CalledForm.GridEX1.Find(_CalledForm.GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub


    Private Function Validating_() As Boolean
        Dim dt As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD

        ' Inputs are normalized before any check so that the values tested are the ones that get
        ' saved. The description is trimmed, extra blanks are removed and GetFarsi is applied;
        ' quantity is trimmed.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtQuantity.Text = txtQuantity.Text.Trim
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' A non-numeric total price is forced to "0" here. That change also runs the TextChanged
        ' recalculation.
        If Not IsNumeric(txtTotalPrice.Text) Then txtTotalPrice.Text = "0"

        ' The permission check depends on the mode and comes before any field check. View mode has
        ' no branch here; its save buttons are disabled at load.
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                If Not General.GN_Validation.CanInsert(True) Then Return False
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                If Not General.GN_Validation.CanEdit(True) Then Return False
        End Select

        ' Field checks run in form order and each failure shows an error and focuses the offending
        ' control. Quantity must be numeric and above zero, a measure unit must be chosen, and a
        ' unit price of zero is accepted while a negative one is not.
        If CM_Good_ID_ = -1 Then
            WelmeviaLibrary.Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If

        If Not IsNumeric(txtQuantity.Text) Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        If CDec(txtQuantity.Text) <= CDec(0) Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        If ucfCM_MeasureUnit.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        If ucmUnitPrice.Value < 0 Then
            WelmeviaLibrary.Msg.Err("بهای واحد صحیح نمی باشد", "خطا")
            ucmUnitPrice.Focus()
            Return False
        End If

        Return True
    End Function

#Region "DBOperations"
#Region "Insert"
    ''' <summary>
    ''' Returns True only when Insert_ succeeds and the transaction commits. Any exception message
    ''' is stored in the shared Err_, which is cleared at the start and shown when the result is
    ''' False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim _bolRet As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cnLocal As New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            cnLocal.Open()
            Dim trnLocal As System.Data.SqlClient.SqlTransaction = cnLocal.BeginTransaction()
            Dim dt As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(trnLocal, cnLocal)

            Dim _UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            Dim _DiscountPercentOrPrice As ERP_Common.Enums.PR_Fix_PercentOrPrice = ERP_Common.Enums.PR_Fix_PercentOrPrice.Price
            Dim _TaxPercentOrPrice As ERP_Common.Enums.PR_Fix_PercentOrPrice = ERP_Common.Enums.PR_Fix_PercentOrPrice.Price
            Dim _DiscountPercent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountPercent.Text, 0)
            Dim _DiscountTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountTot.Text, 0)
            Dim _TaxPercent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxPercent.Text, 0)
            Dim _TaxTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxTot.Text, 0)

            ' The percent-or-price flag is chosen from the percent field alone. Example: percent 0
            ' with discount amount 500 stores Price, while percent 10 stores Percent. Both the
            ' percent and the amount are passed either way.
            If _DiscountPercent > 0 Then
                _DiscountPercentOrPrice = ERP_Common.Enums.PR_Fix_PercentOrPrice.Percent
            End If

            If _TaxPercent > 0 Then
                _TaxPercentOrPrice = ERP_Common.Enums.PR_Fix_PercentOrPrice.Percent
            End If

            ' The argument order of Insert_ differs from that of Update_, where quantity comes
            ' right after the measure unit. Keep the two calls aligned with their own signatures
            ' when editing either one.
            If dt.Insert_(PR_BeforeInvoiceH_ID_, _
                CM_Good_ID_, _
                ucfCM_GoodTechnicalNoH.ReturnId, _
                ucfCM_MeasureUnit.ReturnId, _
                -1, _
                _DiscountPercentOrPrice, _
                _TaxPercentOrPrice, _
                _DiscountPercent, _
                _DiscountTot, _
                _TaxPercent, _
                _TaxTot, _
                txtQuantity.Text, _
                ucmUnitPrice.Value, _
                txtRowDesc.Text, _
                _UniqueIdentifier) Then
                trnLocal.Commit()
                _bolRet = True
            End If
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed on both the success and the failure path.
        If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
        If Not _bolRet Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return _bolRet
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' Mirrors INSERT_ but updates the row RowID_. It takes no header id, no unique identifier and
    ''' no -1 argument, so the header link is not changed here.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim _bolRet As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cnLocal As New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            cnLocal.Open()
            Dim trnLocal As System.Data.SqlClient.SqlTransaction = cnLocal.BeginTransaction()
            Dim dt As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(trnLocal, cnLocal)

            Dim _DiscountPercentOrPrice As ERP_Common.Enums.PR_Fix_PercentOrPrice = ERP_Common.Enums.PR_Fix_PercentOrPrice.Price
            Dim _TaxPercentOrPrice As ERP_Common.Enums.PR_Fix_PercentOrPrice = ERP_Common.Enums.PR_Fix_PercentOrPrice.Price
            Dim _DiscountPercent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountPercent.Text, 0)
            Dim _DiscountTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountTot.Text, 0)
            Dim _TaxPercent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxPercent.Text, 0)
            Dim _TaxTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxTot.Text, 0)

            If _DiscountPercent > 0 Then
                _DiscountPercentOrPrice = ERP_Common.Enums.PR_Fix_PercentOrPrice.Percent
            End If

            If _TaxPercent > 0 Then
                _TaxPercentOrPrice = ERP_Common.Enums.PR_Fix_PercentOrPrice.Percent
            End If

            If dt.Update_(RowID_, _
                CM_Good_ID_, _
                ucfCM_GoodTechnicalNoH.ReturnId, _
                ucfCM_MeasureUnit.ReturnId, _
                txtQuantity.Text, _
                _DiscountPercentOrPrice, _
                _TaxPercentOrPrice, _
                _DiscountPercent, _
                _DiscountTot, _
                _TaxPercent, _
                _TaxTot, _
                ucmUnitPrice.Value, _
                txtRowDesc.Text) Then
                trnLocal.Commit()
                _bolRet = True
            End If
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
        If Not _bolRet Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return _bolRet
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Loads RowID_ into the controls for edit and view modes. The good id is read first and the
    ''' lookup filters are rebuilt before the lookup IDs are assigned, because those filters depend
    ''' on the good.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim _bolRet As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            Dim dt As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD
            Dim dtInfo As New DataTable
            dtInfo = dt.Select_By_RowID(RowID_)
            If dtInfo.Rows.Count > 0 Then
                PR_BeforeInvoiceH_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo.Rows(0).Item("PR_BeforeInvoiceH_ID"), -1)
                CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo.Rows(0).Item("CM_Good_ID"), -1)
                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()

                ucfCM_GoodTechnicalNoH.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1)
                ucfCM_MeasureUnit.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo.Rows(0).Item("CM_MeasureUnit_ID"), -1)
                ' Writing unit price and quantity fires the total-price recalculation, and that in
                ' turn recomputes discount, tax and payable. The stored total, discount, tax and
                ' payable values are written after those events, so the stored figures are the
                ' ones left on screen.
                ucmUnitPrice.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo.Rows(0).Item("UnitPrice"), -1)
                txtQuantity.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtInfo.Rows(0).Item("Quantity"), "")
                txtTotalPrice.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtInfo.Rows(0).Item("TotalPrice"), "")
                txtDiscountPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtInfo.Rows(0).Item("DiscountPercent"), "")
                txtDiscountTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo.Rows(0).Item("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtInfo.Rows(0).Item("TaxPercent"), "")
                txtTaxTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo.Rows(0).Item("TaxTot"), -1).ToString("#,##0")
                txtPayableTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo.Rows(0).Item("PayableTot"), -1).ToString("#,##0")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtInfo.Rows(0).Item("RowDesc"), "")
            End If

            ' The good's name is looked up even when the detail row was not found; in that case
            ' CM_Good_ID_ is still at its earlier value.
            Dim dtCM_Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dtInfo_CM_Good As New DataTable
            dtInfo_CM_Good = dtCM_Good.Select_By_RowID(CM_Good_ID_)
            If dtInfo_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtInfo_CM_Good.Rows(0).Item("RowName"), "")
            End If

            _bolRet = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not _bolRet Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

#Region "Methods"
    ''' <summary>
    ''' Runs at load. The lookup filters are set before the mode switch, while no good is selected
    ''' yet; edit and view modes reload them inside SHOW_INFO_.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim FormText As String = "اقلام پیش فاکتور خرید"

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                Me.Text = "افزودن " & FormText
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش " & FormText
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            ' View mode makes every input read-only or disabled and removes it from the tab order,
            ' then loads the row.
            Case ERP_Common.Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده " & FormText
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False
                chkCM_GoodTechnicalNoH.Enabled = False
                chkCM_MeasureUnit.Enabled = False
                txtQuantity.ReadOnly = True
                txtQuantity.BackColor = SystemColors.Info
                txtQuantity.TabStop = False
                ucmUnitPrice.txtMoneyReadOnly = True
                ucmUnitPrice.txtMoneyBackColor = SystemColors.Info
                ucmUnitPrice.txtMoneyTabStop = False
                ucmUnitPrice.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False
                btnSelect_CM_Good.Enabled = False
                txtSearchBarcode.Visible = False
                btnDiscount.Enabled = False
                btnTax.Enabled = False
                SHOW_INFO_()
        End Select

        ' The size reached after load becomes the minimum size, so the window can grow but not
        ' shrink below it. LoadSettings runs last so the saved checkbox states apply in new mode.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            ' Builds a SQL WHERE filter for the lookup control, limited to the current company and
            ' to technical numbers of the selected good. The numeric ids are concatenated straight
            ' into the text.
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            WhereClause &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            ' The measure-unit list is limited to the good's main unit, its default unit and the
            ' extra units listed for it in CM_GoodMeasureUnits, combined with UNION.
            WhereClause &= "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbCrLf
            WhereClause &= " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "" & vbCrLf
            WhereClause &= " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & "" & vbCrLf
            WhereClause &= ")) " & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Resets the inputs for the next item after save-and-new; the header id and form mode stay as
    ''' they are. Zeroing the unit price and total fires the recalculation chain, and focus returns
    ''' to the barcode search for quick entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        CM_Good_ID_ = -1
        txtCM_Good_ID_N.Text = ""
        txtSearchBarcode.Text = ""
        txtBarcode.Text = ""
        txtQuantity.Text = ""
        txtRowDesc.Text = ""
        ucfCM_MeasureUnit.ID = -1
        ucfCM_GoodTechnicalNoH.ID = -1
        ucmUnitPrice.Value = 0
        txtTotalPrice.Text = "0"
        txtDiscountPercent.Text = "0"
        txtDiscountTot.Text = "0"
        txtTaxPercent.Text = "0"
        txtTaxTot.Text = "0"
        txtPayableTot.Text = "0"

        txtSearchBarcode.Focus()
    End Sub

    Private Sub CalcAndShowTotalPrice()
        Dim _Quantity As Decimal = 0
        Dim _UnitPrice As Decimal = ucmUnitPrice.Value
        Dim _TotalPrice As Decimal = 0

        ' A quantity that is not numeric counts as 0. Example: quantity 3 at unit price 1500 gives
        ' 4500, which txtTotalPrice then shows as "4,500".
        If IsNumeric(txtQuantity.Text) Then _Quantity = CDec(txtQuantity.Text)
        _TotalPrice = _Quantity * _UnitPrice
        txtTotalPrice.Text = _TotalPrice
    End Sub

    Private Sub CalcAndShow_PayableTot()
        Dim _TotalPrice As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
        Dim _DiscountTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountTot.Text, 0)
        Dim _TaxTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxTot.Text, 0)
        ' Payable is the total plus tax minus discount, shown as a whole number with thousands
        ' separators.
        Dim _PayableTot As Decimal = _TotalPrice + _TaxTot - _DiscountTot

        txtPayableTot.Text = _PayableTot.ToString("#,##0")
    End Sub

    Private Sub Calc_And_Show_DiscountPercent()
        Try
            Dim _DiscountPercent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountPercent.Text, 0)
            ' The amount is recomputed only when a percent was entered. With a percent of 0, a
            ' discount typed directly as an amount is left untouched when the total changes.
            If _DiscountPercent > 0 Then
                Dim _DiscountTot As Decimal = 0
                Dim _TotalPrice As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
                _DiscountTot = (_DiscountPercent * _TotalPrice) / 100
                txtDiscountTot.Text = _DiscountTot.ToString("#,##0")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Calc_And_Show_TaxPercent()
        Try
            Dim _TaxPercent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxPercent.Text, 0)
            ' Same rule as the discount: a positive percent recalculates the tax amount from the
            ' total, and a tax entered only as an amount stays fixed.
            If _TaxPercent > 0 Then
                Dim _TaxTot As Decimal = 0
                Dim _TotalPrice As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
                _TaxTot = (_TaxPercent * _TotalPrice) / 100
                txtTaxTot.Text = _TaxTot.ToString("#,##0")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()
            ' Both lookup IDs are cleared before their filters are rebuilt for the new good, so a
            ' unit or technical number picked for a previous good is not kept.
            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Dim dtInfo_CM_Good As DataTable
            Dim dtCM_Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            txtCM_Good_ID_N.Text = ""
            dtInfo_CM_Good = dtCM_Good.Select_By_RowID(CM_Good_ID_)
            If dtInfo_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtInfo_CM_Good.Rows(0).Item("RowName"), "")
                ' Only new mode preselects the good's default measure unit. In edit mode the unit
                ' comes from the stored row instead.
                If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Then
                    ucfCM_MeasureUnit.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtInfo_CM_Good.Rows(0).Item("CM_MeasureUnit_ID_Default"), -1)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowBarcode()
        Try
            Dim _CM_GoodCodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            ' Shows the barcode found for the current good through CM_GoodCodes.
            txtBarcode.Text = _CM_GoodCodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub

#Region "LoadSaveFormSettings"
    Private Sub LoadSettings()
        Try
            ' The checkbox states are remembered across sessions only for new mode. They decide
            ' whether the technical-number and measure-unit lookup buttons start enabled.
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit

                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Called from FormClosing, so the states are written back each time a new-mode form
            ' closes, whether by Exit, Escape or save-and-close.
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Then
                My.Settings.chkCM_GoodTechnicalNoH = chkCM_GoodTechnicalNoH.Checked
                My.Settings.chkCM_MeasureUnit = chkCM_MeasureUnit.Checked

                My.Settings.Save()
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Sub SetUserAccess()

    End Sub

#End Region
#End Region

End Class
