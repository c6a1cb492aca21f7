' Edits one line item of a sales invoice in a dialog that runs in new, edit or view mode, as set
' in FormMode_ before it is shown. Choosing a good sets CM_Good_ID_, which narrows the
' technical-number and measure-unit pickers and, in new mode only, looks up a sale price. Quantity
' × unit price gives the total, and TextChanged handlers pass each change on to the discount, tax
' and payable fields. Saving validates the row, writes it in one SQL transaction, then closes the
' dialog or clears it for the next item and refreshes the calling header form.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer

Public Class SL_FrmNewInvoiceD

#Region " Members "
    ''' <summary>
    ''' Read in FormLoadEvents to pick the title, the disabled controls and whether to load a row;
    ''' it also gates price lookup, default unit, checkbox behaviour and settings, which all act
    ''' only in NewTrans.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.NewTrans
    ''' <summary>
    ''' Key of the detail row loaded by SHOW_INFO_ and passed to Update_ in Edit mode; after an edit
    ''' it is also the value searched for in the caller's grid.
    ''' </summary>
    Public RowID_ As Long = -1 'used in insert or update
    ''' <summary>
    ''' After a successful save the caller's grid is refreshed, but only when this is a visible
    ''' SL_FrmNewInvoiceH; any other form, or Nothing, is left alone.
    ''' </summary>
    Public CalledForm_ As Form = Nothing ' Use this Form For Refresh Caller Form

    ''' <summary>
    ''' Header key the new row is attached to, and the source of the date and sale center for price
    ''' lookup and of the CanEdit check. SHOW_INFO_ overwrites it from the stored row. CLEAR_DATA_
    ''' keeps it, so "save and new" adds further rows to the same invoice.
    ''' </summary>
    Public SL_InvoiceH_ID_ As Long = -1 '(Mast Set) used in insert
    ''' <summary>
    ''' Currently selected good, -1 when none; it is built into both pickers' where clauses, so
    ''' those must be rebuilt whenever it changes.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1

#End Region

#Region " Private Events "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' These go through PerformClick, which does nothing on a disabled button, so F2 and F3 are
        ' inert in View mode, where both save buttons are disabled.
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtQuantity.KeyDown, txtTotalPrice.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key stops the Enter from reaching the box, and the simulated TAB
                ' moves focus to the next control in tab order.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using frmReturnGood As New CM_FrmReturnGood
            With frmReturnGood
                ' The goods list is opened with this filter and limited to goods whose sale flag
                ' is true.
                .FilterGoods_ = CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .CanSale = ERP_Common.Enums.BolThreeState.StateTrue
                .ShowDialog()
                ' A cancelled dialog leaves the current good and all fields unchanged.
                If Not .IsSelected Then
                    Exit Sub
                End If
                CM_Good_ID_ = .ReturnRowID
                ShowSelectedGood_Info()
                ' Focus goes to the technical-number picker only when it is enabled; otherwise it
                ' goes straight to the quantity.
                If ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                    ucfCM_GoodTechnicalNoH.Focus()
                Else
                    txtQuantity.Focus()
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtTotalPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                        Handles txtTotalPrice.TextChanged
        ' Discount and tax amounts are recomputed from their stored percents before the payable
        ' total, so the payable uses the new amounts.
        Calc_And_Show_DiscountPercent()
        Calc_And_Show_TaxPercent()
        CalcAndShow_PayableTot()
        ' A raw total such as 37500 is rewritten as "37,500" (fractions are rounded away in
        ' display). This raises the handler again on the formatted text, and formatting that text
        ' gives the same string, so the chain stops.
        If IsNumeric(sender.Text) Then
            sender.Text = CType(sender.Text, Decimal).ToString("#,##0")
        End If
    End Sub

    Private Sub txtQuantity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles txtQuantity.TextChanged
        ' The price is fetched before the total because the quantity is passed to the price
        ' lookup, so a quantity-dependent price is already in place when quantity × price is
        ' taken.
        Show_SalePrice()
        CalcAndShowTotalPrice()
    End Sub

    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub

    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        ShowSelectedGood_Info()
        ' -1 means the barcode search was cleared or found nothing, so focus goes back to the
        ' manual good picker.
        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        ElseIf ucfCM_GoodTechnicalNoH.ButtonEnabled Then
            ucfCM_GoodTechnicalNoH.Focus()
        Else
            txtQuantity.Focus()
        End If
    End Sub

    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles chkCM_GoodTechnicalNoH.CheckedChanged
        ' Outside NewTrans the checkboxes do not touch the pickers; in View mode they are disabled
        ' anyway.
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewTrans Then
            ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
        End If
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewTrans Then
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

    Private Sub btnDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscount.Click
        Using frmReturn As New GN_FrmReturnPercentOrTot
        With frmReturn
            ' The dialog receives the current line total and returns both a percent and an amount,
            ' so the user can enter either one.
            .TotalTot = GetNumericValue(txtTotalPrice.Text, 0) 'مبلغ کل فاکتور
            .ShowDialog()
            If .IsSelected Then
                ' When the percent is kept non-zero, later total changes recompute the discount
                ' amount from it. When it is 0, the returned amount stays fixed. Setting the
                ' amount raises its TextChanged, which updates the payable total.
                txtDiscountPercent.Text = .PercentValue
                txtDiscountTot.Text = .TotValue.ToString("#,##0")
            End If
            ' Focus moves on to tax whether or not the dialog was confirmed.
            btnTax.Focus()
        End With
        End Using
    End Sub

    Private Sub btnTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTax.Click
        Using frmReturn As New GN_FrmReturnPercentOrTot
        With frmReturn
            .TotalTot = GetNumericValue(txtTotalPrice.Text, 0) 'مبلغ کل فاکتور
            .ShowDialog()
            If .IsSelected Then
                ' Works like the discount dialog: a non-zero percent makes the tax amount follow
                ' the total, and a zero percent keeps the amount as entered.
                txtTaxPercent.Text = .PercentValue
                txtTaxTot.Text = .TotValue.ToString("#,##0")
            End If
            txtRowDesc.Focus()
        End With
        End Using
    End Sub

    Private Sub txtBarcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.TextChanged
        Show_SalePrice()
    End Sub

    Private Sub ucfCM_GoodTechnicalNoH_selectedID_Changed() Handles ucfCM_GoodTechnicalNoH.selectedID_Changed
        Show_SalePrice()
    End Sub

    Private Sub ucfCM_MeasureUnit_selectedID_Changed() Handles ucfCM_MeasureUnit.selectedID_Changed
        Show_SalePrice()
    End Sub

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Runs Validating_ first, then INSERT_ or UPDATE_ according to the mode; any failure leaves
    ''' the dialog open with its data. In View mode neither branch runs, but both save buttons are
    ''' disabled there.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewTrans
                If Not INSERT_() Then Exit Sub
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then Exit Sub

        End Select
        ' The caller is refreshed after Close or CLEAR_DATA_, so this step reads only fields those
        ' calls leave intact (FormMode_, RowID_, CalledForm_).
        If IsCloseAfterSave_ Then 'Close Form 
            Me.Close()
        Else 'New Trans
            CLEAR_DATA_()
        End If
        'Refresh Caller Form
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SL_FrmNewInvoiceH Then
                Dim callerfrm As SL_FrmNewInvoiceH = CalledForm_
                If callerfrm.Visible Then
                    callerfrm.Fill_Grid()
                    ' A new row is expected at the end of the refreshed grid, so the cursor moves
                    ' to the last row. An edited row is found again by its RowID.
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewTrans Then
                        If callerfrm.GridEX1.RowCount > 0 Then
                            callerfrm.GridEX1.MoveLast()
                        End If
                    ElseIf FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        callerfrm.GridEX1.Find(callerfrm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    Private Function Validating_() As Boolean
        Dim OBJ_ As New Sale.SL_InvoiceD
        Dim OBJH_ As New Sale.SL_InvoiceH
        ' Text is normalised before the checks and written back to the boxes, so the trimmed,
        ' blank-collapsed text is what gets saved.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtQuantity.Text = txtQuantity.Text.Trim
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text)

        ' A non-numeric total is reset to "0" here; this raises the total's TextChanged chain and
        ' so recomputes discount, tax and payable before the save.
        If Not IsNumeric(txtTotalPrice.Text) Then
            txtTotalPrice.Text = "0"
        End If

        ' Checks run in order and stop at the first failure, which shows a message and focuses the
        ' offending control. Quantity must be numeric and strictly positive: "0" and "-1" both
        ' fail. Unit price may be zero but not negative, and the technical number is not required.
        If CM_Good_ID_ = -1 Then
            WelmeviaLibrary.Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If
        If IsNumeric(txtQuantity.Text) = False Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If
        If CType(txtQuantity.Text, Decimal) <= 0 Then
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
        ' Last comes the header check, so a row is never written to an invoice whose header
        ' CanEdit rejects; CanEdit's own feedback is used, as no message is shown here.
        If Not OBJH_.CanEdit(SL_InvoiceH_ID_, True) Then Return False
        Return True
    End Function

    Private Function INSERT_() As Boolean
        ' False until Commit succeeds. Any earlier Exit Try or exception skips the commit, and
        ' closing the connection below rolls back whatever ran under the open transaction.
        Dim resalt As Boolean = False
        Err_.ClearErr()
        Dim CN As New SqlClient.SqlConnection(CnString)
        Try
            CN.Open()
            Dim SqlTrans As SqlClient.SqlTransaction
            SqlTrans = CN.BeginTransaction
            ' Both data objects share this connection and transaction, so the row insert and the
            ' accounting document commit or fail together.
            Dim SL_InvoiceD_ As New Sale.SL_InvoiceD(SqlTrans, CN)
            Dim SL_InvoiceH_ As New Sale.SL_InvoiceH(SqlTrans, CN)

            Dim Uid As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()

            ' A type stays Empty unless its percent is positive. For example, a 10% discount gives
            ' Percent, while a dialog-entered fixed amount with percent 0 stays Empty.
            Dim DiscountTotType As ERP_Common.Enums.SL_Fix_PercentOrPrice = SL_Fix_PercentOrPrice.Empty
            Dim TaxTotType As ERP_Common.Enums.SL_Fix_PercentOrPrice = SL_Fix_PercentOrPrice.Empty

            Dim DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
            Dim TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim TaxTot As Decimal = GetNumericValue(txtTaxTot.Text, 0)

            If DiscountPercent > 0 Then
                DiscountTotType = SL_Fix_PercentOrPrice.Percent
            End If

            If TaxPercent > 0 Then
                TaxTotType = SL_Fix_PercentOrPrice.Percent
            End If

            If SL_InvoiceD_.Insert_(SL_InvoiceH_ID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId _
                                    , ucfCM_MeasureUnit.ReturnId, -1, DiscountTotType, TaxTotType _
                                    , DiscountPercent, DiscountTot, TaxPercent, TaxTot _
                                    , CType(txtQuantity.Text, Decimal) _
                                    , ucmUnitPrice.Value _
                                    , txtRowDesc.Text, Uid) = False Then

                Exit Try
            End If

            'Calc Ac_AutoDoc
            Dim GnAppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            ' The automatic accounting document is rebuilt only when the application setting asks
            ' for it. It is keyed by the header, dated with the header's date, and tagged as a
            ' sales invoice-detail document.
            Dim AC_AutoDoc_GN As Boolean = GnAppSetting.Get_IsAC_AutoDoc_SL()
            If AC_AutoDoc_GN Then
                Dim AC_AutoDoc_ As New Accounting.AC_AutoDoc(SqlTrans, CN)
                Dim FDATE_ As String = SL_InvoiceH_.Get_FDate(SL_InvoiceH_ID_)
                If Not AC_AutoDoc_.Create_AutoDoc(SL_InvoiceH_ID_, FDATE_ _
                                                  , AC_Fix_AutoDoc.SL_InvoiceD _
                                                  , GN_Fix_Systems.SL) Then Exit Try
            End If
            SqlTrans.Commit()

            resalt = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        'Finaly
        If CN.State = ConnectionState.Open Then
            CN.Close()
        End If
        'Show Error
        If resalt = False Then
            Err_.MsgErr()
        End If
        Return resalt

    End Function
    ''' <summary>
    ''' Mirrors INSERT_, but updates the existing row by RowID_, and also updates the warehouse
    ''' output row linked to this detail row when one exists.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim resalt As Boolean = False
        Err_.ClearErr()
        Dim CN As New SqlClient.SqlConnection(CnString)
        Try
            CN.Open()
            Dim SqlTrans As SqlClient.SqlTransaction
            SqlTrans = CN.BeginTransaction
            Dim SL_InvoiceD_ As New Sale.SL_InvoiceD(SqlTrans, CN)
            Dim SL_InvoiceH_ As New Sale.SL_InvoiceH(SqlTrans, CN)

            Dim DiscountTotType As ERP_Common.Enums.SL_Fix_PercentOrPrice = SL_Fix_PercentOrPrice.Empty
            Dim TaxTotType As ERP_Common.Enums.SL_Fix_PercentOrPrice = SL_Fix_PercentOrPrice.Empty

            Dim DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
            Dim TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim TaxTot As Decimal = GetNumericValue(txtTaxTot.Text, 0)

            If DiscountPercent > 0 Then
                DiscountTotType = SL_Fix_PercentOrPrice.Percent
            End If
            If TaxPercent > 0 Then
                TaxTotType = SL_Fix_PercentOrPrice.Percent
            End If
            If SL_InvoiceD_.Update_(RowID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId _
                                    , ucfCM_MeasureUnit.ReturnId _
                                    , CType(txtQuantity.Text, Decimal) _
                                    , DiscountTotType, TaxTotType _
                                    , DiscountPercent, DiscountTot, TaxPercent, TaxTot _
                                    , ucmUnitPrice.Value _
                                    , txtRowDesc.Text) = False Then
                Exit Try
            End If
            'Update Warehouse Good Output Document
            Dim WH_OutputDocD_ As New Warehouse.WH_OutputDocD(SqlTrans, CN)
            ' A result of -1 means no linked output row exists, and the warehouse step is skipped.
            ' Otherwise the output row gets the same good, technical number, unit, quantity and
            ' price, so both stay in step inside the same transaction.
            Dim OUTD_ As Long = WH_OutputDocD_.Get_RowID(13, RowID_, True)
            If OUTD_ <> -1 Then
                If WH_OutputDocD_.Update_(OUTD_ _
                                        , CM_Good_ID_ _
                                        , ucfCM_GoodTechnicalNoH.ReturnId _
                                        , ucfCM_MeasureUnit.ReturnId _
                                        , CType(txtQuantity.Text, Decimal) _
                                        , ucmUnitPrice.Value _
                                        , "") = False Then
                    Exit Try
                End If
            End If
            'Calc Ac_AutoDoc
            Dim GnAppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim AC_AutoDoc_GN As Boolean = GnAppSetting.Get_IsAC_AutoDoc_SL()
            If AC_AutoDoc_GN Then
                Dim AC_AutoDoc_ As New Accounting.AC_AutoDoc(SqlTrans, CN)
                Dim FDATE_ As String = SL_InvoiceH_.Get_FDate(SL_InvoiceH_ID_)
                If Not AC_AutoDoc_.Create_AutoDoc(SL_InvoiceH_ID_, FDATE_ _
                                                  , AC_Fix_AutoDoc.SL_InvoiceD _
                                                  , GN_Fix_Systems.SL) Then Exit Try
            End If
            SqlTrans.Commit()
            resalt = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        'Finaly
        If CN.State = ConnectionState.Open Then
            CN.Close()
        End If
        'Show Error
        If resalt = False Then
            Err_.MsgErr()
        End If
        Return resalt

    End Function

    ''' <summary>
    ''' Loads the stored row into the controls for Edit and View. The header and good IDs are read
    ''' first, and the pickers are re-scoped to that good before their IDs are assigned.
    ''' </summary>
    Private Sub SHOW_INFO_()
        'This Sub Use for Show Infomation

        Dim resalt As Boolean = False
        Err_.ClearErr()
        Try

            Dim OBJ As New Sale.SL_InvoiceD
            Dim DT As New DataTable
            DT = OBJ.Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then
                SL_InvoiceH_ID_ = GetNumericValue(DT.Rows(0).Item("SL_InvoiceH_ID"), -1)
                CM_Good_ID_ = GetNumericValue(DT.Rows(0).Item("CM_Good_ID"), -1)

                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()
                ucfCM_GoodTechnicalNoH.ID = GetNumericValue(DT.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1)
                ucfCM_MeasureUnit.ID = GetNumericValue(DT.Rows(0).Item("CM_MeasureUnit_ID"), -1)
                ' Unit price is set before the quantity because assigning the quantity recomputes
                ' the total as quantity × unit price. Show_SalePrice does nothing outside
                ' NewTrans, so the stored price is not replaced.
                ucmUnitPrice.Value = GetNumericValue(DT.Rows(0).Item("UnitPrice"), -1)
                txtQuantity.Text = GetStringValue(DT.Rows(0).Item("Quantity"), "")
                txtTotalPrice.Text = GetStringValue(DT.Rows(0).Item("TotalPrice"), "")
                txtDiscountPercent.Text = GetStringValue(DT.Rows(0).Item("DiscountPercent"), "")
                ' Assigning each amount raises its TextChanged, which recomputes the payable
                ' total. The stored payable is assigned last, so the stored value is the one
                ' shown.
                txtDiscountTot.Text = GetNumericValue(DT.Rows(0).Item("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(DT.Rows(0).Item("TaxPercent"), "")
                txtTaxTot.Text = GetNumericValue(DT.Rows(0).Item("TaxTot"), -1).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(DT.Rows(0).Item("PayableTot"), -1).ToString("#,##0")
                txtRowDesc.Text = GetStringValue(DT.Rows(0).Item("RowDesc"), "")
            End If

            Dim CM_Good_ As New CommodityManagement.CM_Good
            Dim DT_CM_Good As New DataTable
            ' The good's name is looked up separately from the detail row. When no row was found,
            ' CM_Good_ID_ keeps its current value for this lookup.
            DT_CM_Good = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If DT_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(DT_CM_Good.Rows(0).Item("RowName"), "")
            End If

            resalt = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try
        'Show Err
        If resalt = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Sub

    Private Sub FormLoadEvents()
        Dim ft As String = "اقلام فاکتور فروش"
        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        ' In NewTrans, CM_Good_ID_ is still -1 here, so the pickers start scoped to no good until
        ' one is chosen.
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewTrans
                Me.Text = "افزودن " + ft
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " + ft
                ' Edit still allows "save and close", but "save and new" is disabled, since
                ' clearing would leave the dialog in Edit mode with no row.
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " + ft
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False
                chkCM_GoodTechnicalNoH.Enabled = False
                chkCM_MeasureUnit.Enabled = False
                txtQuantity.ReadOnly = True
                txtQuantity.BackColor = System.Drawing.SystemColors.Info
                txtQuantity.TabStop = False

                ucmUnitPrice.txtMoneyReadOnly = True
                ucmUnitPrice.txtMoneyBackColor = System.Drawing.SystemColors.Info
                ucmUnitPrice.txtMoneyTabStop = False
                ucmUnitPrice.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False
                btnSelect_CM_Good.Enabled = False
                txtSearchBarcode.Visible = False

                btnDiscount.Enabled = False
                btnTax.Enabled = False

                SHOW_INFO_()
        End Select
        ' The size at load, after the mode-specific setup, becomes the smallest size the user can
        ' shrink the dialog to.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        ' Settings are loaded last so the saved checkbox states override the picker enabling done
        ' above; LoadSettings applies them only in NewTrans.
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = CnString
            Dim WhereClause_ As String = ""
            ' Technical numbers are limited to the current company and the selected good. The
            ' filter is plain SQL text, so it must be rebuilt after every change of CM_Good_ID_.
            WhereClause_ += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            WhereClause_ += "AND (CM_Good_ID = " & CM_Good_ID_ & ") " + vbNewLine

            .WhereClause = WhereClause_
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = CnString
            Dim WhereClause_ As String = ""
            WhereClause_ += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            ' Allowed units are the good's main unit, its default unit and every unit listed for
            ' it in CM_GoodMeasureUnits, within the current company. UNION merges the three sets
            ' without duplicates.
            WhereClause_ += "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " + vbNewLine
            WhereClause_ += " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbNewLine
            WhereClause_ += " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbNewLine
            WhereClause_ += ")) " + vbNewLine

            .WhereClause = WhereClause_
        End With
    End Sub

    Private Sub CLEAR_DATA_()
        ' The good is reset first, so the Show_SalePrice calls raised by the text resets below run
        ' with no good selected. The unit price is then set to 0 explicitly, overwriting whatever
        ' those lookups returned.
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
        ' Focus returns to the barcode search box, ready for the next item of the same invoice.
        txtSearchBarcode.Focus()
    End Sub

    Private Sub CalcAndShowTotalPrice()
        Dim ItemCount As Decimal = 0
        Dim ItemPrice As Decimal = ucmUnitPrice.Value
        Dim TotalPrice As Decimal = 0

        ' A blank or non-numeric quantity counts as 0, giving a total of 0; for example, 3 ×
        ' 12,500 gives 37500. The raw value is written unformatted, and the total's TextChanged
        ' handler then formats it and recomputes the amounts that depend on it.
        If IsNumeric(txtQuantity.Text) Then
            ItemCount = txtQuantity.Text
        End If

        TotalPrice = ItemCount * ItemPrice
        txtTotalPrice.Text = TotalPrice
    End Sub
    Private Sub CalcAndShow_PayableTot()
        Dim TotPrice As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
        Dim Discount As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
        Dim Tax As Decimal = GetNumericValue(txtTaxTot.Text, 0)

        ' Tax is added and discount subtracted. For example, total 37,500 with tax 3,375 and
        ' discount 3,750 gives 37,125.
        Dim PayableTot As Decimal = TotPrice + Tax - Discount
        txtPayableTot.Text = PayableTot.ToString("#,##0")
    End Sub
    Private Sub Calc_And_Show_DiscountPercent()
        Try
            Dim DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            ' Recomputes only for a positive percent. For example, 10% of 37,500 gives 3,750; with
            ' percent 0 the amount entered through the dialog is kept.
            If DiscountPercent > 0 Then
                Dim TotalPrice As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
                Dim DiscountTot As Decimal = 0
                DiscountTot = (DiscountPercent * TotalPrice) / 100
                txtDiscountTot.Text = DiscountTot.ToString("#,##0")
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Calc_And_Show_TaxPercent()
        Try
            Dim Taxpercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            ' Same rule as the discount: for example, 9% of 37,500 gives 3,375. A zero percent
            ' leaves a fixed tax amount untouched.
            If Taxpercent > 0 Then
                Dim TotalPrice As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
                Dim Taxtot As Decimal = 0
                Taxtot = (Taxpercent * TotalPrice) / 100
                txtTaxTot.Text = Taxtot.ToString("#,##0")
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()

            ' Both picker IDs are cleared before their filters are rebuilt, so no value from the
            ' previous good survives under the new good's filter.
            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Dim GoodObj As New CommodityManagement.CM_Good
            Dim GoodInfo As DataTable
            txtCM_Good_ID_N.Text = ""
            GoodInfo = GoodObj.Select_By_RowID(CM_Good_ID_)

            If GoodInfo.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(GoodInfo.Rows(0).Item("RowName"), "")
                ' Only new rows take the good's default unit automatically; in Edit mode the
                ' stored unit is kept.
                If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewTrans Then
                    ucfCM_MeasureUnit.ID = CType(GetNumericValue(GoodInfo.Rows(0).Item("CM_MeasureUnit_ID_Default"), -1), Double)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodesObj As New CommodityManagement.CM_GoodCodes
            txtBarcode.Text = CM_GoodCodesObj.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Show_SalePrice()
        Try
            ' Prices are looked up only for new rows, so loading or editing an existing row keeps
            ' its stored unit price.
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewTrans Then
                'Get Fdate
                Dim SL_InvoiceH_ As New Sale.SL_InvoiceH
                Dim FDATE_ As String = SL_InvoiceH_.Get_FDate(SL_InvoiceH_ID_)

                'Get SL_SaleCenter
                Dim SL_SaleCenter_ID_ As Long = SL_InvoiceH_.Get_SL_SaleCenter_ID(SL_InvoiceH_ID_)

                'Get Quantity
                Dim Quantity_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtQuantity.Text, -1)

                Dim SL_Functions_ As New Sale.SL_Functions
                ucmUnitPrice.Value = SL_Functions_.Get_SalePrice(FDATE_, SL_SaleCenter_ID_ _
                                                                 , CM_Good_ID_ _
                                                                 , ucfCM_GoodTechnicalNoH.ReturnId _
                                                                 , ucfCM_MeasureUnit.ReturnId _
                                                                 , Quantity_)
            End If
        Catch ex As Exception
            ' Any failure in the lookup, such as a header that cannot be read, sets the price to
            ' 0, so the total becomes 0 rather than keeping a stale price.
            ucmUnitPrice.Value = 0

        End Try
    End Sub
    Private Sub LoadSettings()
        Try
            ' The checkbox states are remembered across sessions and restored only in NewTrans;
            ' the pickers' enabled state is then set to match them.
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewTrans Then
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
            ' Saved on closing only in NewTrans, so opening a row for edit or view never
            ' overwrites the remembered choices.
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewTrans Then
                My.Settings.chkCM_GoodTechnicalNoH = chkCM_GoodTechnicalNoH.Checked
                My.Settings.chkCM_MeasureUnit = chkCM_MeasureUnit.Checked
                My.Settings.Save()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
