' Loads, shows and edits the header of one sales pre-invoice, chosen by RowID_, together with its
' grid of detail lines and its totals. FormLoadEvents runs first: it sets the lookup filters, then
' turns on controls for new, edit or view mode, and in edit and view mode calls SHOW_INFO_.
' SHOW_INFO_ fills the header fields and then calls Fill_Grid. Fill_Grid rebinds the detail grid
' and calls SHOW_INFO_Summurize, so the totals are read again after every grid reload. The form's
' fields RowID_, current_RowID and the customer and marketer IDs are shared by these methods, and
' PublicVariables.Err_ carries the error text from the failing step to the message shown to the
' user.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Sale
Partial Public Class SL_FrmNewBeforeInvoiceH
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads the header row for RowID_ and copies every column into its control, then resolves the
    ''' customer and marketer codes and names and reloads the grid. When no header row exists, the
    ''' customer and marketer ID fields keep whatever values they held before, and those values are
    ''' what get looked up below.
    ''' </summary>
    Private Sub SHOW_INFO_()

        ' The flag is set only after every step has run, so any exception leaves it False and the
        ' stored error message is shown once after the Try block.
        Dim bln_Successfull As Boolean = False
        PublicVariables.Err_.ClearErr()

        Try

            '---------------------------------------------------------
            Dim _objBC As New SL_BeforeInvoiceH
            Dim _dtHeader As New DataTable
            _dtHeader = _objBC.Select_By_RowID(RowID_)
            If _dtHeader.Rows.Count > 0 Then
                ' The person IDs go into form fields, not only into controls, because the code and
                ' name lookups further down and the customer and marketer buttons use them. -1 is
                ' passed as the fallback when the column has no number.
                GN_Person_GN_Fix_PersonType_ID_Customer_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Customer"), -1))
                GN_Person_GN_Fix_PersonType_ID_Marketer_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Marketer"), -1))
                ucfSL_SaleCenter.ID = Convert.ToDouble(WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SL_SaleCenter_ID"), -1))
                ucfSL_DeliveryPlace.ID = Convert.ToDouble(WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SL_DeliveryPlace_ID"), -1))
                ucFDate.Value = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("FDate"), "")
                txtDocNo.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("DocNo"), "")
                txtConditions.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("Conditions"), "")
                txtExpirationDays.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("ExpirationDays"), "")
                txtExpirationDate.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("ExpirationDate"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("RowDesc"), "")

                ' Money totals are formatted with thousands separators and no decimals. For
                ' example, 1234567.6 shows as "1,235,000"-style rounding to "1,234,568". Because
                ' -1 is the fallback, an empty column shows "-1" rather than "0".
                txtSumItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumItemTot"), -1).ToString("#,##0")
                txtSumDiscountItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumDiscountItemTot"), -1).ToString("#,##0")
                txtSumTaxItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumTaxItemTot"), -1).ToString("#,##0")
                txtDiscountPercent.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("TaxTot"), -1).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumInvoiceIncreaseTot"), -1).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumInvoiceDecreaseTot"), -1).ToString("#,##0")
                txtPayableTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("PayableTot"), -1).ToString("#,##0")
            End If

            Dim _objCustomer As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            ' Each person ID resolves to two separate values, a row code and a display name. Both
            ' are fetched here from the ID read above.
            txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = _objCustomer.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
            txtGN_Person_ID_N_Customer.Text = _objCustomer.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)

            Dim _objMarketer As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = _objMarketer.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
            txtGN_Person_ID_N_Marketer.Text = _objMarketer.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)

            ' Fill_Grid also calls SHOW_INFO_Summurize, so the totals written above are
            ' overwritten by a fresh read. That nested call clears Err_ and may show its own
            ' message before this method finishes.
            Fill_Grid()

            bln_Successfull = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If bln_Successfull = False Then
            PublicVariables.Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes only the totals area. It is public so that the detail, discount and tax actions
    ''' can show new sums without reloading the header fields.
    ''' </summary>
    Public Sub SHOW_INFO_Summurize()

        Dim bln_Successfull As Boolean = False
        PublicVariables.Err_.ClearErr()

        Try

            Dim _objBC As New SL_BeforeInvoiceH
            Dim _dtHeader As New DataTable
            _dtHeader = _objBC.Select_By_RowID(RowID_)
            If _dtHeader.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumItemTot"), -1).ToString("#,##0")
                txtSumDiscountItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumDiscountItemTot"), -1).ToString("#,##0")
                txtSumTaxItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumTaxItemTot"), -1).ToString("#,##0")
                txtDiscountPercent.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaValidation.Validating.GetStringValue(_dtHeader.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("TaxTot"), -1).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumInvoiceIncreaseTot"), -1).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SumInvoiceDecreaseTot"), -1).ToString("#,##0")
                txtPayableTot.Text = WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("PayableTot"), -1).ToString("#,##0")
            End If

            ' The increase and decrease totals read from the header are replaced by sums computed
            ' from their own tables for RowID_. The last assignment wins, so these two boxes
            ' reflect the live sums even when the stored header columns are out of date.
            Dim _objBCIncrease As New SL_BeforeInvoiceIncrease
            txtSumInvoiceIncreaseTot.Text = _objBCIncrease.Get_Sum_IncreaseTot(RowID_).ToString("#,##0")

            Dim _objBCDecrease As New SL_BeforeInvoiceDecrease
            txtSumInvoiceDecreaseTot.Text = _objBCDecrease.Get_Sum_DecreaseTot(RowID_).ToString("#,##0")

            bln_Successfull = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If bln_Successfull = False Then
            PublicVariables.Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Rebinding replaces the grid's rows and loses the selection. The selected RowID is therefore
    ''' captured first and searched for again afterwards, keeping the same line selected after an
    ''' add or edit.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim _dt As New DataTable
        Set_current_RowID()
        Dim _ob As New SL_BeforeInvoiceD
        _dt = _ob.Select_All(RowID_, "")
        GridEX1.DataSource = _dt
        ' This searches the RowID column for an exact match with current_RowID. When nothing was
        ' selected, the value searched for is -1.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

        ' Totals depend on the detail lines, so they are refreshed every time the grid is
        ' reloaded.
        SHOW_INFO_Summurize()
    End Sub

    ''' <summary>
    ''' Stores -1 unless the grid has a current row with a non-negative index. The guards avoid
    ''' reading cells from a missing row, for example when the grid is empty on first load.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' Order matters here. The lookup filters are built before SHOW_INFO_ assigns the lookup IDs.
    ''' Mode setup runs before the minimum size is fixed and before user access, saved settings and
    ''' workflow mode are applied.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtConditions.MaxLength = 500
        txtDocNo.MaxLength = 20
        ' Four characters allow expiration day counts of up to 9999.
        txtExpirationDays.MaxLength = 4

        Set_ucf_Properties_ucfSL_SaleCenter()
        Set_ucf_Properties_ucfSL_DeliveryPlace()

        Dim _FrmTitle As String = "پیش فاکتور فروش"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMOD
                Me.Text = "افزودن " & _FrmTitle
                ' In new mode the detail panel stays disabled, because detail lines need a header
                ' row that does not exist yet. Clicking the new-header button afterwards starts
                ' header entry straight away.
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.ViewMOD)
                btnNewHeader.PerformClick()
            Case Enums.FrmNewEditModes.EditMOD
                Me.Text = "ویرایش " & _FrmTitle
                btnSaveHeader.Enabled = False
                ' The header is loaded while its fields are still locked. Set_FormMode_Header
                ' keeps them read-only until the edit button is used.
                SHOW_INFO_()
                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.ViewMOD)
            Case Enums.FrmNewEditModes.ViewMOD
                Me.Text = "مشاهده " & _FrmTitle
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False
                ' View mode locks the same fields that Set_FormMode_Header locks, and also hides
                ' or disables every header, detail, discount, tax and person button, so nothing on
                ' the form can change the record.
                ucFDate.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = Drawing.SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = Drawing.SystemColors.Info
                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = Drawing.SystemColors.Info
                SHOW_INFO_()
                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Visible = False
                btnSaveHeader.Visible = False
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                btnDiscount.Enabled = False
                btnTax.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.ViewMOD)
                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
        End Select

        ' Taking the size after the controls are set stops the user from shrinking the form below
        ' its designed layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

        If WorkflowMode Then
            Set_WorkflowMode()
        End If

    End Sub

    ''' <summary>
    ''' Limits the sale-center lookup to the current company's active centers, plus the center
    ''' already saved on this header even if it has since been deactivated, so an existing document
    ''' still shows its value. For a new header, Select_By_RowID returns no row, the ID stays -1 and
    ''' only active centers match. Example: company 3 with saved center 7 gives "(GN_Company_ID = 3)
    ''' AND ((IsActive=1) OR (RowID = 7))".
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            Dim SL_SaleCenter_ID As Int64 = -1
            Dim _objBC As New SL_BeforeInvoiceH
            Dim _dtHeader As DataTable
            _dtHeader = _objBC.Select_By_RowID(RowID_)
            If _dtHeader.Rows.Count > 0 Then
                SL_SaleCenter_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SL_SaleCenter_ID"), -1))
            End If

            WhereClause_ &= "AND ((IsActive=1) OR (RowID = " & SL_SaleCenter_ID & "))" & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub
    ''' <summary>
    ''' Builds the same company and active-or-current filter as the sale-center lookup, applied to
    ''' delivery places and the header's saved delivery place.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            Dim SL_DeliveryPlace_ID As Int64 = -1
            Dim _objBC As New SL_BeforeInvoiceH
            Dim _dtHeader As DataTable
            _dtHeader = _objBC.Select_By_RowID(RowID_)
            If _dtHeader.Rows.Count > 0 Then
                SL_DeliveryPlace_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(_dtHeader.Rows(0)("SL_DeliveryPlace_ID"), -1))
            End If

            WhereClause_ &= "AND ((IsActive=1) OR (RowID = " & SL_DeliveryPlace_ID & "))" & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub


    ''' <summary>
    ''' Switches only the header inputs between editable and locked. New and edit mode enable
    ''' exactly the same controls. Locked fields take the Info background color so the user can tell
    ''' they are read-only.
    ''' </summary>
    Private Sub Set_FormMode_Header(_FormModeHeader As Enums.FrmNewEditModes)
        Select Case _FormModeHeader
            Case Enums.FrmNewEditModes.NewMOD
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True

                ucfSL_SaleCenter.ButtonEnabled = True
                ucfSL_DeliveryPlace.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = Drawing.SystemColors.Window
                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = Drawing.SystemColors.Window
                txtExpirationDays.ReadOnly = False
                txtExpirationDays.TabStop = True
                txtExpirationDays.BackColor = Drawing.SystemColors.Window
            Case Enums.FrmNewEditModes.EditMOD
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True

                ucfSL_SaleCenter.ButtonEnabled = True
                ucfSL_DeliveryPlace.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = Drawing.SystemColors.Window
                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = Drawing.SystemColors.Window
                txtExpirationDays.ReadOnly = False
                txtExpirationDays.TabStop = True
                txtExpirationDays.BackColor = Drawing.SystemColors.Window

            Case Enums.FrmNewEditModes.ViewMOD
                ucFDate.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False

                ucfSL_SaleCenter.ButtonEnabled = False
                ucfSL_DeliveryPlace.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = Drawing.SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = Drawing.SystemColors.Info
                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = Drawing.SystemColors.Info
                txtExpirationDays.ReadOnly = True
                txtExpirationDays.TabStop = False
                txtExpirationDays.BackColor = Drawing.SystemColors.Info
        End Select
    End Sub


    ''' <summary>
    ''' Resets the header to an empty state. The person and lookup IDs go back to -1, which the rest
    ''' of the form treats as "none selected", and every total is shown as "0".
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtRowDesc.Text = ""

        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""

        txtConditions.Text = ""
        txtDocNo.Text = ""
        txtExpirationDays.Text = ""
        txtExpirationDate.Text = ""

        txtSumItemTot.Text = "0"
        txtSumDiscountItemTot.Text = "0"
        txtSumTaxItemTot.Text = "0"
        txtDiscountPercent.Text = "0"
        txtDiscountTot.Text = "0"
        txtTaxPercent.Text = "0"
        txtTaxTot.Text = "0"
        txtSumInvoiceIncreaseTot.Text = "0"
        txtSumInvoiceDecreaseTot.Text = "0"
        txtPayableTot.Text = "0"

        ucfSL_SaleCenter.ID = -1
        ucfSL_DeliveryPlace.ID = -1
    End Sub

    ''' <summary>
    ''' Any error is swallowed, so when no new number can be fetched the document-number box keeps
    ''' its previous text.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim _obj As New SL_BeforeInvoiceH
            txtDocNo.Text = _obj.Get_New_DocNo.ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The box is cleared first so that an invalid date or day count leaves it empty instead of
    ''' showing a stale date.
    ''' </summary>
    Private Sub Calc_And_Show_ExpirationDate()
        Try
            txtExpirationDate.Text = ""
            ' Test_Date returns text only when the date is invalid, so any non-empty result stops
            ' the calculation.
            If FarsiDate.Test_Date(ucFDate.Value) <> "" Then Exit Sub
            Dim _ExpirationDays As Int32 = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(txtExpirationDays.Text, -1))
            ' Non-numeric text yields the -1 fallback and stops here. A typed value of -1 is
            ' indistinguishable from that fallback and also stops.
            If _ExpirationDays = -1 Then Exit Sub
            ' The Persian-calendar date is converted to a Gregorian DateTime, the days are added,
            ' and the result is converted back. For example, 30 days added to a Gregorian 1 March
            ' gives 31 March, which is then shown in Persian form.
            Dim _FDate As DateTime = CDate(FarsiDate.En_Date(ucFDate.Value))
            Dim _ExpirationDate As DateTime = DateAdd(DateInterval.Day, _ExpirationDays, _FDate)
            txtExpirationDate.Text = FarsiDate.Fa_Date(_ExpirationDate)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Writes the header discount percent and amount inside a dedicated connection and transaction,
    ''' and returns whether the write succeeded. The data-layer object receives the same
    ''' transaction, so its commands run inside it.
    ''' </summary>
    Private Function UPDATE_Discount(ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal) As Boolean
        Dim bln_Successfull As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim _Cn_UPDATE As New Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            _Cn_UPDATE.Open()
            Dim _Tr_UPDATE As Data.SqlClient.SqlTransaction
            _Tr_UPDATE = _Cn_UPDATE.BeginTransaction

            Dim _objBC As New SL_BeforeInvoiceH(_Tr_UPDATE, _Cn_UPDATE)
            ' The commit happens only when Update_Discount reports success. Otherwise the
            ' transaction is left uncommitted, and closing the connection below rolls it back.
            If _objBC.Update_Discount(RowID_, DiscountPercent_, DiscountTot_) Then
                _Tr_UPDATE.Commit()
                bln_Successfull = True
            End If
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed whether or not the update or the commit succeeded. Any error
        ' message is shown after the close.
        If _Cn_UPDATE.State = ConnectionState.Open Then _Cn_UPDATE.Close()
        If bln_Successfull = False Then
            PublicVariables.Err_.MsgErr()
        End If

        Return bln_Successfull
    End Function

End Class
