' Backs the dialog that adds, edits or views one line of a purchase invoice. A good is picked from
' a list or by barcode, and the dialog then limits the technical-number and measure-unit lookups
' to that good. It keeps total, discount, tax and payable amounts in step through chained
' TextChanged handlers. Saving runs validation and then an insert or update inside one SQL
' transaction, which can also touch the warehouse line and the automatic accounting document. The
' module-level good ID is the shared state that the lookup filters, the barcode display and the
' saves all read, so it must be set before any of them run.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Purchase
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_DatabaseLayer.Accounting
Imports ERP_WinFormApp.General
Public Class PR_FrmNewInvoiceD

    ''' <summary>
    ''' Chooses the behaviour for the whole dialog. Add allows Save-and-New, Edit loads RowID_, and
    ''' View loads RowID_ with every input locked.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.Add
    ''' <summary>
    ''' RowID_ is the detail row to load or update in Edit and View modes. CalledForm_ is refreshed
    ''' after a save only when it is an invoice header form.
    ''' </summary>
    Public RowID_ As Long = -1, CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Header the line belongs to. Add mode relies on the caller setting it; in Edit and View it is
    ''' overwritten from the loaded row.
    ''' </summary>
    Public PR_InvoiceH_ID_ As Long = -1
    ''' <summary>
    ''' -1 means no good is selected. Validation rejects that value, and the lookup filters embed it
    ''' directly.
    ''' </summary>
    Dim CM_Good_ID_ As Long = -1
    
#Region "Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    ''' <summary>
    ''' Persists the checkbox preferences on every close, whatever the mode; SaveSettings itself
    ''' only writes them in Add mode.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Makes Enter move to the next control in these text boxes by suppressing the key and sending
    ''' a Tab instead.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtTotalPrice.KeyDown, txtQuantity.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True : e.SuppressKeyPress = True : System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Opens the good picker restricted to purchasable goods. After a pick, focus goes to the
    ''' technical-number lookup when it is enabled, otherwise straight to quantity.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using FrmSel As New CM_FrmReturnGood
            With FrmSel
                .FilterGoods_ = CM_Good.FilterGoods.NoFilter
                .CanPurchase = BolThreeState.True_
                .ShowDialog()
                If .IsSelected = True Then
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                    If ucfCM_GoodTechnicalNoH.ButtonEnabled = True Then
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

    ''' <summary>
    ''' Any change to the total re-derives the percentage-based discount and tax, then the payable
    ''' amount. The text is then reformatted with thousands separators, which changes the Text and
    ''' raises this handler again.
    ''' </summary>
    Private Sub txtTotalPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalPrice.TextChanged
        Calc_And_Show_DiscountPercent()
        Calc_And_Show_TaxPercent()
        CalcAndShow_PayableTot()
        If IsNumeric(sender.Text) = True Then
            sender.Text = CDec(sender.Text).ToString("#,##0")
        End If
    End Sub

    Private Sub txtQuantity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQuantity.TextChanged
        CalcAndShowTotalPrice()
    End Sub

    ''' <summary>
    ''' Quantity and unit price both feed the total, which in turn cascades through
    ''' txtTotalPrice_TextChanged.
    ''' </summary>
    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub

    ''' <summary>
    ''' The barcode search reports -1 when nothing matched, so focus returns to the manual picker in
    ''' that case.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        ShowSelectedGood_Info()
        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        ElseIf ucfCM_GoodTechnicalNoH.ButtonEnabled = True Then
            ucfCM_GoodTechnicalNoH.Focus()
        Else
            txtQuantity.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The checkbox only toggles the lookup button in Add mode; in Edit and View the button state
    ''' set at load is kept.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If FormMode_ = FrmNewEditModes.Add Then ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = FrmNewEditModes.Add Then ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
    End Sub

    Private Sub txtDiscountTot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiscountTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub

    Private Sub txtTaxTot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaxTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub

    ''' <summary>
    ''' The helper dialog receives the current total and returns both a percent and an amount.
    ''' Writing the amount raises txtDiscountTot_TextChanged, which recomputes the payable total.
    ''' </summary>
    Private Sub btnDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscount.Click
        Using FrmSel As New GN_FrmReturnPercentOrTot
        With FrmSel
            .TotalTot = GetNumericValue(txtTotalPrice.Text, 0)
            .ShowDialog()
            If .IsSelected Then
                txtDiscountPercent.Text = .PercentValue
                txtDiscountTot.Text = .TotValue.ToString("#,##0")
            End If
            btnTax.Focus()
        End With
        End Using
    End Sub

    Private Sub btnTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTax.Click
        Using FrmSel As New GN_FrmReturnPercentOrTot
        With FrmSel
            .TotalTot = GetNumericValue(txtTotalPrice.Text, 0)
            .ShowDialog()
            If .IsSelected Then
                txtTaxPercent.Text = .PercentValue
                txtTaxTot.Text = .TotValue.ToString("#,##0")
            End If
            txtRowDesc.Focus()
        End With
        End Using
    End Sub

#End Region

#Region "Sub & Functions"

    ''' <summary>
    ''' Validates, then saves according to the mode. If the insert or update fails, the method exits
    ''' before closing, clearing or refreshing anything. In View mode neither save branch runs.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case FrmNewEditModes.Add
                If INSERT_() = False Then Exit Sub
            Case FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
        End Select
        ' Save-and-New clears the inputs for the next line, while Save-and-Close closes the form.
        ' Either way the caller's grid is refreshed next.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        ' Only a visible header form is refreshed. After an add the grid jumps to the last row,
        ' and after an edit it searches for the edited RowID_.
        If IsNothing(CalledForm_) = False AndAlso TypeOf (CalledForm_) Is PR_FrmNewInvoiceH Then
            With CType(Me.CalledForm_, PR_FrmNewInvoiceH)
                If .Visible = True Then
                    .Fill_Grid()
                    If FormMode_ = FrmNewEditModes.Add Then
                        If .GridEX1.RowCount > 0 Then .GridEX1.MoveLast()
                    ElseIf FormMode_ = FrmNewEditModes.Edit Then
                        .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Normalizes the inputs before checking them, so the values that are saved are the trimmed and
    ''' converted ones. Checks run in a fixed order and stop at the first failure, focusing the
    ''' offending control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim PR_Detail As New PR_InvoiceD, PR_Header As New PR_InvoiceH

        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtQuantity.Text = txtQuantity.Text.Trim
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text)
        ' A non-numeric total is forced to "0". This raises the total's TextChanged chain and
        ' resets the payable amount.
        If IsNumeric(txtTotalPrice.Text) = False Then txtTotalPrice.Text = "0"

        Select Case FormMode_
            Case FrmNewEditModes.Add
                If GN_Validation.CanInsert(True) = False Then Return False
            Case FrmNewEditModes.Edit
                If GN_Validation.CanEdit(True) = False Then Return False
        End Select

        If CM_Good_ID_ = -1 Then
            Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If

        If IsNumeric(txtQuantity.Text) = False Then
            Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        ' Zero and negative quantities are both rejected, so "0" and "-2" fail here after passing
        ' the numeric check.
        If CDec(txtQuantity.Text) <= 0 Then
            Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        If ucfCM_MeasureUnit.ReturnId = -1 Then
            Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        ' A unit price of zero is allowed; only negative prices are rejected.
        If ucmUnitPrice.Value < 0 Then
            Err("بهای واحد صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        ' Last check: the header itself must still be editable, even when the line data is valid.
        If PR_Header.CanEdit(PR_InvoiceH_ID_, True) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Inserts the line and, when enabled, the accounting document, all on one transaction. Any
    ''' Exit Try skips Commit, and closing the connection then discards the uncommitted work.
    ''' Returns True only after a commit; otherwise it shows the collected error.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim bolRes As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Try
            Cn.Open()
            Dim Trans As SqlTransaction = Cn.BeginTransaction
            Dim PR_Detail As New PR_InvoiceD(Trans, Cn)
            Dim PR_Header As New PR_InvoiceH(Trans, Cn)

            ' A fresh unique identifier is stored with the row so the new row's RowID can be
            ' looked up afterwards.
            Dim UniqueIdentifier_ As String
            UniqueIdentifier_ = Functions.Get_UniqueIdentifier().ToString

            Dim PR_Fix_PercentOrPrice_Discount As PR_Fix_PercentOrPrice = PR_Fix_PercentOrPrice.Price
            Dim PR_Fix_PercentOrPrice_Tax As PR_Fix_PercentOrPrice = PR_Fix_PercentOrPrice.Price
            Dim DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
            Dim TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim TaxTot As Decimal = GetNumericValue(txtTaxTot.Text, 0)
            ' Each adjustment is flagged Percent when a positive percent exists, otherwise Price.
            ' For example, discount percent 0 with amount 500 is saved as a fixed price.
            If DiscountPercent > 0 Then PR_Fix_PercentOrPrice_Discount = PR_Fix_PercentOrPrice.Percent
            If TaxPercent > 0 Then PR_Fix_PercentOrPrice_Tax = PR_Fix_PercentOrPrice.Percent

            If PR_Detail.Insert_(PR_InvoiceH_ID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId, _
                             -1, PR_Fix_PercentOrPrice_Discount, PR_Fix_PercentOrPrice_Tax, _
                             DiscountPercent, DiscountTot, TaxPercent, TaxTot, CDec(txtQuantity.Text), _
                             ucmUnitPrice.Value, txtRowDesc.Text, UniqueIdentifier_) = False Then Exit Try

            Dim PR_InvoiceD_RowID_ As Long
            PR_InvoiceD_RowID_ = Functions.Get_RowID_By_UniqueIdentifier("PR_InvoiceD", UniqueIdentifier_)

            'INSERT Data In Accounting
            Dim GN_AppSetting As New GN_AppSetting
            ' Automatic accounting documents for purchases are produced only when this application
            ' setting is on. The document is built for the whole header, using the header's date.
            Dim IsEnabledAccountingSystem_ As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_PR
            If IsEnabledAccountingSystem_ = True Then
                Dim AC_AutoDoc As New AC_AutoDoc(Trans, Cn), UpdateHeaderDate As String
                UpdateHeaderDate = PR_Header.Get_FDate(PR_InvoiceH_ID_)
                If AC_AutoDoc.Create_AutoDoc(PR_InvoiceH_ID_, UpdateHeaderDate _
                    , ERP_Common.Enums.AC_Fix_AutoDoc.Buy_NewLine, ERP_Common.Enums.GN_Fix_Systems.PR_System) = False Then Exit Try
            End If

            Trans.Commit()
            bolRes = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If bolRes = False Then Err_.MsgErr()
        Return bolRes
    End Function

    ''' <summary>
    ''' Mirrors INSERT_ for an existing row. It also updates the linked warehouse input line inside
    ''' the same transaction, so a warehouse failure rolls back the invoice change too.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim bolRes As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Try
            Cn.Open()
            Dim Trans As SqlTransaction = Cn.BeginTransaction
            Dim PR_Detail As New PR_InvoiceD(Trans, Cn)
            Dim PR_Header As New PR_InvoiceH(Trans, Cn)
            Dim PR_Fix_PercentOrPrice_Discount As PR_Fix_PercentOrPrice = PR_Fix_PercentOrPrice.Price
            Dim PR_Fix_PercentOrPrice_Tax As PR_Fix_PercentOrPrice = PR_Fix_PercentOrPrice.Price
            Dim DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
            Dim TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim TaxTot As Decimal = GetNumericValue(txtTaxTot.Text, 0)
            If DiscountPercent > 0 Then PR_Fix_PercentOrPrice_Discount = PR_Fix_PercentOrPrice.Percent
            If TaxPercent > 0 Then PR_Fix_PercentOrPrice_Tax = PR_Fix_PercentOrPrice.Percent

            If PR_Detail.Update_(RowID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId, _
                                 CDec(txtQuantity.Text), PR_Fix_PercentOrPrice_Discount, PR_Fix_PercentOrPrice_Tax, _
                                 DiscountPercent, DiscountTot, TaxPercent, TaxTot, ucmUnitPrice.Value, txtRowDesc.Text) = False Then Exit Try
            
            'UPDATE Data In Warehouse
            Dim WH_InputDocD As New WH_InputDocD(Trans, Cn)
            ' Form-type code 3 is passed to find the warehouse line tied to this invoice detail
            ' row.
            Const FormType_ As Byte = 3
            Dim WarehouseRowID_ As Long
            WarehouseRowID_ = WH_InputDocD.Get_RowID(FormType_, RowID_, True)
            ' A result of -1 means no linked warehouse line exists, and the update is skipped
            ' without error.
            If WarehouseRowID_ <> -1 AndAlso _
                WH_InputDocD.Update_(WarehouseRowID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId, _
                             CDec(txtQuantity.Text), ucmUnitPrice.Value, "") = False Then Exit Try

            'UPDATE Data In Accounting
            Dim GN_AppSetting As New GN_AppSetting
            Dim IsEnabledAccountingSystem_ As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_PR
            If IsEnabledAccountingSystem_ = True Then
                Dim AC_AutoDoc As New AC_AutoDoc(Trans, Cn)
                Dim UpdateHeaderDate As String = PR_Header.Get_FDate(PR_InvoiceH_ID_)
                If AC_AutoDoc.Create_AutoDoc(PR_InvoiceH_ID_, UpdateHeaderDate, ERP_Common.Enums.AC_Fix_AutoDoc.Buy_NewLine, ERP_Common.Enums.GN_Fix_Systems.PR_System) = False Then Exit Try
            End If

            Trans.Commit()
            bolRes = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If bolRes = False Then Err_.MsgErr()
        Return bolRes
    End Function

    ''' <summary>
    ''' Loads the stored line into the controls. The lookup filters are rebuilt only after
    ''' CM_Good_ID_ is read, because they embed that ID.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim bolRes As Boolean = False
        Err_.ClearErr()
        Try
            Dim PR_Detail As New PR_InvoiceD
            Dim dt As New DataTable
            dt = PR_Detail.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                PR_InvoiceH_ID_ = CDec(GetNumericValue(dt.Rows(0)("PR_InvoiceH_ID"), -1))
                CM_Good_ID_ = CDec(GetNumericValue(dt.Rows(0)("CM_Good_ID"), -1))

                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()

                ucfCM_GoodTechnicalNoH.ID = CDec(GetNumericValue(dt.Rows(0)("CM_GoodTechnicalNoH_ID"), -1))
                ucfCM_MeasureUnit.ID = CDec(GetNumericValue(dt.Rows(0)("CM_MeasureUnit_ID"), -1))
                ucmUnitPrice.Value = GetNumericValue(dt.Rows(0)("UnitPrice"), -1)
                ' Setting quantity and total raises recalculation handlers. The stored discount,
                ' tax and payable values are written afterwards, so they override the recalculated
                ' ones and the form shows exactly what was saved.
                txtQuantity.Text = GetStringValue(dt.Rows(0)("Quantity"), "")
                txtTotalPrice.Text = GetStringValue(dt.Rows(0)("TotalPrice"), "")
                txtDiscountPercent.Text = GetStringValue(dt.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = GetNumericValue(dt.Rows(0)("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(dt.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = GetNumericValue(dt.Rows(0)("TaxTot"), -1).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(dt.Rows(0)("PayableTot"), -1).ToString("#,##0")
                txtRowDesc.Text = GetStringValue(dt.Rows(0)("RowDesc"), "")
            End If

            ' The good's name is read separately. If the line row was not found, this query runs
            ' with the field's current ID.
            Dim CM_Good As New CM_Good, dtGood As New DataTable
            dtGood = CM_Good.Select_By_RowID(CM_Good_ID_)
            If dtGood.Rows.Count > 0 Then txtCM_Good_ID_N.Text = GetStringValue(dtGood.Rows(0)("RowName"), "")

            bolRes = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If bolRes = False Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Field limits and lookup connections are set first. The mode then decides the caption, which
    ''' buttons stay active, and whether existing data is loaded.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim FormName_ As String = "اقلام فاکتور خرید"
        Select Case FormMode_
            Case FrmNewEditModes.Add
                Me.Text = "افزودن " & FormName_
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش " & FormName_
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            ' View mode disables or makes read-only every input path, including the barcode search
            ' and the discount and tax dialogs, before showing the data.
            Case FrmNewEditModes.View
                Me.Text = "مشاهده " & FormName_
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

        ' The form cannot shrink below its designed size. Checkbox preferences are applied last,
        ' and only in Add mode.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Restricts technical numbers to the current company and the selected good. With no good
    ''' selected, the clause compares against -1.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = CnString

            Dim WhereClause_ As String = ""
            WhereClause_ += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            WhereClause_ += "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbNewLine

            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Allows only the units tied to the good: its main unit, its default unit, and any listed in
    ''' its extra-units table, combined with UNION. This must be rerun whenever CM_Good_ID_ changes.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = CnString

            Dim WhereClause_ As String = ""
            WhereClause_ += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            WhereClause_ += "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbNewLine
            WhereClause_ += " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbNewLine
            WhereClause_ += " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbNewLine
            WhereClause_ += "))" & " " & vbNewLine
            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Resets every input for the next line after Save-and-New. Setting the number fields to "0"
    ''' raises their TextChanged handlers, and focus returns to the barcode search.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        CM_Good_ID_ = -1
        txtCM_Good_ID_N.Text = "" : txtSearchBarcode.Text = "" : txtBarcode.Text = ""
        txtQuantity.Text = "" : txtRowDesc.Text = ""
        ucfCM_MeasureUnit.ID = -1 : ucfCM_GoodTechnicalNoH.ID = -1
        ucmUnitPrice.Value = 0
        txtTotalPrice.Text = "0"
        txtDiscountPercent.Text = "0" : txtDiscountTot.Text = "0"
        txtTaxPercent.Text = "0" : txtTaxTot.Text = "0"
        txtPayableTot.Text = "0"
        txtSearchBarcode.Focus()
    End Sub

    ''' <summary>
    ''' Non-numeric quantity counts as 0. For example, quantity 2.5 at unit price 1200 gives a total
    ''' of 3000.
    ''' </summary>
    Private Sub CalcAndShowTotalPrice()
        Dim Quantity_ As Decimal = 0
        Dim UnitPrice As Decimal = ucmUnitPrice.Value
        Dim TotalPrice As Decimal = 0
        If IsNumeric(txtQuantity.Text) Then Quantity_ = CDec(txtQuantity.Text)
        TotalPrice = Quantity_ * UnitPrice
        txtTotalPrice.Text = CStr(TotalPrice)
    End Sub

    ''' <summary>
    ''' Payable is total plus tax minus discount. For example, 4500 + 405 − 450 gives 4,455, rounded
    ''' to whole units for display.
    ''' </summary>
    Private Sub CalcAndShow_PayableTot()
        Dim TotalPrice As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
        Dim DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
        Dim TaxTot As Decimal = GetNumericValue(txtTaxTot.Text, 0)
        Dim PayableTot As Decimal = (TotalPrice + TaxTot) - DiscountTot
        txtPayableTot.Text = PayableTot.ToString("#,##0")
    End Sub

    ''' <summary>
    ''' Only a positive percent drives the amount. With 10% of 4500 the amount becomes 450; with
    ''' percent 0 a manually entered amount is left untouched.
    ''' </summary>
    Private Sub Calc_And_Show_DiscountPercent()
        Try
            Dim DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            If DiscountPercent > 0 Then
                Dim TotalPrice As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
                Dim DiscountPrice As Decimal = 0
                DiscountPrice = (DiscountPercent * TotalPrice) / 100
                txtDiscountTot.Text = CDec(DiscountPrice).ToString("#,##0")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the discount. A tax percent of 9 on 4500 yields 405.
    ''' </summary>
    Private Sub Calc_And_Show_TaxPercent()
        Try
            Dim TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            If TaxPercent > 0 Then
                Dim TotalPrice As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
                Dim TaxTot As Decimal = 0
                TaxTot = (TaxPercent * TotalPrice) / 100
                txtTaxTot.Text = CDec(TaxTot).ToString("#,##0")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears both lookups before reapplying their filters, since the old choices may not belong to
    ''' the new good. In Add mode the good's default measure unit is then preselected.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()
            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Dim CM_Good As New CM_Good, dt As DataTable
            txtCM_Good_ID_N.Text = ""
            dt = CM_Good.Select_By_RowID(CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(dt.Rows(0)("RowName"), "")
                If FormMode_ = FrmNewEditModes.Add Then
                    ucfCM_MeasureUnit.ID = CDec(GetNumericValue(dt.Rows(0)("CM_MeasureUnit_ID_Default"), -1))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the barcode the codes table returns for the current good. Any failure is swallowed,
    ''' leaving the previous text in place.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim Cm_GoodCodes As New CM_GoodCodes
            txtBarcode.Text = Cm_GoodCodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores the checkbox states and the matching lookup-button states from user settings, only
    ''' when adding.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If FormMode_ = FrmNewEditModes.Add Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit
                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the checkbox states back to user settings and saves them, only when adding, so Edit
    ''' and View sessions never change the stored preferences.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If FormMode_ = FrmNewEditModes.Add Then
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
