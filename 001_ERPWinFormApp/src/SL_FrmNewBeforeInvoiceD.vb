' Lets the user add, edit or view one line of a sales pre-invoice, the good, its unit, quantity,
' price, discount and tax, under a header row chosen by the caller. The caller sets FormMode_,
' RowID_, SL_BeforeInvoiceH_ID_ and CalledForm_ before showing the form, and on load the mode
' decides whether the stored row is read and which controls are locked. Choosing a good, from the
' picker dialog or the barcode search, sets CM_Good_ID_ and rebuilds the filters of the
' measure-unit and technical-number pickers. Quantity and unit price produce the total price, and
' each change to it recomputes discount, tax and payable amounts through a chain of TextChanged
' handlers. Saving validates the fields, writes through SL_BeforeInvoiceD in one transaction, then
' refreshes and repositions the grid of the calling header form.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.Msg
Imports ERP_DatabaseLayer.Sale
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.CommodityManagement
Public Class SL_FrmNewBeforeInvoiceD

#Region "- property"
    ''' <summary>
    ''' Selects insert, update or view behaviour in FormLoadEvents, SaveData, the checkbox handlers
    ''' and the settings methods, so it must be set before the form loads.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.Insert_
    ''' <summary>
    ''' Key of the detail row that SHOW_INFO_ reads and UPDATE_ writes. It stays -1 for inserts, and
    ''' after an update SaveData searches the caller's grid for it.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Form that opened this one, if any. Only an SL_FrmNewBeforeInvoiceH instance has its grid
    ''' refreshed after a save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Header row that new lines are inserted under. In update and view modes SHOW_INFO_ replaces
    ''' it with the value from the stored row.
    ''' </summary>
    Public SL_BeforeInvoiceH_ID_ As Long = -1
#End Region

#Region "- private field"
    ''' <summary>
    ''' Selected good, where -1 means none. Validation rejects -1, and the value is concatenated
    ''' into both picker filters, so those filters have to be rebuilt every time it changes.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1
#End Region

#Region "- control events"
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    ''' <summary>
    ''' Checkbox choices are stored on close, but SaveSettings only does so in insert mode.
    ''' </summary>
    Private Sub ThisForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' The shortcuts call PerformClick on the buttons, so a key press runs the same handlers as a
    ''' mouse click on that button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter is consumed and replaced by a Tab, so Enter moves focus to the next field.
    ''' SuppressKeyPress keeps the Enter key from reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles _
         txtRowDesc.KeyDown, _
         txtQuantity.KeyDown, _
         txtTotalPrice.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Opens the good picker, showing only goods marked for sale. After a pick, the good's details
    ''' are loaded and focus goes to the technical-number picker if its button is enabled, otherwise
    ''' to quantity. If the dialog throws, the handler ends with no message.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using Frm As New CM_FrmReturnGood
            With Frm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .CanSale = ERP_Common.Enums.BolThreeState.True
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
    ''' <summary>
    ''' Total price drives the recalculation chain. Percent-based discount and tax are rebuilt from
    ''' it, then payable, and finally the text is regrouped with thousands separators. Example:
    ''' quantity 3 and unit price 1500 give "4500", which is shown as "4,500". With a 10 percent
    ''' discount the discount total becomes 450 and payable becomes 4,050 when there is no tax.
    ''' </summary>
    Private Sub txtTotalPrice_TextChanged(sender As Object, e As System.EventArgs) Handles txtTotalPrice.TextChanged
        Calc_And_Show_DiscountPercent()
        Calc_And_Show_TaxPercent()
        CalcAndShow_PayableTot()
        If IsNumeric(sender.Text) Then
            sender.Text = CDec(sender.Text).ToString("#,##0")
        End If
    End Sub
    ''' <summary>
    ''' Any quantity edit recomputes the total, which starts the txtTotalPrice chain.
    ''' </summary>
    Private Sub txtQuantity_TextChanged(sender As Object, e As System.EventArgs) Handles txtQuantity.TextChanged
        CalcAndShowTotalPrice()
    End Sub
    ''' <summary>
    ''' Unit-price edits take the same path as quantity edits.
    ''' </summary>
    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub
    ''' <summary>
    ''' The barcode search reports -1 when nothing matched. In that case focus returns to the picker
    ''' button so the user can pick the good by hand.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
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
    ''' <summary>
    ''' The checkbox only turns the picker button on or off in insert mode. View mode disables the
    ''' buttons in FormLoadEvents, and update mode leaves them in their designer state.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If Me.FormMode_ = FrmNewEditModes.Insert_ Then
            ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
        End If
    End Sub
    Private Sub chkCM_MeasureUnit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If Me.FormMode_ = FrmNewEditModes.Insert_ Then
            ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
        End If
    End Sub
    ''' <summary>
    ''' A discount total typed by hand only changes payable. The percentage is not worked back from
    ''' it.
    ''' </summary>
    Private Sub txtDiscountTot_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDiscountTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub
    Private Sub txtTaxTot_TextChanged(sender As Object, e As System.EventArgs) Handles txtTaxTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub
    ''' <summary>
    ''' Gives the dialog the current total, then copies back both the percent and the amount.
    ''' Writing the amount refreshes payable. Focus moves on to the tax button whether or not a
    ''' value was chosen.
    ''' </summary>
    Private Sub btnDiscount_Click(sender As System.Object, e As System.EventArgs) Handles btnDiscount.Click
        Using _Frm As New GN_FrmReturnPercentOrTot
        With _Frm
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
    ''' <summary>
    ''' Same flow as the discount button, but for tax. Focus moves on to the row description
    ''' afterwards.
    ''' </summary>
    Private Sub btnTax_Click(sender As Object, e As EventArgs) Handles btnTax.Click
        Using _Frm As New GN_FrmReturnPercentOrTot
        With _Frm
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

#Region "- private methods"
    ''' <summary>
    ''' Steps run in this order: validate, write, close or clear, then refresh the caller.
    ''' CLEAR_DATA_ leaves FormMode_ and RowID_ untouched, so the grid positioning below still sees
    ''' the mode and row that were just saved.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not (Validating_()) Then
            Exit Sub
        End If
        Select Case FormMode_
            Case FrmNewEditModes.Insert_
                If Not (INSERT_()) Then
                    Exit Sub
                End If
            Case FrmNewEditModes.Update_
                If Not (UPDATE_()) Then
                    Exit Sub
                End If
        End Select
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        If Not (IsNothing(CalledForm_)) Then
            If TypeOf CalledForm_ Is SL_FrmNewBeforeInvoiceH Then
                Dim _Frm As SL_FrmNewBeforeInvoiceH = CType(CalledForm_, SL_FrmNewBeforeInvoiceH)
                If _Frm.Visible Then
                    _Frm.Fill_Grid()
                    If FormMode_ = FrmNewEditModes.Insert_ Then
                        ' After an insert the caller's grid moves to its last row. After an update
                        ' it searches the RowID column for RowID_ instead.
                        If _Frm.GridEX1.RowCount > 0 Then
                            _Frm.GridEX1.MoveLast()
                        End If
                    ElseIf FormMode_ = FrmNewEditModes.Update_ Then
                        _Frm.GridEX1.Find(_Frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Normalizes input before checking it. The description is trimmed, has extra blanks removed
    ''' and goes through GetFarsi, and a non-numeric total is reset to "0", which starts the
    ''' recalculation chain. Checks run in order: good chosen, quantity numeric and above zero,
    ''' measure unit chosen, unit price not negative. The first failure shows a message, focuses its
    ''' control and returns False. For example, a quantity of "0" fails, while "2.5" passes. The
    ''' technical number is not required.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim _Table_SL_BeforeInvoiceD As New SL_BeforeInvoiceD
        'Trim
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtQuantity.Text = txtQuantity.Text.Trim
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        'Others
        If Not (IsNumeric(txtTotalPrice.Text)) Then
            txtTotalPrice.Text = "0"
        End If
        'Validating
        If CM_Good_ID_ = -1 Then
            Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If
        If Not (IsNumeric(txtQuantity.Text)) Then
            Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        ElseIf CDec(txtQuantity.Text) <= 0 Then
            Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        ElseIf ucfCM_MeasureUnit.ReturnId = -1 Then
            Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        ElseIf ucmUnitPrice.Value < 0 Then
            Err("بهای واحد صحیح نمی باشد", "خطا")
            ucmUnitPrice.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Each call opens its own connection and transaction, and commits only when Insert_ reports
    ''' success. The connection is closed after the Try block whether it succeeded or threw. Any
    ''' recorded error is shown once, and only when Result is still False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Result As Boolean = False
        ' Earlier errors are cleared so MsgErr below shows only what this attempt recorded.
        Err_.ClearErr()
        Dim DBCn As New SqlClient.SqlConnection(CnString)
        Try
            DBCn.Open()
            Dim DBTr As SqlClient.SqlTransaction = DBCn.BeginTransaction
            Dim _Table_SL_BeforeInvoiceD As New SL_BeforeInvoiceD(DBTr, DBCn)
            Dim _UniqueCode As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim _Discount_PercentOrPrice As SL_Fix_PercentOrPrice = SL_Fix_PercentOrPrice.None_
            Dim _Tax_PercentOrPrice As SL_Fix_PercentOrPrice = SL_Fix_PercentOrPrice.None_
            Dim _DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim _DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
            Dim _TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim _Tax As Decimal = GetNumericValue(txtTaxTot.Text, 0)
            ' A flag is set to Percentage only when a percent above zero is given. A typed amount
            ' with a percent of 0, such as 0 and 500, is sent as None_ along with the amount 500.
            If _DiscountPercent > 0 Then
                _Discount_PercentOrPrice = SL_Fix_PercentOrPrice.Percentage
            End If
            If _TaxPercent > 0 Then
                _Tax_PercentOrPrice = SL_Fix_PercentOrPrice.Percentage
            End If
            If _Table_SL_BeforeInvoiceD.Insert_(SL_BeforeInvoiceH_ID_, _
                                       CM_Good_ID_, _
                                       ucfCM_GoodTechnicalNoH.ReturnId, _
                                       ucfCM_MeasureUnit.ReturnId, _
                                       -1, _
                                       _Discount_PercentOrPrice, _
                                       _Tax_PercentOrPrice, _
                                       _DiscountPercent, _
                                       _DiscountTot, _
                                       _TaxPercent, _
                                       _Tax, _
                                       CDec(txtQuantity.Text), _
                                       ucmUnitPrice.Value, _
                                       txtRowDesc.Text, _
                                       _UniqueCode) Then
                DBTr.Commit()
                Result = True
            End If
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If DBCn.State = ConnectionState.Open Then
            DBCn.Close()
        End If
        If Result = False Then
            Err_.MsgErr()
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Works like INSERT_ but updates the row identified by RowID_. Quantity is passed earlier in
    ''' the argument list, and no unique code is sent.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        Err_.ClearErr()
        Dim DBCn As New SqlClient.SqlConnection(CnString)
        Try
            DBCn.Open()
            Dim DBTr As SqlClient.SqlTransaction = DBCn.BeginTransaction
            Dim _Table_SL_BeforeInvoiceD As New SL_BeforeInvoiceD(DBTr, DBCn)
            Dim _Discount_PercentOrPrice As SL_Fix_PercentOrPrice = SL_Fix_PercentOrPrice.None_
            Dim _Tax_PercentOrPrice As SL_Fix_PercentOrPrice = SL_Fix_PercentOrPrice.None_
            Dim _DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim _DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
            Dim _TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim _Tax As Decimal = GetNumericValue(txtTaxTot.Text, 0)
            If _DiscountPercent > 0 Then
                _Discount_PercentOrPrice = SL_Fix_PercentOrPrice.Percentage
            End If
            If _TaxPercent > 0 Then
                _Tax_PercentOrPrice = SL_Fix_PercentOrPrice.Percentage
            End If
            If _Table_SL_BeforeInvoiceD.Update_(RowID_, _
                                       CM_Good_ID_, _
                                       ucfCM_GoodTechnicalNoH.ReturnId, _
                                       ucfCM_MeasureUnit.ReturnId, _
                                       CDec(txtQuantity.Text), _
                                       _Discount_PercentOrPrice, _
                                       _Tax_PercentOrPrice, _
                                       _DiscountPercent, _
                                       _DiscountTot, _
                                       _TaxPercent, _
                                       _Tax, _
                                       ucmUnitPrice.Value, _
                                       txtRowDesc.Text) Then
                DBTr.Commit()
                Result = True
            End If
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If DBCn.State = ConnectionState.Open Then
            DBCn.Close()
        End If
        If Result = False Then
            Err_.MsgErr()
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Loads the stored row into the controls. CM_Good_ID_ is set before the picker filters are
    ''' rebuilt and their IDs assigned, because both filters depend on the good. Setting quantity
    ''' recomputes the total, so the stored TotalPrice, discount, tax and payable values are written
    ''' after it and end up as the values saved in the database.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Result As Boolean = False
        Err_.ClearErr()
        Try
            Dim _Table_SL_BeforeInvoiceD As New SL_BeforeInvoiceD
            Dim DT_SL_BeforeInvoiceD As New DataTable
            DT_SL_BeforeInvoiceD = _Table_SL_BeforeInvoiceD.Select_By_RowID(RowID_)
            If DT_SL_BeforeInvoiceD.Rows.Count > 0 Then
                'Set Varible
                SL_BeforeInvoiceH_ID_ = GetNumericValue(DT_SL_BeforeInvoiceD.Rows(0).Item("SL_BeforeInvoiceH_ID"), -1)
                CM_Good_ID_ = GetNumericValue(DT_SL_BeforeInvoiceD.Rows(0).Item("CM_Good_ID"), -1)
                'Show Data
                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()
                ucfCM_GoodTechnicalNoH.ID = GetNumericValue(DT_SL_BeforeInvoiceD.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1)
                ucfCM_MeasureUnit.ID = GetNumericValue(DT_SL_BeforeInvoiceD.Rows(0).Item("CM_MeasureUnit_ID"), -1)
                ucmUnitPrice.Value = GetNumericValue(DT_SL_BeforeInvoiceD.Rows(0).Item("UnitPrice"), -1)
                txtQuantity.Text = GetStringValue(DT_SL_BeforeInvoiceD.Rows(0).Item("Quantity"), "")
                txtTotalPrice.Text = GetStringValue(DT_SL_BeforeInvoiceD.Rows(0).Item("TotalPrice"), "")
                txtDiscountPercent.Text = GetStringValue(DT_SL_BeforeInvoiceD.Rows(0).Item("DiscountPercent"), "")
                txtDiscountTot.Text = GetNumericValue(DT_SL_BeforeInvoiceD.Rows(0).Item("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(DT_SL_BeforeInvoiceD.Rows(0).Item("TaxPercent"), "")
                txtTaxTot.Text = GetNumericValue(DT_SL_BeforeInvoiceD.Rows(0).Item("TaxTot"), -1).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(DT_SL_BeforeInvoiceD.Rows(0).Item("PayableTot"), -1).ToString("#,##0")
                txtRowDesc.Text = GetStringValue(DT_SL_BeforeInvoiceD.Rows(0).Item("RowDesc"), "")
            End If
            ' The good's name is looked up even when the detail row was not found. In that case
            ' CM_Good_ID_ is still -1.
            Dim _Table_CM_Good As New CM_Good
            Dim DT_CM_Good As New DataTable
            DT_CM_Good = _Table_CM_Good.Select_By_RowID(CM_Good_ID_)
            If DT_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(DT_CM_Good.Rows(0).Item("RowName"), "")
            End If
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Result = False Then
            Err_.MsgErr()
        End If
    End Sub
    ''' <summary>
    ''' The picker filters are built here with the current CM_Good_ID_, which is still -1 on a fresh
    ''' insert. Update mode blocks Save-and-New, and view mode locks every input and both dialog
    ''' buttons. MinimumSize is taken from the current size once the mode has been set up, and
    ''' LoadSettings runs last so it decides the insert-mode checkbox state.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()
        Dim _Title As String = "اقلام پیش فاکتور فروش"
        Select Case FormMode_
            Case FrmNewEditModes.Insert_
                Me.Text = "افزودن " + _Title
            Case FrmNewEditModes.Update_
                Me.Text = "ویرایش " + _Title
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case FrmNewEditModes.View_
                Me.Text = "مشاهده " + _Title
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
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Limits technical numbers to the current company and the selected good, whose ID is
    ''' concatenated into the filter text.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = CnString
            Dim _WhereClause As String = ""
            _WhereClause += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            _WhereClause += "AND (CM_Good_ID = " & CM_Good_ID_ & ") " + vbCrLf
            .WhereClause = _WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Limits measure units to the good's main unit, its default unit and the units listed for it
    ''' in CM_GoodMeasureUnits. Example: main 1, default 2 and extra units {2, 5} give the list 1,
    ''' 2, 5, because UNION drops the duplicate 2.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = CnString
            Dim _WhereClause As String = ""
            _WhereClause += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            _WhereClause += "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " + vbCrLf
            _WhereClause += " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "" + vbCrLf
            _WhereClause += " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & "" + vbCrLf
            _WhereClause += ")) " + vbCrLf
            .WhereClause = _WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Resets the line fields for the next entry. The header ID and the mode are kept, so further
    ''' lines go under the same header. Numeric fields get "0" instead of empty text, and focus
    ''' returns to the barcode search.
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
    ''' <summary>
    ''' A quantity that cannot be parsed counts as 0. The result is written unformatted, and the
    ''' txtTotalPrice handler adds the thousands separators.
    ''' </summary>
    Private Sub CalcAndShowTotalPrice()
        Dim _Quantity As Decimal = 0
        Dim _UnitPrice As Decimal = ucmUnitPrice.Value
        Dim _Total As Decimal = 0
        If IsNumeric(txtQuantity.Text) Then
            _Quantity = CDec(txtQuantity.Text)
        End If
        _Total = _Quantity * _UnitPrice
        txtTotalPrice.Text = CType(_Total, String)
    End Sub
    ''' <summary>
    ''' Payable is total plus tax minus discount. Example: 4500 + 450 - 450 = 4,500. The "#,##0"
    ''' format rounds to whole units.
    ''' </summary>
    Private Sub CalcAndShow_PayableTot()
        Dim _Total As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
        Dim _Discount As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
        Dim _Tax As Decimal = GetNumericValue(txtTaxTot.Text, 0)
        Dim _PayableTot As Decimal = _Total + _Tax - _Discount
        txtPayableTot.Text = _PayableTot.ToString("#,##0")
    End Sub
    ''' <summary>
    ''' Recomputes the discount amount only when a percent above zero is set. Otherwise a hand-typed
    ''' discount total is kept. Example: 10 percent of 4500 gives 450.
    ''' </summary>
    Private Sub Calc_And_Show_DiscountPercent()
        Try
            Dim _DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim _TotalTot As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
            Dim _DiscountTot As Decimal = 0
            If _DiscountPercent > 0 Then
                _DiscountTot = (_DiscountPercent * _TotalTot) / 100
                txtDiscountTot.Text = _DiscountTot.ToString("#,##0")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same percent rule as the discount, applied to tax.
    ''' </summary>
    Private Sub Calc_And_Show_TaxPercent()
        Try
            Dim _TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim _TotalTot As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
            Dim _TaxTot As Decimal = 0
            If _TaxPercent > 0 Then
                _TaxTot = (_TaxPercent * _TotalTot) / 100
                txtTaxTot.Text = _TaxTot.ToString("#,##0")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clears both pickers and rebuilds their filters for the new good, so a unit or technical
    ''' number from the previous good cannot stay selected. Only in insert mode is the good's
    ''' default unit preselected. In update mode the unit stays -1 until the user picks one, which
    ''' validation then requires.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()
            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            Dim _Table_CM_Good As New CM_Good
            Dim DT_CM_Good As New DataTable
            txtCM_Good_ID_N.Text = ""
            DT_CM_Good = _Table_CM_Good.Select_By_RowID(CM_Good_ID_)
            If DT_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(DT_CM_Good.Rows(0).Item("RowName"), "")
                If FormMode_ = FrmNewEditModes.Insert_ Then
                    ucfCM_MeasureUnit.ID = GetNumericValue(DT_CM_Good.Rows(0).Item("CM_MeasureUnit_ID_Default"), -1)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows the barcode of the current good. A lookup error leaves the previous text in place.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim _Table_CM_GoodCodes As New CM_GoodCodes
            txtBarcode.Text = _Table_CM_GoodCodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores the checkbox state in insert mode only. ButtonEnabled is set directly because
    ''' assigning Checked its current value raises no CheckedChanged.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If FormMode_ = FrmNewEditModes.Insert_ Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit
                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stores the checkbox state for the next insert session, in insert mode only, so edits and
    ''' views never change it.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If FormMode_ = FrmNewEditModes.Insert_ Then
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
