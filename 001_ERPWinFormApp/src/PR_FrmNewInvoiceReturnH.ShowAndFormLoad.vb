' Loads a purchase-return invoice into the form and sets which controls can be used for the mode
' it was opened in. FormLoadEvents sets field limits and the pattern selector filter, then
' branches on FormMode_. In AddNew it clicks the new-header button; in Edit and View it calls
' SHOW_INFO_. SHOW_INFO_ fills the header, the vendor and supplier lookups and the linked
' warehouse output document, then calls Fill_Grid, which rebinds the detail rows and calls
' SHOW_INFO_Summurize to refresh the totals. RowID_ is the header key all header queries use, and
' current_RowID carries the grid selection across a rebind.
Imports System.ComponentModel
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia
Imports ERP_WinFormApp.ImportClass
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Purchase
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Partial Public Class PR_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

#Region "INFO_ Functions"
    ''' <summary>
    ''' Reads the header row for RowID_ and fills the controls, then the dependent lookups, then the
    ''' detail grid. Every step after the header read runs even when no header row is found.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Succeed As Boolean = False
        Err_.ClearErr()
        Try
            Dim PR_InvoiceReturnH_ As New PR_InvoiceReturnH

            Dim dt As New DataTable
            dt = PR_InvoiceReturnH_.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                ' Vendor and supplier person-type IDs go into form-level fields, not controls,
                ' because they are read again below to fill the code and name boxes. If the header
                ' row is missing, these fields keep whatever values they held before.
                GN_Person_GN_Fix_PersonType_ID_Vendor_ = GetNumericValue(dt.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Vendor"), -1)
                GN_Person_GN_Fix_PersonType_ID_Supplier_ = GetNumericValue(dt.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Supplier"), -1)

                ucfPR_AccDocPatternType_InvoiceReturnH.ID = GetNumericValue(dt.Rows(0)("PR_AccDocPatternType_InvoiceReturnH_ID"), -1)
                ucFDate.Value = GetStringValue(dt.Rows(0)("FDate"), "")
                txtDocNo.Text = GetStringValue(dt.Rows(0)("DocNo"), "")
                txtConditions.Text = GetStringValue(dt.Rows(0)("Conditions"), "")
                txtRowDesc.Text = GetStringValue(dt.Rows(0)("RowDesc"), "")
                ' Amounts are shown with thousands separators and rounded to whole numbers, so
                ' 1234567.6 displays as "1,234,568". A null column falls back to -1 and displays
                ' as "-1".
                txtSumItemTot.Text = GetNumericValue(dt.Rows(0)("SumItemTot"), -1).ToString("#,##0")
                txtSumDiscountItemTot.Text = GetNumericValue(dt.Rows(0)("SumDiscountItemTot"), -1).ToString("#,##0")
                txtSumTaxItemTot.Text = GetNumericValue(dt.Rows(0)("SumTaxItemTot"), -1).ToString("#,##0")
                ' Percent values go through GetStringValue, so they appear exactly as stored, with
                ' no number formatting.
                txtDiscountPercent.Text = GetStringValue(dt.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = GetNumericValue(dt.Rows(0)("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(dt.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = GetNumericValue(dt.Rows(0)("TaxTot"), -1).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = GetNumericValue(dt.Rows(0)("SumInvoiceIncreaseTot"), -1).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = GetNumericValue(dt.Rows(0)("SumInvoiceDecreaseTot"), -1).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(dt.Rows(0)("PayableTot"), -1).ToString("#,##0")

                ' The linked purchase invoice ID is passed as -1 when the column is empty.
                Show_PR_InvoiceH_Info(GetNumericValue(dt.Rows(0)("PR_InvoiceH_ID"), -1))

            End If

            ''دریافت اطلاعات فروشنده و تامین کننده از جدول عمومی
            Dim GN_Person_GN_Fix_PersonType_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            ' These lookups use the ID fields set above, or their earlier values when no header
            ' row was read.
            txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = GN_Person_GN_Fix_PersonType_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
            txtGN_Person_ID_N_Vendor.Text = GN_Person_GN_Fix_PersonType_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
            Dim GN_Person_GN_Fix_PersonType_Supplier_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = GN_Person_GN_Fix_PersonType_Supplier_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
            txtGN_Person_ID_N_Supplier.Text = GN_Person_GN_Fix_PersonType_Supplier_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)


            ''اطلاعات انبار
            Dim WH_OutputDocH_ As New WH_OutputDocH
            Dim WH_OutputDocH_ID As Int64
            ' The module type plus RowID_ locate the warehouse output document created for this
            ' return. A result of -1 means there is none, and WH_OutputDocH_INFO_ is then left as
            ' it was.
            WH_OutputDocH_ID = WH_OutputDocH_.Get_RowID(ERP_Common.Enums.ModualTypeEnum.PR_InvoiceReturnH, RowID_, True)
            If WH_OutputDocH_ID <> -1 Then
                Dim WH_OutputDocH_dt As New DataTable
                WH_OutputDocH_dt = WH_OutputDocH_.Select_By_RowID(WH_OutputDocH_ID)
                If WH_OutputDocH_dt.Rows.Count > 0 Then
                    WH_OutputDocH_INFO_.DocNo = GetNumericValue(WH_OutputDocH_dt.Rows(0)("DocNo"), -1)
                    WH_OutputDocH_INFO_.FDate = GetStringValue(WH_OutputDocH_dt.Rows(0)("FDate"), "")
                    WH_OutputDocH_INFO_.GN_Person_ID = GetNumericValue(WH_OutputDocH_dt.Rows(0)("GN_Person_ID"), -1)
                    WH_OutputDocH_INFO_.WH_StockClerk_ID = GetNumericValue(WH_OutputDocH_dt.Rows(0)("WH_StockClerk_ID"), -1)
                    WH_OutputDocH_INFO_.WH_Warehouse_ID = GetNumericValue(WH_OutputDocH_dt.Rows(0)("WH_Warehouse_ID"), -1)
                    WH_OutputDocH_INFO_.RowDesc = GetStringValue(WH_OutputDocH_dt.Rows(0)("RowDesc"), "")
                    WH_OutputDocH_INFO_.GN_Person_GN_Fix_PersonType_ID = GetNumericValue(WH_OutputDocH_dt.Rows(0)("GN_Person_GN_Fix_PersonType_ID"), -1)
                    WH_OutputDocH_INFO_.HO_OrganizationChart_ID = GetNumericValue(WH_OutputDocH_dt.Rows(0)("HO_OrganizationChart_ID"), -1)
                    WH_OutputDocH_INFO_.WH_Fix_OutputDocHDestination_ID = GetNumericValue(WH_OutputDocH_dt.Rows(0)("WH_Fix_OutputDocHDestination_ID"), -1)
                End If
            End If

            ' Fill_Grid ends by calling SHOW_INFO_Summurize, so the totals written above are
            ' written a second time from a fresh read.
            Fill_Grid()

            Succeed = True
        Catch ex As Exception
            ' Exceptions thrown while binding in Fill_Grid land here. Errors inside
            ' SHOW_INFO_Summurize are caught and reported by that method itself.
            Err_.ErrDesc = ex.Message
        End Try

        ' An exception's message is kept in Err_. Controls filled before the failure keep their new values,
        ' and only the error message reports it.
        If Succeed = False Then Err_.MsgErr()

    End Sub

    ''' <summary>
    ''' Refreshes only the totals boxes from a new read of the header row, so it can be run on its
    ''' own after the detail rows change without reloading the rest of the header.
    ''' </summary>
    Public Sub SHOW_INFO_Summurize()
        Dim Succeed As Boolean = False
        Err_.ClearErr()
        Try

            Dim PR_InvoiceReturnH_ As New PR_InvoiceReturnH
            Dim dt As New DataTable
            dt = PR_InvoiceReturnH_.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                txtSumItemTot.Text = GetNumericValue(dt.Rows(0)("SumItemTot"), -1).ToString("#,##0")
                txtSumDiscountItemTot.Text = GetNumericValue(dt.Rows(0)("SumDiscountItemTot"), -1).ToString("#,##0")
                txtSumTaxItemTot.Text = GetNumericValue(dt.Rows(0)("SumTaxItemTot"), -1).ToString("#,##0")
                txtDiscountPercent.Text = GetStringValue(dt.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = GetNumericValue(dt.Rows(0)("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(dt.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = GetNumericValue(dt.Rows(0)("TaxTot"), -1).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = GetNumericValue(dt.Rows(0)("SumInvoiceIncreaseTot"), -1).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = GetNumericValue(dt.Rows(0)("SumInvoiceDecreaseTot"), -1).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(dt.Rows(0)("PayableTot"), -1).ToString("#,##0")
            End If

            Dim PR_InvoiceReturnIncrease_ As New PR_InvoiceReturnIncrease
            ' The increase and decrease boxes filled from the header just above are overwritten
            ' here. They end up showing sums computed from the increase and decrease rows for
            ' RowID_, not the stored header values.
            txtSumInvoiceIncreaseTot.Text = PR_InvoiceReturnIncrease_.Get_Sum_IncreaseTot(RowID_).ToString("#,##0")

            Dim PR_InvoiceReturnDecrease_ As New PR_InvoiceReturnDecrease
            txtSumInvoiceDecreaseTot.Text = PR_InvoiceReturnDecrease_.Get_Sum_DecreaseTot(RowID_).ToString("#,##0")

            Show_TR_RecPayH_Info()

            Succeed = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If Succeed = False Then Err_.MsgErr()
    End Sub

#End Region

    ''' <summary>
    ''' The current grid row must be captured before DataSource is replaced, because it is read from
    ''' the grid as it stands before the rebind and is then used to find the same row again.
    ''' </summary>
    Public Sub Fill_Grid()

        Dim dt As New DataTable
        Set_current_RowID()

        Dim PR_InvoiceReturnD_ As New PR_InvoiceReturnD
        ' Loads all detail rows for the header RowID_, passing an empty second argument.
        dt = PR_InvoiceReturnD_.Select_All(RowID_, "")

        GridEX1.DataSource = dt

        ' Reselects the row whose RowID equals the one captured before the rebind. When nothing
        ' was selected, the search value is -1.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

        SHOW_INFO_Summurize()
    End Sub

    ''' <summary>
    ''' Resets current_RowID to -1 first, so any early exit below leaves the value meaning "no row
    ''' selected".
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A null or non-numeric RowID cell also yields -1.
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

#Region "Form Load"

    Private Sub FormLoadEvents()

        ' Caps the typed length of the description, conditions and document number boxes.
        txtRowDesc.MaxLength = 500
        txtConditions.MaxLength = 500
        txtDocNo.MaxLength = 20

        ' Configures the selector filter before the mode branch. The filter reads the stored
        ' pattern of this header by RowID_.
        Set_ucf_Properties_ucfPR_AccDocPatternType_InvoiceReturnH()

        Dim EntityName_ As String = "فاکتور برگشت از خرید"

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.AddNew
                ' In AddNew, the detail panel stays disabled until a header exists. The header is
                ' first put in View state, then the new-header handler is run.
                Me.Text = "افزودن " & EntityName_
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(FrmNewEditModes.View)

                ' btnNewHeader is enabled a few lines above on purpose: PerformClick raises Click
                ' only on a button that can be selected.
                btnNewHeader.PerformClick()

            Case ERP_Common.Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & EntityName_
                btnSaveHeader.Enabled = False

                ' In Edit, the data is loaded before the detail panel is enabled. The header stays
                ' read-only until btnEditHeader is used.
                SHOW_INFO_()

                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False

                Set_FormMode_Header(FrmNewEditModes.View)

            Case ERP_Common.Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & EntityName_
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False

                ' In View, these fields are locked here and locked again by
                ' Set_FormMode_Header(View) below. That call also disables the pattern selector,
                ' which this block does not touch.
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

                ' View also disables every header and detail action button, so nothing on the form
                ' can change the record.
                btnDiscount.Enabled = False
                btnSelectPR_InvoiceH.Enabled = False
                btnRemovePR_InvoiceH.Enabled = False
                btnTax.Enabled = False

                Set_FormMode_Header(FrmNewEditModes.View)

                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False


                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False

        End Select

        Dim IsAC_AutoDoc_PR As Boolean
        Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        ' The accounting-document button is only considered when automatic accounting documents
        ' for purchases are turned off.
        IsAC_AutoDoc_PR = GN_AppSetting_.Get_IsAC_AutoDoc_PR()

        If IsAC_AutoDoc_PR = False Then
            Dim AC_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc
            AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH

            Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD

            Dim AC_DocH_ID As Int64
            ' Looks up the accounting document header recorded for this return. The value -1 means
            ' none exists, and btnAC_Doc then keeps its designer visibility.
            AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(AC_Fix_AutoDoc, RowID_)

            If AC_DocH_ID <> -1 Then
                Me.btnAC_Doc.Visible = True
            End If
        End If

        ' The loaded size becomes the minimum, so the user can enlarge the form but cannot shrink
        ' it below that size.
        Me.MinimumSize = Me.Size

        ' Access rights, saved settings and workflow mode are applied after the mode branch, so
        ' whatever they set takes effect over the enabled and visible states assigned above.
        SetUserAccess()

        LoadSettings()

        If WorkflowMode = True Then
            Set_WorkflowMode()
        End If


    End Sub

    ''' <summary>
    ''' Restricts the pattern selector to the current company and to active patterns. It also admits
    ''' the pattern already stored on this header, even if that pattern is now inactive, so the
    ''' saved choice still resolves.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfPR_AccDocPatternType_InvoiceReturnH()

        Dim ucFKSelector2_ As MelriRia.ucFKSelector2 = Me.ucfPR_AccDocPatternType_InvoiceReturnH
        ucFKSelector2_.ConnectionString = ERP_Common.PublicVariables.CnString

        Dim WhereClause_ As String = ""
        ' For example, with company RowID 3 and stored pattern 12 the final filter reads
        ' "(GN_Company_ID = 3) AND ((IsActive=1) OR (RowID = 12))".
        WhereClause_ += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

        Dim PR_AccDocPatternType_InvoiceReturnH_ID_ As Int64 = -1
        Dim PR_InvoiceReturnH_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
        Dim dt As DataTable
        dt = PR_InvoiceReturnH_.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            PR_AccDocPatternType_InvoiceReturnH_ID_ = GetNumericValue(dt.Rows(0)("PR_AccDocPatternType_InvoiceReturnH_ID"), -1)
        End If

        ' When RowID_ matches no header row, the stored-pattern ID stays -1 and the clause
        ' compares RowID with -1.
        WhereClause_ += "AND ((IsActive=1) OR (RowID = " & PR_AccDocPatternType_InvoiceReturnH_ID_ & "))" & vbNewLine
        ucFKSelector2_.WhereClause = WhereClause_

        ' Clearing the local variable only drops this reference. The control keeps the connection
        ' string and filter assigned to it.
        ucFKSelector2_ = Nothing
    End Sub

    ''' <summary>
    ''' Sets whether the header fields can be edited, separately from the form's opening mode. In
    ''' AddNew and Edit the fields are editable; in View they are read-only with an Info background.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As ERP_Common.Enums.FrmNewEditModes)
        Select Case _FormModeHeader
            Case ERP_Common.Enums.FrmNewEditModes.AddNew
                ucFDate.ButtonEnabled = True

                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True

                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True

                ucfPR_AccDocPatternType_InvoiceReturnH.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Window
                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = System.Drawing.SystemColors.Window

                ' The warehouse output controls are hidden first, then shown again only when the
                ' condition below holds.
                lblWH_OutputDocH_SelectionMode.Visible = False
                lblStartWH_OutputDocH.Visible = False
                btnWH_OutputDocH.Visible = False

                Dim IsWH_AutoDocWith_PR_InvoiceReturnH As Boolean
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                ' For a new header, the start-warehouse button and label appear only when the app
                ' setting for automatic warehouse documents with purchase returns is on. The
                ' selection-mode label stays hidden.
                IsWH_AutoDocWith_PR_InvoiceReturnH = GN_AppSetting_.Get_IsWH_AutoDocWith_PR_InvoiceReturnH()

                If IsWH_AutoDocWith_PR_InvoiceReturnH = True Then
                    lblStartWH_OutputDocH.Visible = True
                    btnWH_OutputDocH.Visible = True
                End If

            Case ERP_Common.Enums.FrmNewEditModes.Edit
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                ucfPR_AccDocPatternType_InvoiceReturnH.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.TabStop = True
                txtDocNo.BackColor = System.Drawing.SystemColors.Window
                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = System.Drawing.SystemColors.Window

                lblWH_OutputDocH_SelectionMode.Visible = False
                lblStartWH_OutputDocH.Visible = False
                btnWH_OutputDocH.Visible = False
                Dim WH_OutputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                ' In Edit, the warehouse output controls, including the selection-mode label,
                ' appear only when an output document already exists for this return.
                Dim WH_OutputDocH_ID As Int64 = WH_OutputDocH_.Get_RowID(ERP_Common.Enums.ModualTypeEnum.PR_InvoiceReturnH, RowID_, True)
                If WH_OutputDocH_ID <> -1 Then
                    lblStartWH_OutputDocH.Visible = True
                    btnWH_OutputDocH.Visible = True
                    lblWH_OutputDocH_SelectionMode.Visible = True
                End If

            Case ERP_Common.Enums.FrmNewEditModes.View
                ucFDate.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                ucfPR_AccDocPatternType_InvoiceReturnH.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info
                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = System.Drawing.SystemColors.Info

                lblWH_OutputDocH_SelectionMode.Visible = False
                lblStartWH_OutputDocH.Visible = False
                btnWH_OutputDocH.Visible = False
                Dim WH_OutputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                ' View applies the same existing-document check as Edit, so a linked warehouse
                ' output document can still be reached while the header is read-only.
                Dim WH_OutputDocH_ID As Int64 = WH_OutputDocH_.Get_RowID(ERP_Common.Enums.ModualTypeEnum.PR_InvoiceReturnH, RowID_, True)
                If WH_OutputDocH_ID <> -1 Then
                    lblStartWH_OutputDocH.Visible = True
                    btnWH_OutputDocH.Visible = True
                    lblWH_OutputDocH_SelectionMode.Visible = True
                End If
        End Select
    End Sub

#End Region


End Class
