' Edits one detail row of a sales-return invoice (good, technical number, measure unit, quantity,
' unit price, discount and tax) and saves it to the database. On load, FormLoadEvents sets the
' filters of the two lookup controls and, in edit or view mode, fills the fields through
' SHOW_INFO_. Choosing a good, from the dialog or by barcode, sets CM_Good_ID_, and
' ShowSelectedGood_Info then rebuilds those filters. Changes to quantity or unit price recompute
' the total, which in turn updates the discount, tax and payable amounts through TextChanged
' handlers. SaveData validates, inserts or updates inside one SQL transaction, optionally creates
' an accounting auto document, then closes or clears the form and refreshes the calling header
' form's grid.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General

Public Class SL_FrmNewInvoiceReturnD

    ''' <summary>
    ''' Chooses between INSERT_ and UPDATE_ in SaveData and sets the title and read-only state in
    ''' FormLoadEvents, so the caller must set it before the form loads.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewForm
    ''' <summary>
    ''' ID of the detail row that SHOW_INFO_ loads and UPDATE_ writes. It stays -1 for a new row.
    ''' After an edit, SaveData uses it to find the row in the caller's grid.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' When this is a visible SL_FrmNewInvoiceReturnH, its grid is refilled after each successful
    ''' save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' Parent header row. INSERT_ uses it as the owner of the new row, Validating_ checks it
    ''' through CanEdit, and SHOW_INFO_ overwrites it from the loaded row.
    ''' </summary>
    Public SL_InvoiceReturnH_ID_ As Long = -1
    ''' <summary>
    ''' Currently chosen good, with -1 meaning none. Validating_ rejects -1, and both lookup filters
    ''' embed this value, so they must be rebuilt whenever it changes.
    ''' </summary>
    Dim CM_Good_ID_ As Long = -1

#Region "Events"
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Close()
    End Sub
    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Shortcuts go through PerformClick, which raises Click only on an enabled button, so F2 and
    ''' F3 do nothing in view mode, where the save buttons are disabled.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()
            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts like Tab, moving to the next control. Suppressing the key press keeps the Enter
    ''' from also reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtTotalPrice.KeyDown, txtQuantity.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' After a good is picked, focus goes to the technical-number lookup when its button is
    ''' enabled, and to quantity otherwise. Closing the dialog without a selection changes nothing.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using SelectForm As New ERP_WinFormApp.CM_FrmReturnGood
            With SelectForm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .CanSale = Enums.BolThreeState.True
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
    ''' Discount and tax amounts are recomputed from their percentages before the text is
    ''' reformatted, so they use the raw total. For example, quantity 3 × price 500 gives "1500",
    ''' and a 10% discount then writes 150. The total is then shown with thousands separators and no
    ''' decimals, so 1500.4 displays as "1,500".
    ''' </summary>
    Private Sub txtTotalPrice_TextChanged(sender As Object, e As System.EventArgs) Handles txtTotalPrice.TextChanged
        Calc_And_Show_DiscountPercent()
        Calc_And_Show_TaxPercent()
        CalcAndShow_PayableTot()

        ' sender is typed Object, so .Text is resolved late at run time.
        If IsNumeric(sender.Text) Then
            sender.Text = CDec(sender.Text).ToString("#,##0")
        End If
    End Sub
    ''' <summary>
    ''' Quantity and unit price both feed the total. Any change to either flows on to discount, tax
    ''' and payable through txtTotalPrice_TextChanged.
    ''' </summary>
    Private Sub txtQuantity_TextChanged(sender As Object, e As System.EventArgs) Handles txtQuantity.TextChanged
        CalcAndShowTotalPrice()
    End Sub
    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub
    ''' <summary>
    ''' A barcode that matches no good returns -1. The good fields are then cleared and focus
    ''' returns to the select button, so the user can choose the good by hand.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        ShowSelectedGood_Info()
        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        Else
            If ucfCM_GoodTechnicalNoH.ButtonEnabled = True Then
                ucfCM_GoodTechnicalNoH.Focus()
            Else
                txtQuantity.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only in new mode does the checkbox toggle the lookup button. In edit and view mode the
    ''' buttons keep the state FormLoadEvents left them in.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If FormMode_ = Enums.FrmNewEditModes.NewForm Then ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
    End Sub
    Private Sub chkCM_MeasureUnit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = Enums.FrmNewEditModes.NewForm Then ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
    End Sub
    Private Sub txtDiscountTot_TextChanged(sender As Object, e As System.EventArgs) Handles txtDiscountTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub
    Private Sub txtTaxTot_TextChanged(sender As Object, e As System.EventArgs) Handles txtTaxTot.TextChanged
        CalcAndShow_PayableTot()
    End Sub
    ''' <summary>
    ''' The dialog gets the current total and returns both a percent and an amount. Writing the
    ''' amount raises txtDiscountTot_TextChanged, which updates the payable total. The stored
    ''' percent is used again whenever the total later changes.
    ''' </summary>
    Private Sub btnDiscount_Click(sender As System.Object, e As System.EventArgs) Handles btnDiscount.Click
        Using SelectForm As New ERP_WinFormApp.GN_FrmReturnPercentOrTot
        With SelectForm
            .TotalTot = WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
            .ShowDialog()
            If .IsSelected = True Then
                txtDiscountPercent.Text = .PercentValue
                txtDiscountTot.Text = .TotValue.ToString("#,##0")
            End If
        End With
        End Using
        ' Focus moves on from discount to tax, and from tax to the row description, giving a
        ' keyboard path through the amounts.
        btnTax.Focus()
    End Sub
    ''' <summary>
    ''' Works the same way as btnDiscount_Click, but for the tax fields, so txtTaxTot_TextChanged
    ''' updates the payable total.
    ''' </summary>
    Private Sub btnTax_Click(sender As System.Object, e As System.EventArgs) Handles btnTax.Click
        Using SelectForm As New ERP_WinFormApp.GN_FrmReturnPercentOrTot
        With SelectForm
            .TotalTot = WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
            .ShowDialog()
            If .IsSelected = True Then
                txtTaxPercent.Text = .PercentValue
                txtTaxTot.Text = .TotValue.ToString("#,##0")
            End If
        End With
        End Using
        txtRowDesc.Focus()
    End Sub
#End Region

#Region "Save Function"
    ''' <summary>
    ''' Steps run in a fixed order: validate, persist, then close or clear, and only then refresh
    ''' the caller. If validation or the database step fails, the method exits and the form keeps
    ''' its data for correction. FormMode_ and RowID_ can still be read after Close, which the grid
    ''' positioning below depends on.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewForm
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.EditForm
                If UPDATE_() = False Then Exit Sub
        End Select
        If IsCloseAfterSave_ Then
            Close()
        Else
            CLEAR_DATA_()
        End If

        If IsNothing(CalledForm_) = False Then
            ' In new mode the caller's grid moves to its last row. In edit mode it searches the
            ' RowID column for RowID_.
            If TypeOf CalledForm_ Is SL_FrmNewInvoiceReturnH Then
                Dim SelectForm As SL_FrmNewInvoiceReturnH = CalledForm_
                If SelectForm.Visible = True Then
                    SelectForm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.NewForm Then
                        If SelectForm.GridEX1.RowCount > 0 Then SelectForm.GridEX1.MoveLast()
                    ElseIf FormMode_ = Enums.FrmNewEditModes.EditForm Then
                        SelectForm.GridEX1.Find(SelectForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Normalizes the text fields first: trims the description, removes extra blanks and applies
    ''' GetFarsi. It then checks, in order, the good, a quantity above zero, the measure unit, a
    ''' unit price not below zero, and whether the header may be edited. The first failure shows a
    ''' message, focuses the related control and returns False. A quantity of "0" or "-2" is
    ''' rejected, while a unit price of 0 passes.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim SL_InvoiceReturnD_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD
        Dim SL_InvoiceReturnH_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH

        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtQuantity.Text = txtQuantity.Text.Trim

        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' A non-numeric total is reset to "0" before saving. Setting it raises
        ' txtTotalPrice_TextChanged, which recalculates the dependent amounts.
        If IsNumeric(txtTotalPrice.Text) = False Then txtTotalPrice.Text = "0"

        If CM_Good_ID_ = -1 Then
            WelmeviaLibrary.Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If

        If IsNumeric(txtQuantity.Text) = False Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        Else
            If CDec(txtQuantity.Text) <= 0 Then
                WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
                txtQuantity.Focus()
                Return False
            End If
        End If

        If ucfCM_MeasureUnit.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        If ucmUnitPrice.Value < 0 Then
            WelmeviaLibrary.Msg.Err("بهای واحد صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        ' Any message for a header that cannot be edited comes from CanEdit, because this method
        ' shows none for that case.
        If SL_InvoiceReturnH_.CanEdit(SL_InvoiceReturnH_ID_, True) = False Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' The detail object, the header object and AC_AutoDoc all share one connection and one
    ''' transaction, so the row and its auto document are committed together or not at all. The
    ''' connection closes at EndOfFunction either way, and on failure Err_ shows the collected
    ''' error.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim OutputValue As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Try
            Cn.Open()
            Dim Trans As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim SL_InvoiceReturnD_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD(Trans, Cn)
            Dim SL_InvoiceReturnH_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(Trans, Cn)
            ' A fresh unique value is stored with the new row so that its database ID can be read
            ' back afterwards.
            Dim GN_UniqueTempValue As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim SL_Fix_PercentOrPrice_DiscountPercentOrPrice_ As ERP_Common.Enums.SL_Fix_PercentOrPrice = Enums.SL_Fix_PercentOrPrice.Price
            Dim SL_Fix_PercentOrPrice_TaxPercentOrPrice_ As ERP_Common.Enums.SL_Fix_PercentOrPrice = Enums.SL_Fix_PercentOrPrice.Price

            Dim DiscountPercent As Decimal = 0
            Dim DiscountTot As Decimal = 0
            Dim TaxPercent As Decimal = 0
            Dim TaxTot As Decimal = 0

            DiscountPercent = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountPercent.Text, 0)
            DiscountTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountTot.Text, 0)
            TaxPercent = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxPercent.Text, 0)
            TaxTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxTot.Text, 0)
            ' Each of discount and tax is saved in percent mode when its percent is above zero,
            ' and in price mode otherwise. For example, percent 0 with amount 5000 saves as Price,
            ' and percent 10 saves as Percent.
            If DiscountPercent > 0 Then SL_Fix_PercentOrPrice_DiscountPercentOrPrice_ = Enums.SL_Fix_PercentOrPrice.Percent
            If TaxPercent > 0 Then SL_Fix_PercentOrPrice_TaxPercentOrPrice_ = Enums.SL_Fix_PercentOrPrice.Percent

            Dim InsertOK As Boolean = SL_InvoiceReturnD_.Insert_(SL_InvoiceReturnH_ID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId, -1, SL_Fix_PercentOrPrice_DiscountPercentOrPrice_, SL_Fix_PercentOrPrice_TaxPercentOrPrice_, DiscountPercent, DiscountTot, TaxPercent, TaxTot, CDec(txtQuantity.Text), ucmUnitPrice.Value, txtRowDesc.Text, GN_UniqueTempValue)
            If InsertOK = False Then GoTo EndOfFunction

            ' Finds the inserted row's ID through the unique value passed to Insert_.
            Dim RowID_ As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_InvoiceReturnD", GN_UniqueTempValue)

            ' When the sale auto-document setting is on, the accounting document is rebuilt for
            ' the whole header, using the header's date, after every detail insert. A failure here
            ' skips the commit, so the inserted row is not kept either.
            Dim GN_AppSetting_ As New GN_AppSetting
            Dim IsAC_AutoDoc_SL As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_SL
            If IsAC_AutoDoc_SL = True Then
                Dim AC_AutoDoc_ As New Accounting.AC_AutoDoc(Trans, Cn)
                Dim TempDate As String = SL_InvoiceReturnH_.Get_FDate(SL_InvoiceReturnH_ID_)
                Dim InsertOK_ As Boolean = AC_AutoDoc_.Create_AutoDoc(SL_InvoiceReturnH_ID_, TempDate, Enums.AC_Fix_AutoDoc.SL_InvoiceReturn, Enums.GN_Fix_Systems.Sale)
                If InsertOK_ = False Then GoTo EndOfFunction
            End If

            Trans.Commit()
            OutputValue = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Shared exit point. It closes the connection, and when nothing was committed it reports the
' message that the failed step or the exception left in Err_.
EndOfFunction:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If OutputValue = False Then Err_.MsgErr()
        Return OutputValue
    End Function
    ''' <summary>
    ''' Follows the same pattern as INSERT_, but updates the row identified by RowID_. It then also
    ''' updates the linked warehouse input row, if one exists, before rebuilding the auto document,
    ''' all inside the same transaction.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim OutputValue As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Try
            Cn.Open()
            Dim Trans As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim SL_InvoiceReturnD_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD(Trans, Cn)
            Dim SL_InvoiceReturnH_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(Trans, Cn)

            Dim SL_Fix_PercentOrPrice_DiscountPercentOrPrice_ As ERP_Common.Enums.SL_Fix_PercentOrPrice = Enums.SL_Fix_PercentOrPrice.Price
            Dim SL_Fix_PercentOrPrice_TaxPercentOrPrice_ As ERP_Common.Enums.SL_Fix_PercentOrPrice = Enums.SL_Fix_PercentOrPrice.Price

            Dim DiscountPercent As Decimal = 0
            Dim DiscountTot As Decimal = 0
            Dim TaxPercent As Decimal = 0
            Dim TaxTot As Decimal = 0

            DiscountPercent = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountPercent.Text, 0)
            DiscountTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountTot.Text, 0)
            TaxPercent = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxPercent.Text, 0)
            TaxTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxTot.Text, 0)
            ' Same percent-or-price rule as in INSERT_: a percent above zero selects Percent mode.
            If DiscountPercent > 0 Then SL_Fix_PercentOrPrice_DiscountPercentOrPrice_ = Enums.SL_Fix_PercentOrPrice.Percent
            If TaxPercent > 0 Then SL_Fix_PercentOrPrice_TaxPercentOrPrice_ = Enums.SL_Fix_PercentOrPrice.Percent

            Dim InsertOK As Boolean = SL_InvoiceReturnD_.Update_(RowID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId, CDec(txtQuantity.Text), SL_Fix_PercentOrPrice_DiscountPercentOrPrice_, SL_Fix_PercentOrPrice_TaxPercentOrPrice_, DiscountPercent, DiscountTot, TaxPercent, TaxTot, ucmUnitPrice.Value, txtRowDesc.Text)
            If InsertOK = False Then GoTo EndOfFunction

            Dim WH_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD(Trans, Cn)

            ' A result of -1 means no warehouse row is linked. The update then goes on without
            ' touching the warehouse. Otherwise that row is given the same good, technical number,
            ' unit, quantity and unit price.
            Dim WH_InputDocD_RowID As Long = WH_InputDocD_.Get_RowID(10, RowID_, True)
            If WH_InputDocD_RowID <> -1 Then
                InsertOK = WH_InputDocD_.Update_(WH_InputDocD_RowID, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId, CDec(txtQuantity.Text), ucmUnitPrice.Value, "")
                If InsertOK = False Then GoTo EndOfFunction
            End If

            ' The auto document is rebuilt only when the sale setting is on. A failure skips the
            ' commit for both the detail and warehouse changes.
            Dim GN_AppSetting_ As New GN_AppSetting
            Dim IsAC_AutoDoc_SL As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_SL
            If IsAC_AutoDoc_SL = True Then
                Dim AC_AutoDoc_ As New Accounting.AC_AutoDoc(Trans, Cn)
                Dim TempDate As String = SL_InvoiceReturnH_.Get_FDate(SL_InvoiceReturnH_ID_)
                Dim InsertOK_ As Boolean = AC_AutoDoc_.Create_AutoDoc(SL_InvoiceReturnH_ID_, TempDate, Enums.AC_Fix_AutoDoc.SL_InvoiceReturn, Enums.GN_Fix_Systems.Sale)
                If InsertOK_ = False Then GoTo EndOfFunction
            End If

            Trans.Commit()
            OutputValue = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' This point is reached on success, on a failed step and after an exception. OutputValue
' tells them apart.
EndOfFunction:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If OutputValue = False Then Err_.MsgErr()
        Return OutputValue
    End Function
#End Region


    ''' <summary>
    ''' Loads the row given by RowID_ into the controls. The header and good IDs are set first,
    ''' because the lookup filters embed CM_Good_ID_ and must be rebuilt before the saved lookup IDs
    ''' are assigned.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim OutputValue As Boolean = False
        Err_.ClearErr()
        Try
            Dim SL_InvoiceReturnD_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD
            Dim DT As New DataTable
            DT = SL_InvoiceReturnD_.Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then
                SL_InvoiceReturnH_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SL_InvoiceReturnH_ID"), -1)
                CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("CM_Good_ID"), -1)
                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()
                ucfCM_GoodTechnicalNoH.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1)
                ucfCM_MeasureUnit.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("CM_MeasureUnit_ID"), -1)
                ' Assigning the unit price and quantity fires the total recalculation. The stored
                ' total is written afterwards, so it replaces the computed one. Its own
                ' TextChanged may then recompute discount and tax from whatever percent text is
                ' still present.
                ucmUnitPrice.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("UnitPrice"), -1)

                txtQuantity.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("Quantity"), "")
                txtTotalPrice.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("TotalPrice"), "")
                txtDiscountPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("DiscountPercent"), "")
                ' Stored amounts are written after the stored percentages and total, so they win
                ' over the values the handlers computed. A null amount shows as -1.
                txtDiscountTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("TaxPercent"), "")
                txtTaxTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("TaxTot"), -1).ToString("#,##0")
                ' The payable total is assigned last because the discount and tax TextChanged
                ' handlers above overwrite txtPayableTot, and this keeps the stored value on
                ' screen.
                txtPayableTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("PayableTot"), -1).ToString("#,##0")

                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowDesc"), "")
            End If

            Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            ' The good's name is looked up even when no detail row was found. CM_Good_ID_ is then
            ' still -1.
            DT = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If DT.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowName"), "")
            End If

            OutputValue = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If OutputValue = False Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Both lookups are set up before the mode switch, with whatever CM_Good_ID_ holds at that
    ''' point. Edit mode blocks save-and-new. View mode makes every input read-only or disabled and
    ''' leaves no save button active. The current size becomes the minimum size, and LoadSettings
    ''' runs last so the saved checkbox state applies in new mode only.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim FormTitle As String = "اقلام فاکتور برگشت از فروش"

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewForm
                Me.Text = "افزودن " & FormTitle
            Case Enums.FrmNewEditModes.EditForm
                Me.Text = "ویرایش " & FormTitle
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.ViewForm
                Me.Text = "مشاهده " & FormTitle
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

        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub
    ''' <summary>
    ''' Limits the technical-number lookup to the current company and the chosen good. For example,
    ''' company 3 and good 15 give "(GN_Company_ID = 3) AND (CM_Good_ID = 15)". With good -1 the
    ''' filter only matches rows whose CM_Good_ID is -1.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = CnString

            Dim WhereClause_ As String = ""
            WhereClause_ = WhereClause_ & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            WhereClause_ = WhereClause_ & "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf

            .WhereClause = WhereClause_
        End With
    End Sub
    ''' <summary>
    ''' Allowed units are the good's main unit, its default unit and every unit listed for it in
    ''' CM_GoodMeasureUnits. UNION merges the three and removes duplicates, all within the current
    ''' company.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = CnString

            Dim WhereClause_ As String = ""
            WhereClause_ = WhereClause_ & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            WhereClause_ = WhereClause_ & "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbCrLf
            WhereClause_ = WhereClause_ & " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbCrLf
            WhereClause_ = WhereClause_ & " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbCrLf
            WhereClause_ = WhereClause_ & ")) " & vbCrLf

            .WhereClause = WhereClause_
        End With
    End Sub
    ''' <summary>
    ''' Readies the form for the next row of the same header after save-and-new. The header ID,
    ''' FormMode_ and checkbox states are kept. Setting the unit price to 0 triggers a
    ''' recalculation, and the amount fields are then forced to "0". Focus goes to the barcode
    ''' search for quick entry.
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
    ''' A non-numeric or empty quantity counts as 0. For example, 2.5 × 1200 gives 3000. The Decimal
    ''' is converted to text implicitly, and that assignment raises txtTotalPrice_TextChanged.
    ''' </summary>
    Private Sub CalcAndShowTotalPrice()
        Dim ValQuantity As Decimal = 0
        Dim ValUnitPrice As Decimal = ucmUnitPrice.Value
        Dim ValTotalPrice As Decimal = 0

        If IsNumeric(txtQuantity.Text) = True Then
            ValQuantity = CDec(txtQuantity.Text)
        End If
        ValTotalPrice = ValQuantity * ValUnitPrice
        txtTotalPrice.Text = ValTotalPrice
    End Sub
    ''' <summary>
    ''' Payable equals total plus tax minus discount. For example, 3000 + 270 - 300 gives 2970. A
    ''' discount larger than the total plus tax makes it negative, and nothing here prevents that.
    ''' </summary>
    Private Sub CalcAndShow_PayableTot()
        Dim TotalPrice_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
        Dim DiscountTot_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountTot.Text, 0)
        Dim TaxTot_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxTot.Text, 0)

        Dim PayableTot_ As Decimal = TotalPrice_ + TaxTot_ - DiscountTot_
        txtPayableTot.Text = PayableTot_.ToString("#,##0")
    End Sub
    ''' <summary>
    ''' Only a percent above zero overwrites the amount, so an amount typed with a zero percent
    ''' survives total changes. For example, 10% of 3000 writes "300", and that write raises the
    ''' payable recalculation.
    ''' </summary>
    Private Sub Calc_And_Show_DiscountPercent()
        Try
            Dim DiscountPercent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDiscountPercent.Text, 0)
            If DiscountPercent > 0 Then
                Dim TotalPrice_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
                Dim DiscountTot As Decimal = 0
                DiscountTot = (DiscountPercent * TotalPrice_) / 100
                txtDiscountTot.Text = DiscountTot.ToString("#,##0")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as for the discount. For example, 9% of 3000 writes "270", which then updates the
    ''' payable total.
    ''' </summary>
    Private Sub Calc_And_Show_TaxPercent()
        Try
            Dim TaxPercent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTaxPercent.Text, 0)
            If TaxPercent > 0 Then
                Dim TotalPrice_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotalPrice.Text, 0)
                Dim TaxTot As Decimal = 0
                TaxTot = (TaxPercent * TotalPrice_) / 100
                txtTaxTot.Text = TaxTot.ToString("#,##0")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Both lookups are cleared before their filters are rebuilt, so no ID belonging to the
    ''' previous good is kept. In new mode the measure unit defaults to the good's default unit. In
    ''' edit mode it stays -1 until the user picks one.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()
            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim DT As DataTable
            txtCM_Good_ID_N.Text = ""
            DT = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If DT.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowName"), "")
                If FormMode_ = Enums.FrmNewEditModes.NewForm Then
                    ucfCM_MeasureUnit.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("CM_MeasureUnit_ID_Default"), -1)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows the good's barcode as returned by CM_GoodCodes for CM_Good_ID_.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = CM_GoodCodes_.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Restores the checkbox states saved by SaveSettings and applies them to the lookup buttons,
    ''' but only in new mode.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If FormMode_ = Enums.FrmNewEditModes.NewForm Then
                Me.chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                Me.chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit
                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs on FormClosing. It stores the checkbox states in the user settings only in new mode, so
    ''' edit and view sessions never change them.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If FormMode_ = Enums.FrmNewEditModes.NewForm Then
                My.Settings.chkCM_GoodTechnicalNoH = Me.chkCM_GoodTechnicalNoH.Checked
                My.Settings.chkCM_MeasureUnit = Me.chkCM_MeasureUnit.Checked
                My.Settings.Save()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub
End Class
