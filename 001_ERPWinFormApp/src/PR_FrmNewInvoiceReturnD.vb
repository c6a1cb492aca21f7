' Handles one detail row of a purchase-return invoice, whose header is identified by
' PR_InvoiceReturnH_ID_, in insert, edit or read-only mode. The user picks a good through a dialog
' or the barcode search control, which sets CM_Good_ID_ and narrows the technical-number and
' measure-unit lookups to that good. Quantity and unit price feed a chain of TextChanged handlers
' that recompute the total, discount, tax and payable amounts. Saving validates the input, then
' writes inside one SQL transaction that can also update the linked warehouse output row and
' rebuild the accounting auto document, and finally refreshes the calling header form's grid.
' FormMode_ and RowID_ are read when the form loads, so they must be set before it is shown.
Imports Janus.Windows.GridEX
Imports System.Data.SqlClient
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.Purchase
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia

Public Class PR_FrmNewInvoiceReturnD

#Region "Properties"
    ''' <summary>
    ''' Chooses the caption, which controls are locked, whether SHOW_INFO_ loads a row, and whether
    ''' SaveData calls INSERT_ or UPDATE_.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = FrmNewEditModes.INSERT
    ''' <summary>
    ''' Key of the detail row. SHOW_INFO_ and UPDATE_ use it, it finds the warehouse output row, and
    ''' it locates the edited row in the caller's grid. Stays -1 for an insert.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Refreshed after a save only when it is a visible PR_FrmNewInvoiceReturnH.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Header the row belongs to. In edit and read-only modes SHOW_INFO_ replaces it with the value
    ''' stored on the loaded row.
    ''' </summary>
    Public PR_InvoiceReturnH_ID_ As Long = -1

    ''' <summary>
    ''' -1 means no good is chosen, and Validating_ rejects that. The value is concatenated into
    ''' both lookup where clauses, so those clauses are rebuilt whenever it changes.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1 'کالایی که انتخاب شده است
#End Region

#Region "Form Action Buttons"
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As Object, e As EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(sender As Object, e As EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Esc, F2 and F3 go through PerformClick so the same handlers run as for a mouse click.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab in these boxes. SuppressKeyPress keeps the Enter key from reaching the
    ''' text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As KeyEventArgs) Handles txtRowDesc.KeyDown, txtQuantity.KeyDown, txtTotalPrice.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' The dialog lists only purchased goods. After a selection, focus goes to the technical-number
    ''' lookup if its button is enabled, otherwise to quantity. Any exception is swallowed, so a
    ''' failed pick leaves the form unchanged.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(sender As Object, e As EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using ObjFrm As New CM_FrmReturnGood
            With ObjFrm
                .FilterGoods_ = CM_Good.FilterGoods.PurchasedGoods
                .CanPurchase = BolThreeState.Yes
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
    ''' txtTotalPrice is the hub of the amount chain. Percent-based discount and tax are recomputed
    ''' from the new total first, so the payable amount uses the updated amounts. For example, a
    ''' total of 4500 with 10% discount and 9% tax gives 450 and 405, so payable is 4455.
    ''' </summary>
    Private Sub txtTotalPrice_TextChanged(sender As Object, e As EventArgs) Handles txtTotalPrice.TextChanged
        Me.Calc_And_Show_DiscountPercent()
        Me.Calc_And_Show_TaxPercent()
        Me.CalcAndShow_PayableTot()
        ' Reformatting assigns Text and raises this handler again on the formatted value. "#,##0"
        ' also rounds any fraction for display, so 1234.5 shows as 1,235.
        If IsNumeric(sender.Text) Then sender.Text = CDec(sender.Text).ToString("#,##0")
    End Sub
    Private Sub txtQuantity_TextChanged(sender As Object, e As EventArgs) Handles txtQuantity.TextChanged
        Me.CalcAndShowTotalPrice()
    End Sub
    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub
    ''' <summary>
    ''' A result of -1 (no match) sends focus back to the select button; otherwise focus follows the
    ''' same rule as the dialog pick.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        ShowSelectedGood_Info()
        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        ElseIf ucfCM_GoodTechnicalNoH.ButtonEnabled Then
            ucfCM_GoodTechnicalNoH.Focus()
        Else
            txtQuantity.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Only in insert mode do the check boxes decide whether the lookup buttons are usable. Their
    ''' state is saved by SaveSettings.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(sender As Object, e As EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If FormMode_ = FrmNewEditModes.INSERT Then ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
    End Sub
    Private Sub chkCM_MeasureUnit_CheckedChanged(sender As Object, e As EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = FrmNewEditModes.INSERT Then ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
    End Sub


    ''' <summary>
    ''' A discount or tax amount typed by hand only updates the payable amount. If a percent above
    ''' zero is set, the next total change overwrites the typed amount.
    ''' </summary>
    Private Sub txtDiscountTot_TextChanged(sender As Object, e As EventArgs) Handles txtDiscountTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub
    Private Sub txtTaxTot_TextChanged(sender As Object, e As EventArgs) Handles txtTaxTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub
    ''' <summary>
    ''' The dialog receives the current total and returns both a percent and an amount. Writing
    ''' txtDiscountTot raises its handler, which recomputes the payable amount. Focus then moves to
    ''' the tax button to continue the entry order.
    ''' </summary>
    Private Sub btnDiscount_Click(sender As Object, e As EventArgs) Handles btnDiscount.Click
        Dim GN_FrmReturnPercentOrTot_ As GN_FrmReturnPercentOrTot
        GN_FrmReturnPercentOrTot_ = New GN_FrmReturnPercentOrTot
        With GN_FrmReturnPercentOrTot_
            .TotalTot = GetNumericValue(txtTotalPrice.Text, 0)
            .ShowDialog()
            If .IsSelected Then 'Manually
                txtDiscountPercent.Text = .PercentValue
                txtDiscountTot.Text = .TotValue.ToString("#,##0")
            End If
            .Dispose()
        End With
        btnTax.Focus()
    End Sub
    ''' <summary>
    ''' Same flow as the discount button, but fills the tax fields and moves on to the description.
    ''' </summary>
    Private Sub btnTax_Click(sender As Object, e As EventArgs) Handles btnTax.Click
        Dim GN_FrmReturnPercentOrTot_ As GN_FrmReturnPercentOrTot
        GN_FrmReturnPercentOrTot_ = New GN_FrmReturnPercentOrTot
        With GN_FrmReturnPercentOrTot_
            .TotalTot = GetNumericValue(txtTotalPrice.Text, 0)
            .ShowDialog()
            If .IsSelected Then 'Manually
                txtTaxPercent.Text = .PercentValue
                txtTaxTot.Text = .TotValue.ToString("#,##0")
            End If
            .Dispose()
        End With
        txtRowDesc.Focus()
    End Sub
#End Region

#Region "Form Main Functions"

    ''' <summary>
    ''' Runs in this order: validate, write, close or clear, then refresh the caller. CLEAR_DATA_
    ''' does not reset FormMode_ or RowID_, so the refresh branch below still knows which mode ran
    ''' and which row was edited.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Return
        Select Case (FormMode_)
            Case FrmNewEditModes.INSERT : If INSERT_() = False Then Return
            Case FrmNewEditModes.EDIT : If UPDATE_() = False Then Return
        End Select
        If IsCloseAfterSave_ = True Then Me.Close() Else CLEAR_DATA_()
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is PR_FrmNewInvoiceReturnH Then
                Dim CalledFrm As PR_FrmNewInvoiceReturnH = CType(CalledForm_, PR_FrmNewInvoiceReturnH)
                If CalledFrm.Visible = True Then
                    CalledFrm.Fill_Grid()
                    If FormMode_ = FrmNewEditModes.INSERT Then
                        ' After an insert the grid moves to its last row; after an edit it
                        ' searches the RowID column for RowID_.
                        If CalledFrm.GridEX1.RowCount > 0 Then CalledFrm.GridEX1.MoveLast()
                    ElseIf FormMode_ = FrmNewEditModes.EDIT Then
                        CalledFrm.GridEX1.Find(CalledFrm.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Normalizes the inputs before checking them, so the checks and the later writes see the same
    ''' cleaned text. It collapses extra blanks and applies GetFarsi to the description, trims the
    ''' quantity, and forces a non-numeric total to "0", which raises the amount chain. Checks then
    ''' run in this order: permission for the mode, good, quantity, measure unit, unit price, and
    ''' finally whether the header can still be edited. The first failure shows its message, focuses
    ''' the field and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim PR_InvoiceReturnD_ As PR_InvoiceReturnD = New PR_InvoiceReturnD
        Dim PR_InvoiceReturnH_ As PR_InvoiceReturnH = New PR_InvoiceReturnH

        'RowDesc
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        'Quantity
        txtQuantity.Text = txtQuantity.Text.Trim
        'RowDesc
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        'TotalPrice
        If IsNumeric(txtTotalPrice.Text) = False Then txtTotalPrice.Text = "0"

        Select Case (FormMode_)
            Case FrmNewEditModes.INSERT : If General.GN_Validation.CanInsert(True) = False Then Return False
            Case FrmNewEditModes.EDIT : If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        If CM_Good_ID_ = -1 Then
            Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If
        ' The quantity must parse and be strictly positive. "abc" fails the first branch; "0" and
        ' "-2" fail the second.
        If IsNumeric(txtQuantity.Text) = False Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        ElseIf CDec(txtQuantity.Text) <= 0 Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If
        If ucfCM_MeasureUnit.ReturnId = -1 Then
            Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If
        ' A unit price of zero is accepted; only negative prices are rejected.
        If ucmUnitPrice.Value < 0 Then
            Msg.Err("بهای واحد صحیح نمی باشد", "خطا")
            ucmUnitPrice.Focus()
            Return False
        End If
        ' Checked last, against the header, so a locked header blocks the save even when every
        ' field is valid.
        If PR_InvoiceReturnH_.CanEdit(PR_InvoiceReturnH_ID_, True) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Both data objects share one connection and transaction, so the row insert and the auto
    ''' document commit together. A False result from any step jumps to Line_End without Commit.
    ''' Closing the connection there discards the pending transaction, and MsgErr reports whatever
    ''' was recorded in Err_.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim RetVal As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cnn As New SqlClient.SqlConnection(CnString)
        Try
            Cnn.Open()
            Dim Tr As SqlTransaction = Cnn.BeginTransaction
            Dim PR_InvoiceReturnD_ As PR_InvoiceReturnD = New PR_InvoiceReturnD(Tr, Cnn)
            Dim PR_InvoiceReturnH_ As PR_InvoiceReturnH = New PR_InvoiceReturnH(Tr, Cnn)
            ' A new identifier is generated for each inserted row.
            Dim UniqueKey As String = Functions.Get_UniqueIdentifier().ToString


            ' Each flag defaults to تام and switches to درصد only when its percent is above zero.
            ' A discount of 500 entered with 0% is therefore stored as تام, while 10% is stored as
            ' درصد.
            Dim Fix_PercentOrPrice_1 As PR_Fix_PercentOrPrice = PR_Fix_PercentOrPrice.تام
            Dim Fix_PercentOrPrice_2 As PR_Fix_PercentOrPrice = PR_Fix_PercentOrPrice.تام

            Dim DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
            Dim TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim TaxTot As Decimal = GetNumericValue(txtTaxTot.Text, 0)

            If DiscountPercent > 0 Then Fix_PercentOrPrice_1 = PR_Fix_PercentOrPrice.درصد
            If TaxPercent > 0 Then Fix_PercentOrPrice_2 = PR_Fix_PercentOrPrice.درصد

            If PR_InvoiceReturnD_.Insert_(PR_InvoiceReturnH_ID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId,
                                          ucfCM_MeasureUnit.ReturnId, -1, Fix_PercentOrPrice_1, Fix_PercentOrPrice_2, DiscountPercent,
                                          DiscountTot, TaxPercent, TaxTot, CDec(txtQuantity.Text), ucmUnitPrice.Value, txtRowDesc.Text, UniqueKey) = False Then GoTo Line_End
            Dim GN_AppSetting_ As New GN_AppSetting
            Dim IsAC_AutoDoc_PR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_PR
            ' When the setting is on, the header's accounting document is rebuilt from the
            ' header's date inside the same transaction. If that fails, the row insert is
            ' discarded as well.
            If IsAC_AutoDoc_PR = True Then
                Dim AC_AutoDoc_ As New AC_AutoDoc(Tr, Cnn)
                Dim InvoiceHDate As String = PR_InvoiceReturnH_.Get_FDate(PR_InvoiceReturnH_ID_)
                If AC_AutoDoc_.Create_AutoDoc(PR_InvoiceReturnH_ID_, InvoiceHDate, ERP_Common.Enums.AC_Fix_AutoDoc.برگشت_از_خرید,
                                              ERP_Common.Enums.GN_Fix_Systems.Purchase) = False Then GoTo Line_End
            End If

            Tr.Commit()
            RetVal = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
Line_End:
        If Cnn.State = ConnectionState.Open Then Cnn.Close()
        If RetVal = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return RetVal
    End Function

    ''' <summary>
    ''' Follows the same transaction pattern as INSERT_, with one extra step. After the invoice row
    ''' is updated, the warehouse output row linked to it receives the same good, technical number,
    ''' unit, quantity and price, so the stock document matches the edited return line.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim RetVal As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cnn As New SqlClient.SqlConnection(CnString)
        Try
            Cnn.Open()
            Dim Tr As SqlTransaction = Cnn.BeginTransaction
            Dim PR_InvoiceReturnD_ As PR_InvoiceReturnD = New PR_InvoiceReturnD(Tr, Cnn)
            Dim PR_InvoiceReturnH_ As PR_InvoiceReturnH = New PR_InvoiceReturnH(Tr, Cnn)

            Dim Fix_PercentOrPrice_1 As PR_Fix_PercentOrPrice = PR_Fix_PercentOrPrice.تام
            Dim Fix_PercentOrPrice_2 As PR_Fix_PercentOrPrice = PR_Fix_PercentOrPrice.تام

            Dim DiscountPercent As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            Dim DiscountTot As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
            Dim TaxPercent As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            Dim TaxTot As Decimal = GetNumericValue(txtTaxTot.Text, 0)

            If DiscountPercent > 0 Then Fix_PercentOrPrice_1 = PR_Fix_PercentOrPrice.درصد
            If TaxPercent > 0 Then Fix_PercentOrPrice_2 = PR_Fix_PercentOrPrice.درصد

            If PR_InvoiceReturnD_.Update_(RowID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId,
                                  CDec(txtQuantity.Text), Fix_PercentOrPrice_1, Fix_PercentOrPrice_2, DiscountPercent,
                                  DiscountTot, TaxPercent, TaxTot, ucmUnitPrice.Value, txtRowDesc.Text) = False Then GoTo Line_End

            'Update OutputDocD
            Dim WH_OutputDocD_ As New WH_OutputDocD(Tr, Cnn)
            Dim OutputDocD_ID As Long = WH_OutputDocD_.Get_RowID(2, RowID_, True)
            ' -1 means no output row is linked, and then only the invoice row and the auto
            ' document change.
            If OutputDocD_ID <> -1 Then
                If WH_OutputDocD_.Update_(OutputDocD_ID, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId,
                                          ucfCM_MeasureUnit.ReturnId, CDec(txtQuantity.Text), ucmUnitPrice.Value, "") = False Then GoTo Line_End
            End If

            Dim GN_AppSetting_ As New GN_AppSetting
            Dim IsAC_AutoDoc_PR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_PR
            If IsAC_AutoDoc_PR = True Then
                Dim AC_AutoDoc_ As New AC_AutoDoc(Tr, Cnn)
                Dim InvoiceHDate As String = PR_InvoiceReturnH_.Get_FDate(PR_InvoiceReturnH_ID_)
                If AC_AutoDoc_.Create_AutoDoc(PR_InvoiceReturnH_ID_, InvoiceHDate, ERP_Common.Enums.AC_Fix_AutoDoc.برگشت_از_خرید,
                                              ERP_Common.Enums.GN_Fix_Systems.Purchase) = False Then GoTo Line_End
            End If
            Tr.Commit()
            RetVal = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
Line_End:
        If Cnn.State = ConnectionState.Open Then Cnn.Close()
        If RetVal = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return RetVal
    End Function

    ''' <summary>
    ''' Loads the stored row into the form. The lookup filters are rebuilt for the loaded good
    ''' before the lookup IDs are assigned, so those IDs resolve within that good's units and
    ''' technical numbers. Assigning the amount fields raises the TextChanged handlers, which
    ''' recompute derived amounts. The stored discount, tax and payable values are written
    ''' afterwards, so the stored figures are the ones left on screen.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim RetVal As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try

            Dim PR_InvoiceReturnD_ As New PR_InvoiceReturnD
            Dim Dt_ As New DataTable
            Dt_ = PR_InvoiceReturnD_.Select_By_RowID(RowID_)
            ' When no row matches, the fields keep their defaults and the good name is looked up
            ' for the current CM_Good_ID_.
            If Dt_.Rows.Count > 0 Then
                PR_InvoiceReturnH_ID_ = GetNumericValue(Dt_.Rows(0)("PR_InvoiceReturnH_ID"), -1)
                CM_Good_ID_ = GetNumericValue(Dt_.Rows(0)("CM_Good_ID"), -1)

                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()
                ucfCM_GoodTechnicalNoH.ID = GetNumericValue(Dt_.Rows(0)("CM_GoodTechnicalNoH_ID"), -1)
                ucfCM_MeasureUnit.ID = GetNumericValue(Dt_.Rows(0)("CM_MeasureUnit_ID"), -1)
                ucmUnitPrice.Value = GetNumericValue(Dt_.Rows(0)("UnitPrice"), -1)
                txtQuantity.Text = GetStringValue(Dt_.Rows(0)("Quantity"), "")
                txtTotalPrice.Text = GetStringValue(Dt_.Rows(0)("TotalPrice"), "")
                txtDiscountPercent.Text = GetStringValue(Dt_.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = GetNumericValue(Dt_.Rows(0)("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(Dt_.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = GetNumericValue(Dt_.Rows(0)("TaxTot"), -1).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(Dt_.Rows(0)("PayableTot"), -1).ToString("#,##0")
                txtRowDesc.Text = GetStringValue(Dt_.Rows(0)("RowDesc"), "")
            End If
            Dim CM_Good_ As New CM_Good
            Dt_ = New DataTable
            Dt_ = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If Dt_.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(Dt_.Rows(0)("RowName"), "")
            End If

            RetVal = True
        Catch ex As Exception
            ' On a load error both save buttons are disabled, so a partly filled form cannot be
            ' written.
            btnSaveAndClose.Enabled = False
            btnSaveAndNew.Enabled = False
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If RetVal = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub
    ''' <summary>
    ''' Lookup filters are set up first, when CM_Good_ID_ is still -1 in insert mode. Edit mode
    ''' disables save-and-new because the form edits a single existing row. Read-only mode locks
    ''' every input and then shows the row. MinimumSize takes the current size. LoadSettings runs
    ''' last and only affects insert mode.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim FarsiFormName As String = "اقلام فاکتور برگشت از خرید"
        Select Case (FormMode_)
            Case ERP_Common.Enums.FrmNewEditModes.INSERT
                Me.Text = "افزودن " & FarsiFormName
            Case ERP_Common.Enums.FrmNewEditModes.EDIT
                Me.Text = "ویرایش " & FarsiFormName
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.READONLY
                Me.Text = "مشاهده " & FarsiFormName
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                Me.ucfCM_MeasureUnit.ButtonEnabled = False
                Me.chkCM_GoodTechnicalNoH.Enabled = False
                Me.chkCM_MeasureUnit.Enabled = False

                Me.txtQuantity.ReadOnly = True
                Me.txtQuantity.BackColor = SystemColors.Info
                Me.txtQuantity.TabStop = False

                Me.ucmUnitPrice.txtMoneyReadOnly = True
                Me.ucmUnitPrice.txtMoneyBackColor = SystemColors.Info
                Me.ucmUnitPrice.txtMoneyTabStop = False
                Me.ucmUnitPrice.TabStop = False

                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtRowDesc.TabStop = False

                Me.btnSelect_CM_Good.Enabled = False
                Me.txtSearchBarcode.Visible = False

                Me.btnDiscount.Enabled = False
                Me.btnTax.Enabled = False

                SHOW_INFO_()
        End Select
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits technical numbers to the current company and the selected good. The good id is fixed
    ''' into the string, so the clause must be rebuilt after every change of CM_Good_ID_.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

        'CM_GoodTechnicalNoH.ID - CM_GoodTechnicalNoH.RowID - TechnicalNo - CM_GoodTechnicalNoH
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = CnString
            Dim ucfstr As String = ""
            ucfstr &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            ucfstr &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = ucfstr
        End With
    End Sub


    ''' <summary>
    ''' Offered units are the company's units that are the good's main unit, its default unit, or
    ''' listed for it in CM_GoodMeasureUnits. UNION merges the three sets without duplicates.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()

        'CM_MeasureUnit.RowID - RowName - RowName - CM_MeasureUnit
        With ucfCM_MeasureUnit
            .ConnectionString = CnString
            Dim ucfstr As String = ""
            ucfstr &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            ucfstr &= "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbCrLf
            ucfstr &= " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbCrLf
            ucfstr &= " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbCrLf
            ucfstr &= ")) " & vbCrLf
            .WhereClause = ucfstr
        End With
    End Sub
    ''' <summary>
    ''' Prepares the form for the next row after save-and-new. The header id, mode and check boxes
    ''' are kept, so several rows can be added to the same header in a row. The amount assignments
    ''' raise their handlers and settle the payable amount at 0. Focus goes to the barcode search
    ''' box for the next entry.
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
    ''' A non-numeric quantity counts as 0, so an empty quantity with a unit price of 1500 gives a
    ''' total of 0, and 3 × 1500 gives 4500. The raw result is written, and the txtTotalPrice
    ''' handler then formats it.
    ''' </summary>
    Private Sub CalcAndShowTotalPrice()
        Dim Quantity_ As Decimal = 0
        Dim Price_ As Decimal = Me.ucmUnitPrice.Value
        Dim TotalPrice_ As Decimal = 0

        If IsNumeric(txtQuantity.Text) = True Then Quantity_ = CDec(txtQuantity.Text)
        TotalPrice_ = Quantity_ * Price_
        txtTotalPrice.Text = "" & TotalPrice_
    End Sub

    ''' <summary>
    ''' Payable is total plus tax minus discount. For example, 4500 + 405 − 450 = 4455, shown with
    ''' thousand separators.
    ''' </summary>
    Private Sub CalcAndShow_PayableTot()
        Dim PayableTot_ As Decimal
        Dim TotalPrice_ As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
        Dim DiscountTot_ As Decimal = GetNumericValue(txtDiscountTot.Text, 0)
        Dim TaxTot_ As Decimal = GetNumericValue(txtTaxTot.Text, 0)
        PayableTot_ = TotalPrice_ + TaxTot_ - DiscountTot_
        txtPayableTot.Text = PayableTot_.ToString("#,##0")
    End Sub

    ''' <summary>
    ''' Acts only when the percent is above zero, so a hand-typed amount with a 0 percent survives
    ''' total changes. Errors are ignored, leaving the previous amount.
    ''' </summary>
    Private Sub Calc_And_Show_DiscountPercent()
        Try
            Dim DiscountPercent_ As Decimal = GetNumericValue(txtDiscountPercent.Text, 0)
            If DiscountPercent_ > 0 Then
                Dim TotalPrice_ As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
                Dim DiscountTot_ As Decimal = 0
                DiscountTot_ = (DiscountPercent_ * TotalPrice_) / 100
                txtDiscountTot.Text = DiscountTot_.ToString("#,##0")
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same rule as the discount calculation: 9% of 4500 writes 405, and a 0 percent leaves the tax
    ''' amount alone.
    ''' </summary>
    Private Sub Calc_And_Show_TaxPercent()
        Try
            Dim TaxPercent_ As Decimal = GetNumericValue(txtTaxPercent.Text, 0)
            If TaxPercent_ > 0 Then
                Dim TotalPrice_ As Decimal = GetNumericValue(txtTotalPrice.Text, 0)
                Dim TaxTot_ As Decimal = 0
                TaxTot_ = (TaxPercent_ * TotalPrice_) / 100
                txtTaxTot.Text = TaxTot_.ToString("#,##0")
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A new good makes any earlier unit or technical-number choice meaningless. Both are cleared
    ''' and their filters are rebuilt before the good's name is read. In insert mode the good's
    ''' default unit is then preselected; in edit mode the unit stays empty for the user to choose.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()
            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Dim CM_Good_ As New CM_Good
            Dim Dt_ As DataTable
            txtCM_Good_ID_N.Text = ""
            Dt_ = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If Dt_.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(Dt_.Rows(0)("RowName"), "")
                If FormMode_ = FrmNewEditModes.INSERT Then
                    ucfCM_MeasureUnit.ID = GetNumericValue(Dt_.Rows(0)("CM_MeasureUnit_ID_Default"), -1)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' If the lookup throws, the error is ignored and the previous barcode text stays.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_ As New CM_GoodCodes
            txtBarcode.Text = CM_GoodCodes_.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Restores the remembered check box states only in insert mode. ButtonEnabled is set
    ''' explicitly because CheckedChanged does not fire when the restored value equals the current
    ''' one.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If FormMode_ = FrmNewEditModes.INSERT Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit

                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs on closing and stores the check box states only in insert mode. Edit and read-only
    ''' sessions therefore never change the remembered choice.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If FormMode_ = FrmNewEditModes.INSERT Then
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
