' Edits one detail line of a purchase order-to-buy: the good, its technical number, its measure
' unit, the quantity, the unit price and a description, written through the PR_OrderToBuyD
' database class. FormMode_ drives the form: ADD_NEW starts blank, while EDIT and READ_ONLY load
' the row named by RowID_ through SHOW_INFO_, and READ_ONLY also locks every input. Choosing a
' good, either from the picker dialog or from the barcode search control, sets CM_Good_ID_, and
' ShowSelectedGood_Info then rebuilds the filters of the two lookup controls around that good.
' Saving runs Validating_, then INSERT_ or UPDATE_ in its own transaction, then closes or clears
' the form, and refreshes the grid of the calling header form. In add mode only, the two checkbox
' states are kept in My.Settings between sessions.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary

Public Class PR_FrmNewOrderToBuyD
    ''' <summary>
    ''' Set by the caller before the form is shown; FormLoadEvents reads it once to pick the title,
    ''' the locked controls and whether a row is loaded.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.ADD_NEW
    ''' <summary>
    ''' Key of the detail row being edited or viewed, and -1 in add mode. UPDATE_ and SHOW_INFO_ use
    ''' it, and SaveData uses it to reselect the row in the caller's grid.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' The form that opened this one. After a save it is refreshed only when it is a visible
    ''' PR_FrmNewOrderToBuyH.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Header row that a new detail is inserted under. SHOW_INFO_ overwrites it from the loaded
    ''' row.
    ''' </summary>
    Public PR_OrderToBuyH_ID_ As Int64 = -1
    ''' <summary>
    ''' Currently selected good, or -1 for none. Its value is concatenated into both lookup WHERE
    ''' clauses, so each change must be followed by the Set_ucf_Properties calls, as
    ''' ShowSelectedGood_Info and SHOW_INFO_ do.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1

#Region "Handles"

#Region "Clicks"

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
    ''' Opens the good picker, limited to goods that can be purchased. If the user cancels, the
    ''' current good stays as it was. After a selection, focus goes to the technical-number lookup
    ''' when its button is enabled, otherwise straight to quantity.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using frm_ As New CM_FrmReturnGood
            With frm_
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.All
                .CanPurchase = Enums.BolThreeState.True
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

#End Region

#Region "Form"

    ''' <summary>
    ''' Persists the checkbox preferences; SaveSettings itself does nothing outside add mode.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Maps Esc to exit, F2 to save-and-new and F3 to save-and-close by clicking the buttons, so
    ''' the same handlers run as for a mouse click.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

#End Region

#Region "KeyDown"

    ''' <summary>
    ''' Enter moves to the next control like Tab; suppressing the key press keeps it from reaching
    ''' the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtQuantity.KeyDown, txtTotalPrice.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "SelectedID_Changed"

    ''' <summary>
    ''' Raised by the barcode search control. An ID of -1 means no good matched, so focus returns to
    ''' the select button for a manual pick.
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

#End Region

#Region "CheckChanged"

    ''' <summary>
    ''' Only in add mode does the checkbox toggle the lookup button; in the other modes the button
    ''' keeps the state FormLoadEvents gave it.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If FormMode_ <> Enums.FrmNewEditModes.ADD_NEW Then Exit Sub
        ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ <> Enums.FrmNewEditModes.ADD_NEW Then Exit Sub
        ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
    End Sub
#End Region

#Region "TextChanged"

    ''' <summary>
    ''' Reformats the total with group separators and no decimals; for example 1234.6 becomes
    ''' "1,235", using the current culture's separator.
    ''' </summary>
    Private Sub txtTotalPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalPrice.TextChanged
        If IsNumeric(sender.Text) Then
            sender.Text = CDec(sender.Text).ToString("#,##0")
        End If
    End Sub

    ''' <summary>
    ''' Quantity and unit price both feed the total, so a change to either recalculates it.
    ''' </summary>
    Private Sub txtQuantity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.TextChanged
        CalcAndShowTotalPrice()
    End Sub

    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub
#End Region

#End Region

#Region "SAVE_FORM_DATA"

    ''' <summary>
    ''' Validates, writes the row for the current mode, then closes or clears. Any failure returns
    ''' early, leaving the form open with the entered data intact.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.ADD_NEW
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.EDIT
                If UPDATE_() = False Then Exit Sub
        End Select

        ' Clearing is reached only in add mode, because save-and-new is disabled in EDIT, so the
        ' cleared form is ready for another new line.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' Runs after Me.Close, using fields that are still set. In add mode the caller's grid
        ' moves to its last row; in edit mode it searches the RowID column for RowID_.
        If IsNothing(CalledForm_) = False AndAlso TypeOf CalledForm_ Is PR_FrmNewOrderToBuyH Then
            Dim form_ As PR_FrmNewOrderToBuyH = CalledForm_
            If form_.Visible = True Then
                form_.Fill_Grid()
                If FormMode_ = Enums.FrmNewEditModes.ADD_NEW Then
                    If form_.GridEX1.RowCount > 0 Then form_.GridEX1.MoveLast()
                ElseIf FormMode_ = Enums.FrmNewEditModes.EDIT Then
                    form_.GridEX1.Find(form_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Normalizes the inputs first, then checks permission, good, quantity, measure unit and unit
    ''' price in that order. The first failure shows a message, focuses the offending control and
    ''' returns False.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim PR_OrderToBuyD_ As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD()

        'prepare for validating------------------------------------------------------------------------
        'remove extera blank space
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtQuantity.Text = txtQuantity.Text.Trim()
        'change Arabic char to Farsi
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        ' The total is display only and is not passed to Insert_ or Update_, so resetting it to
        ' "0" here only keeps the field numeric.
        If IsNumeric(txtTotalPrice.Text) = False Then
            txtTotalPrice.Text = "0"
        End If

        Select Case FormMode_
            Case Enums.FrmNewEditModes.ADD_NEW
                ' Permission is checked per mode. READ_ONLY matches neither case, but both save
                ' buttons are disabled in that mode.
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.EDIT
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        If CM_Good_ID_ = -1 Then
            Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If


        ' Quantity must parse and be strictly positive; "abc", "0" and "-2" are all rejected,
        ' while "2.5" passes.
        If IsNumeric(txtQuantity.Text) = False Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        Else
            If CDec(txtQuantity.Text) <= 0 Then
                Msg.Err("مقدار صحیح نمی باشد", "خطا")
                txtQuantity.Focus()
                Return False
            End If
        End If

        If ucfCM_MeasureUnit.ReturnId = -1 Then
            Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        ' A unit price of zero is allowed; only negative prices are rejected.
        If ucmUnitPrice.Value < 0 Then
            Msg.Err("بهای واحد صحیح نمی باشد", "خطا")
            ucmUnitPrice.Focus()
            Return False
        End If

        Return True

    End Function

#Region "INSERT_"

    ''' <summary>
    ''' Returns True only when Insert_ succeeds and the transaction commits. The shared Err_ object
    ''' is cleared first, receives any exception message, and its MsgErr is shown on any failure.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            cn_.Open()
            Dim trn_ As SqlClient.SqlTransaction = cn_.BeginTransaction
            Dim PR_OrderToBuyD_ As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD(trn_, cn_)
            Dim UniqueID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString()

            ' When Insert_ returns False, Exit Try skips the Commit, so result stays False and the
            ' error message is shown below.
            If PR_OrderToBuyD_.Insert_(PR_OrderToBuyH_ID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId, -1, CDec(txtQuantity.Text), ucmUnitPrice.Value, txtRowDesc.Text, UniqueID) = False Then
                Exit Try
            End If

            trn_.Commit()
            result = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed here on both success and failure, since it is not wrapped in a
        ' Using block.
        If cn_.State = ConnectionState.Open Then cn_.Close()

        If result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return result

    End Function
#End Region

#Region "UPDATE_"

    ''' <summary>
    ''' Mirrors INSERT_ but keys the write on RowID_. Neither the header ID nor a unique identifier
    ''' is passed, so the row stays under its existing header.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            cn_.Open()
            Dim trn_ As SqlClient.SqlTransaction = cn_.BeginTransaction
            Dim PR_OrderToBuyD_ As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD(trn_, cn_)

            If PR_OrderToBuyD_.Update_(RowID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId, CDec(txtQuantity.Text), ucmUnitPrice.Value, txtRowDesc.Text) = False Then
                Exit Try
            End If

            trn_.Commit()
            result = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If cn_.State = ConnectionState.Open Then cn_.Close()

        If result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return result
    End Function

#End Region

#End Region

#Region "SHOW_INFO"

    ''' <summary>
    ''' Loads the detail row named by RowID_ into the controls. If anything throws, save-and-close
    ''' is disabled so the partly loaded form cannot be saved.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            Dim PR_OrderToBuyD_ As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD()
            Dim tbl_ As New DataTable
            tbl_ = PR_OrderToBuyD_.Select_By_RowID(RowID_)
            If tbl_.Rows.Count > 0 Then

                ' Null columns fall back to -1 through GetNumericValue, which matches the "nothing
                ' selected" convention used throughout the form.
                PR_OrderToBuyH_ID_ = CType(WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("PR_OrderToBuyH_ID"), -1), Int64)
                CM_Good_ID_ = CType(WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("CM_Good_ID"), -1), Int64)

                ' CM_Good_ID_ must already be set here, so the lookup filters include this good
                ' before the stored IDs are assigned below.
                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()

                ucfCM_GoodTechnicalNoH.ID = CType(WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("CM_GoodTechnicalNoH_ID"), -1), Double)
                ucfCM_MeasureUnit.ID = CType(WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("CM_MeasureUnit_ID"), -1), Double)

                ' Setting the quantity raises its TextChanged event and recalculates the total;
                ' the stored TotalPrice is assigned afterwards, so it is the value that ends up
                ' shown.
                ucmUnitPrice.Value = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("UnitPrice"), -1)
                txtQuantity.Text = WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0)("Quantity"), "")
                txtTotalPrice.Text = WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0)("TotalPrice"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0)("RowDesc"), "")
            End If

            Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good()
            Dim tbl_CM_Good As New DataTable
            tbl_CM_Good = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If tbl_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(tbl_CM_Good.Rows(0)("RowName"), "")
            End If
            result = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            btnSaveAndClose.Enabled = False
        End Try

        If result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

    End Sub
#End Region

#Region "FormLoadEvents"

    Private Sub FormLoadEvents()

        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        ' Builds the lookup filters once with the initial good, which is -1 in add mode; they are
        ' rebuilt whenever a good is chosen or loaded.
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim txt_ = "اقلام دستور خرید"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.ADD_NEW
                Me.Text = "افزودن " & txt_
            Case Enums.FrmNewEditModes.EDIT
                Me.Text = "ویرایش " & txt_
                ' Save-and-new is disabled when editing, since clearing would leave an EDIT form
                ' with no row to update.
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.READ_ONLY
                Me.Text = "مشاهده " & txt_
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

                SHOW_INFO_()
        End Select

        ' The designed size becomes the minimum, so the window can grow but cannot shrink below
        ' its layout.
        Me.MinimumSize = Me.Size()

        ' LoadSettings runs last so that, in add mode, the saved checkbox states decide which
        ' lookup buttons are enabled.
        SetUserAccess()
        LoadSettings()
    End Sub

#End Region

#Region "Set_ucf_Properties"
    ''' <summary>
    ''' Limits technical numbers to the current company and the selected good; for company 3 and
    ''' good 42 the clause reads "(GN_Company_ID = 3) AND (CM_Good_ID = 42)".
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            WhereClause_ &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Limits measure units to the current company and to units tied to the good: its main unit,
    ''' its default unit, and any extra units in CM_GoodMeasureUnits. UNION drops duplicates, so a
    ''' unit that is both main and default is listed once.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            WhereClause_ &= "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbCrLf
            WhereClause_ &= " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbCrLf
            WhereClause_ &= " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbCrLf
            WhereClause_ &= ")) " & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub
#End Region

#Region "CLEAR_DATA_"

    ''' <summary>
    ''' Resets the inputs for the next line but leaves the checkboxes and lookup button states
    ''' alone. Emptying the quantity recalculates the total before it is set to "0" explicitly.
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

        ' Focus returns to barcode search so the next good can be entered by scanning.
        txtSearchBarcode.Focus()

    End Sub

#End Region

#Region "CalcAndShowTotalPrice"

    ''' <summary>
    ''' The total is the quantity times the unit price, with a non-numeric quantity counted as 0;
    ''' for example 2.5 × 12000 gives 30000. That value then passes through
    ''' txtTotalPrice_TextChanged and shows as "30,000".
    ''' </summary>
    Private Sub CalcAndShowTotalPrice()
        Dim Quantity_ As Decimal = 0
        Dim UnitPrice_ As Decimal = ucmUnitPrice.Value
        Dim TotalPrice_ As Decimal = 0

        If IsNumeric(txtQuantity.Text) Then
            Quantity_ = CDec(txtQuantity.Text)
        End If

        TotalPrice_ = Quantity_ * UnitPrice_
        txtTotalPrice.Text = TotalPrice_
    End Sub

#End Region

#Region "SelectedGood"

    ''' <summary>
    ''' Refreshes everything that depends on the selected good: the barcode, both lookup filters and
    ''' the good's name. Both lookup IDs are reset before their filters are rebuilt, so a unit or
    ''' technical number chosen for the previous good is not carried over.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()

            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()

            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good()
            Dim tbl_CM_Good As DataTable
            txtCM_Good_ID_N.Text = ""
            tbl_CM_Good = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If tbl_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(tbl_CM_Good.Rows(0)("RowName"), "")

                ' Only in add mode is the good's default unit preselected; in edit mode, changing
                ' the good leaves the measure unit empty for the user to choose.
                If FormMode_ = Enums.FrmNewEditModes.ADD_NEW Then
                    ucfCM_MeasureUnit.ID = CType(WelmeviaValidation.Validating.GetNumericValue(tbl_CM_Good.Rows(0)("CM_MeasureUnit_ID_Default"), -1), Double)
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "ShowBarcode"

    ''' <summary>
    ''' Shows the barcode stored for CM_Good_ID_, as returned by CM_GoodCodes.Get_Barcode.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes()
            txtBarcode.Text = CM_GoodCodes_.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "LoadSettings"

    ''' <summary>
    ''' Restores the checkbox states in add mode only. ButtonEnabled is assigned directly as well,
    ''' because CheckedChanged does not fire when the restored value equals the current one.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If FormMode_ <> Enums.FrmNewEditModes.ADD_NEW Then Exit Sub
            chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
            chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit
            ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
            ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "SaveSettings"

    ''' <summary>
    ''' Saves only in add mode, matching LoadSettings, so viewing or editing a row never changes the
    ''' stored preferences.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If FormMode_ <> Enums.FrmNewEditModes.ADD_NEW Then Exit Sub
            My.Settings.chkCM_GoodTechnicalNoH = chkCM_GoodTechnicalNoH.Checked
            My.Settings.chkCM_MeasureUnit = chkCM_MeasureUnit.Checked
            My.Settings.Save()
        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "SetUserAccess"

    Private Sub SetUserAccess()

    End Sub


#End Region

End Class
