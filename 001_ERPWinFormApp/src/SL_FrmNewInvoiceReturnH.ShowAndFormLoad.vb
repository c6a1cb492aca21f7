' Loads one sales-return invoice header, identified by RowID_, together with its detail rows, and
' sets up the form for new, edit or view mode. FormLoadEvents first sets the filters of the lookup
' controls and then branches on FormMode_. In new mode it starts a new header through the
' new-header button. In edit and view modes it calls SHOW_INFO_, which fills the header fields,
' resolves the customer and marketer, reads any linked warehouse input document into
' WH_InputDocH_INFO_, and then calls Fill_Grid. Fill_Grid rebinds the detail rows, restores the
' selected row, and calls SHOW_INFO_Summurize to refresh the totals. Errors go through the shared
' Err_ object.
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports Janus.Windows.GridEX

Partial Public Class SL_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets b to True only when the whole body finishes without an exception. Otherwise the
    ''' exception message is kept in Err_ and shown after the Try block. If no header row is found,
    ''' the fields keep their previous contents, but the person lookups and grid loading still run.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim b As Boolean = False
        Err_.ClearErr()
        Try
            Dim SL_InvoiceReturnH_ As New Sale.SL_InvoiceReturnH
            Dim tmpDT As New DataTable
            tmpDT = SL_InvoiceReturnH_.Select_By_RowID(RowID_)
            If tmpDT.Rows.Count > 0 Then
                ' The customer and marketer IDs are stored in form fields because the lookups
                ' after this block read them. When no header row exists, those lookups use
                ' whatever IDs the fields already held.
                GN_Person_GN_Fix_PersonType_ID_Customer_ = GetNumericValue(tmpDT.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Customer"))
                GN_Person_GN_Fix_PersonType_ID_Marketer_ = GetNumericValue(tmpDT.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Marketer"))
                ucfSL_SaleCenter.ID = GetNumericValue(tmpDT.Rows(0)("SL_SaleCenter_ID"))
                ucfSL_DeliveryPlace.ID = GetNumericValue(tmpDT.Rows(0)("SL_DeliveryPlace_ID"))
                ucfSL_AccDocPatternType_InvoiceReturnH.ID = GetNumericValue(tmpDT.Rows(0)("SL_AccDocPatternType_InvoiceReturnH_ID"))
                ucFDate.Value = GetStringValue(tmpDT.Rows(0)("FDate"))
                txtDocNo.Text = GetStringValue(tmpDT.Rows(0)("DocNo"))
                txtConditions.Text = GetStringValue(tmpDT.Rows(0)("Conditions"))
                txtRowDesc.Text = GetStringValue(tmpDT.Rows(0)("RowDesc"))

                Show_SL_InvoiceH_Info(GetNumericValue(tmpDT.Rows(0)("SL_InvoiceH_ID")))

                ' Amounts are rounded to whole numbers and shown with group separators, so 1234567
                ' becomes "1,234,567". The percent fields below are shown as raw strings instead.
                txtSumItemTot.Text = GetNumericValue(tmpDT.Rows(0)("SumItemTot")).ToString("#,##0")
                txtSumDiscountItemTot.Text = GetNumericValue(tmpDT.Rows(0)("SumDiscountItemTot")).ToString("#,##0")
                txtSumTaxItemTot.Text = GetNumericValue(tmpDT.Rows(0)("SumTaxItemTot")).ToString("#,##0")
                txtDiscountPercent.Text = GetStringValue(tmpDT.Rows(0)("DiscountPercent"))
                txtDiscountTot.Text = GetNumericValue(tmpDT.Rows(0)("DiscountTot")).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(tmpDT.Rows(0)("TaxPercent"))
                txtTaxTot.Text = GetNumericValue(tmpDT.Rows(0)("TaxTot")).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = GetNumericValue(tmpDT.Rows(0)("SumInvoiceIncreaseTot")).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = GetNumericValue(tmpDT.Rows(0)("SumInvoiceDecreaseTot")).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(tmpDT.Rows(0)("PayableTot")).ToString("#,##0")
            End If

            Dim GN_Person_GN_Fix_PersonType_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = GN_Person_GN_Fix_PersonType_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
            txtGN_Person_ID_N_Customer.Text = GN_Person_GN_Fix_PersonType_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)

            Dim GN_Person_GN_F As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = GN_Person_GN_F.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
            txtGN_Person_ID_N_Marketer.Text = GN_Person_GN_F.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)

            'اگر انبار قبلا انتخاب شده است اطلاعات آن را نمایش می دهیم
            Dim WH_InputDocH_ As New Warehouse.WH_InputDocH
            ' A return value of -1 means no warehouse input document is linked to this return, so
            ' WH_InputDocH_INFO_ keeps its existing values.
            Dim WH_InputDocH_ID = WH_InputDocH_.Get_RowID(10, RowID_, True)
            If WH_InputDocH_ID <> -1 Then
                Dim tmpDT_ As New DataTable
                tmpDT_ = WH_InputDocH_.Select_By_RowID(WH_InputDocH_ID)
                If tmpDT_.Rows.Count > 0 Then
                    ' These values are kept in WH_InputDocH_INFO_ rather than shown in controls,
                    ' so other code in the form can read the linked warehouse document.
                    WH_InputDocH_INFO_.DocNo = GetNumericValue(tmpDT_.Rows(0)("DocNo"))
                    WH_InputDocH_INFO_.FDate = GetStringValue(tmpDT_.Rows(0)("FDate"))
                    WH_InputDocH_INFO_.GN_Person_ID = GetNumericValue(tmpDT_.Rows(0)("GN_Person_ID"))
                    WH_InputDocH_INFO_.WH_Fix_InputDocHType_2_ID = GetNumericValue(tmpDT_.Rows(0)("WH_Fix_InputDocHType_2_ID"))
                    WH_InputDocH_INFO_.WH_StockClerk_ID = GetNumericValue(tmpDT_.Rows(0)("WH_StockClerk_ID"))
                    WH_InputDocH_INFO_.WH_Warehouse_ID = GetNumericValue(tmpDT_.Rows(0)("WH_Warehouse_ID"))
                    WH_InputDocH_INFO_.RowDesc = GetStringValue(tmpDT_.Rows(0)("RowDesc"))
                End If
            End If
            ' Fill_Grid ends by calling SHOW_INFO_Summurize, so the totals written above are read
            ' again. The increase and decrease totals are then replaced by values computed from
            ' their own records.
            Fill_Grid()
            b = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If b = False Then
            Err_.MsgErr()
        End If
    End Sub
    ''' <summary>
    ''' Refreshes only the totals area and leaves the header fields alone. Fill_Grid calls it after
    ''' every rebind, so the totals follow changes to the detail rows.
    ''' </summary>
    Public Sub SHOW_INFO_Summurize()
        Dim b As Boolean = False
        Err_.ClearErr()
        Try
            Dim SL_InvoiceReturnH_ As New Sale.SL_InvoiceReturnH
            Dim tmpDT As New DataTable
            tmpDT = SL_InvoiceReturnH_.Select_By_RowID(RowID_)
            If tmpDT.Rows.Count > 0 Then
                txtSumItemTot.Text = GetNumericValue(tmpDT.Rows(0)("SumItemTot")).ToString("#,##0")
                txtSumDiscountItemTot.Text = GetNumericValue(tmpDT.Rows(0)("SumDiscountItemTot")).ToString("#,##0")
                txtSumTaxItemTot.Text = GetNumericValue(tmpDT.Rows(0)("SumTaxItemTot")).ToString("#,##0")
                txtDiscountPercent.Text = GetStringValue(tmpDT.Rows(0)("DiscountPercent"))
                txtDiscountTot.Text = GetNumericValue(tmpDT.Rows(0)("DiscountTot")).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(tmpDT.Rows(0)("TaxPercent"))
                txtTaxTot.Text = GetNumericValue(tmpDT.Rows(0)("TaxTot")).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = GetNumericValue(tmpDT.Rows(0)("SumInvoiceIncreaseTot")).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = GetNumericValue(tmpDT.Rows(0)("SumInvoiceDecreaseTot")).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(tmpDT.Rows(0)("PayableTot")).ToString("#,##0")
            End If

            Dim SL_InvoiceReturnIncrease_ As New Sale.SL_InvoiceReturnIncrease
            ' Replaces the stored header value set a few lines above with a sum over this return's
            ' increase records. The decrease total below is handled the same way, so these two
            ' fields always reflect the records rather than the saved header.
            txtSumInvoiceIncreaseTot.Text = SL_InvoiceReturnIncrease_.Get_Sum_IncreaseTot(RowID_).ToString("#,##0")

            Dim SL_InvoiceReturnDecrease_ As New Sale.SL_InvoiceReturnDecrease
            txtSumInvoiceDecreaseTot.Text = SL_InvoiceReturnDecrease_.Get_Sum_DecreaseTot(RowID_).ToString("#,##0")
            Show_TR_RecPayH_Info()

            b = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If b = False Then
            Err_.MsgErr()
        End If
    End Sub
    ''' <summary>
    ''' Captures the selected row's RowID before setting DataSource, because rebinding replaces the
    ''' rows. Find then moves the cursor back to the row with that RowID. If nothing was selected,
    ''' the value searched for is -1.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim tmpDT As New DataTable
        Set_current_RowID()

        Dim SL_InvoiceReturnD_ As New Sale.SL_InvoiceReturnD()
        tmpDT = SL_InvoiceReturnD_.Select_All(RowID_, "")

        GridEX1.DataSource = tmpDT
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
        SHOW_INFO_Summurize()
    End Sub
    ''' <summary>
    ''' Resets current_RowID to -1 first, so every early return leaves -1 meaning "no row selected".
    ''' The RowID is read only when a current row exists with a non-negative index.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
    End Sub

    ''' <summary>
    ''' The text limits and lookup filters are set before the mode-specific branch, so they apply in
    ''' every mode.
    ''' </summary>
    Private Sub FormLoadEvents()


        txtRowDesc.MaxLength = 500
        txtConditions.MaxLength = 500
        txtDocNo.MaxLength = 20

        Set_ucf_Properties_ucfSL_SaleCenter()
        Set_ucf_Properties_ucfSL_DeliveryPlace()
        Set_ucf_Properties_ucfSL_AccDocPatternType_InvoiceReturnH()
        Dim title As String = "فاکتور برگشت از فروش"

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes._New_
                Me.Text = "افزودن " & title

                ' The detail panel stays disabled until a header exists. Clicking btnNewHeader
                ' through code runs its click handler, which starts entry of the new header.
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.View_)

                btnNewHeader.PerformClick()

            Case ERP_Common.Enums.FrmNewEditModes.Edit_
                Me.Text = "ویرایش " & title

                ' Save stays disabled until the header is switched into edit. The detail panel is
                ' enabled because the header already exists.
                btnSaveHeader.Enabled = False
                SHOW_INFO_()

                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.View_)
            Case ERP_Common.Enums.FrmNewEditModes.View_
                Me.Text = "مشاهده " & title

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False
                ' View mode makes the header text fields read-only, removes them from tab order
                ' and gives them the info background colour. It also disables every action button,
                ' including the person and invoice selection buttons.
                ucFDate.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info
                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = System.Drawing.SystemColors.Info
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

                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.View_)

                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False

                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                btnSelectSL_InvoiceH.Enabled = False
                btnRemoveSL_InvoiceH.Enabled = False
        End Select

        ' The accounting-document button is shown only when automatic sales accounting documents
        ' are turned off and an accounting header of type SL_SaleReturn exists for this RowID_. A
        ' result of -1 means no such document exists.
        Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        Dim bIsAC_AutoDoc = GN_AppSetting_.Get_IsAC_AutoDoc_SL
        If bIsAC_AutoDoc = False Then
            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.SL_SaleReturn
            Dim AC_DocH_ID_ As Long = (New Accounting.AC_DocD).Get_AC_DocH_ID(AC_Fix_AutoDoc_, RowID_)
            If AC_DocH_ID_ <> -1 Then
                btnAC_Doc.Visible = True
            End If
        End If

        ' Fixes the minimum size at the size the form has when it loads, so the user cannot shrink
        ' it below its layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

        ' Workflow mode is applied last, so its settings override the enablement chosen above.
        If WorkflowMode = True Then Set_WorkflowMode()
    End Sub
    ''' <summary>
    ''' Limits the lookup to the current company and to active rows, but also allows the sale center
    ''' this header already references, so a center deactivated after saving still displays. For
    ''' example, with company 3 and saved center 7, the filter becomes (GN_Company_ID = 3) AND
    ''' ((IsActive=1) OR (RowID = 7)). For a new header no row is found, ID__ stays -1, and only
    ''' active centers are offered.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

            Dim ID__ As Long = -1
            Dim tmpDT = (New Sale.SL_InvoiceReturnH).Select_By_RowID(RowID_)
            If tmpDT.Rows.Count > 0 Then
                ID__ = GetNumericValue(tmpDT.Rows(0)("SL_SaleCenter_ID"))
            End If
            WhereClause += "AND ((IsActive=1) OR (RowID = " & ID__ & "))" & vbNewLine
            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Builds the same company-and-active filter as for the sale center, but keeps the delivery
    ''' place already saved on the header.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

            Dim ID__ As Long = -1
            Dim tmpDT = (New Sale.SL_InvoiceReturnH).Select_By_RowID(RowID_)
            If tmpDT.Rows.Count > 0 Then
                ID__ = GetNumericValue(tmpDT.Rows(0)("SL_DeliveryPlace_ID"))
            End If
            WhereClause += "AND ((IsActive=1) OR (RowID = " & ID__ & "))" & vbNewLine
            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Builds the same filter again for the accounting document pattern type, keeping the pattern
    ''' type already saved on the header even if it is now inactive.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_AccDocPatternType_InvoiceReturnH()
        With ucfSL_AccDocPatternType_InvoiceReturnH
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

            Dim ID__ As Long = -1
            Dim tmpDT = (New Sale.SL_InvoiceReturnH).Select_By_RowID(RowID_)
            If tmpDT.Rows.Count > 0 Then
                ID__ = GetNumericValue(tmpDT.Rows(0)("SL_AccDocPatternType_InvoiceReturnH_ID"))
            End If
            WhereClause += "AND ((IsActive=1) OR (RowID = " & ID__ & "))" & vbNewLine
            .WhereClause = WhereClause
        End With
    End Sub


End Class
