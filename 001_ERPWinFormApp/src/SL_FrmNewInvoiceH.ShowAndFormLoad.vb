' Loads one sale invoice header, chosen by RowID_, into this form's controls, fills its detail
' grid and refreshes the totals. FormLoadEvents runs the sequence: it sets the lookup filters,
' then sets the title and button states from FormMode_. In Edit and Watch modes it calls
' SHOW_INFO_. SHOW_INFO_ reads the header, resolves the customer and marketer codes, copies any
' linked warehouse output document into WH_OutputDocH_INFO_, and ends with Fill_Grid. Fill_Grid
' calls SHOW_INFO_Summurize, so totals are re-read every time the grid is refilled. Errors are
' collected in the shared Err_ object and shown once through MsgErr.
Imports ERP_Common

Imports ERP_WinFormApp.UIUtilities
Imports WelmeviaLibrary.UIUtilities
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer

Partial Public Class SL_FrmNewInvoiceH
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every exception is traced and its message stored in Err_, then the method returns without
    ''' setting _Result. If no header row exists, the controls keep their values, but the person
    ''' lookups below still run with whatever the two person-type ID fields already hold.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim _Result As Boolean = False
        ' Clearing first means MsgErr at the end reports only an error raised during this call.
        Err_.ClearErr()
        Try


            Dim oSL_InvoiceH_ As New Sale.SL_InvoiceH
            Dim _dt As New DataTable
            _dt = oSL_InvoiceH_.Select_By_RowID(RowID_)
            If _dt.Rows.Count > 0 Then
                ' GetNumericValue turns a null or non-numeric column into the default -1. The two
                ' ID fields set here are what the customer and marketer lookups after the If block
                ' use.
                GN_Person_GN_Fix_PersonType_ID_Customer_ = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Customer"), -1), Int64)
                GN_Person_GN_Fix_PersonType_ID_Marketer_ = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Marketer"), -1), Int64)
                ' The lookup controls expose ID as Double, so the value is cast to Double rather
                ' than Int64.
                ucfSL_SaleCenter.ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SL_SaleCenter_ID"), -1), Double)
                ucfSL_DeliveryPlace.ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SL_DeliveryPlace_ID"), -1), Double)
                ucfSL_AccDocPatternType_InvoiceH.ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SL_AccDocPatternType_InvoiceH_ID"), -1), Double)

                ucFDate.Value = WelmeviaValidation.Validating.GetStringValue(_dt.Rows(0)("FDate"), "")
                txtDocNo.Text = WelmeviaValidation.Validating.GetStringValue(_dt.Rows(0)("DocNo"), "")
                txtConditions.Text = WelmeviaValidation.Validating.GetStringValue(_dt.Rows(0)("Conditions"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(_dt.Rows(0)("RowDesc"), "")

                ' A null SL_BeforeInvoiceH_ID reaches Show_SL_BeforeInvoiceH_Info as -1.
                Show_SL_BeforeInvoiceH_Info(CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SL_BeforeInvoiceH_ID"), -1), Int64))

                ' The "#,##0" format shows no decimals and adds group separators, so 1234567.6 is
                ' displayed as "1,234,568". A null column shows as "-1" because of the default.
                txtSumItemTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumItemTot"), -1), Decimal).ToString("#,##0")
                txtSumDiscountItemTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumDiscountItemTot"), -1), Decimal).ToString("#,##0")
                txtSumTaxItemTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumTaxItemTot"), -1), Decimal).ToString("#,##0")

                ' The percentages are copied as raw strings, so any decimal digits are kept,
                ' unlike the rounded money totals.
                txtDiscountPercent.Text = WelmeviaValidation.Validating.GetStringValue(_dt.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("DiscountTot"), -1), Decimal).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaValidation.Validating.GetStringValue(_dt.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("TaxTot"), -1), Decimal).ToString("#,##0")

                txtSumInvoiceIncreaseTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumInvoiceIncreaseTot"), -1), Decimal).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumInvoiceDecreaseTot"), -1), Decimal).ToString("#,##0")
                txtPayableTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("PayableTot"), -1), Decimal).ToString("#,##0")
            End If
            ' Two separate instances resolve the customer and the marketer. Each calls Get_RowCode
            ' and Get_GN_Person_ID_N with the ID stored above.
            Dim oGN_Person_GN_Fix_PersonType_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = oGN_Person_GN_Fix_PersonType_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
            txtGN_Person_ID_N_Customer.Text = oGN_Person_GN_Fix_PersonType_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)

            Dim oGN_Person_GN_Fix_PersonType_2_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = oGN_Person_GN_Fix_PersonType_2_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
            txtGN_Person_ID_N_Marketer.Text = oGN_Person_GN_Fix_PersonType_2_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)

            Dim oWH_OutputDocH_ As New Warehouse.WH_OutputDocH
            ' Get_RowID is passed 13, this invoice's RowID_ and True, and returns -1 when there is
            ' no match. In that case WH_OutputDocH_INFO_ keeps whatever values it already held.
            Dim _WH_OutputDocH_RowID As Long = oWH_OutputDocH_.Get_RowID(13, RowID_, True)
            If _WH_OutputDocH_RowID <> -1 Then
                Dim _dt_ As New DataTable
                _dt_ = oWH_OutputDocH_.Select_By_RowID(_WH_OutputDocH_RowID)

                If _dt_.Rows.Count > 0 Then
                    WH_OutputDocH_INFO_.DocNo = CType(WelmeviaValidation.Validating.GetNumericValue(_dt_.Rows(0)("DocNo"), -1), Int64)
                    WH_OutputDocH_INFO_.FDate = WelmeviaValidation.Validating.GetStringValue(_dt_.Rows(0)("FDate"), "")
                    WH_OutputDocH_INFO_.GN_Person_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt_.Rows(0)("GN_Person_ID"), -1), Int64)
                    WH_OutputDocH_INFO_.WH_StockClerk_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt_.Rows(0)("WH_StockClerk_ID"), -1), Int64)
                    WH_OutputDocH_INFO_.WH_Warehouse_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt_.Rows(0)("WH_Warehouse_ID"), -1), Int64)
                    WH_OutputDocH_INFO_.RowDesc = WelmeviaValidation.Validating.GetStringValue(_dt_.Rows(0)("RowDesc"), "")
                    WH_OutputDocH_INFO_.GN_Person_GN_Fix_PersonType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt_.Rows(0)("GN_Person_GN_Fix_PersonType_ID"), -1), Int64)
                    WH_OutputDocH_INFO_.HO_OrganizationChart_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt_.Rows(0)("HO_OrganizationChart_ID"), -1), Int64)
                    WH_OutputDocH_INFO_.WH_Fix_OutputDocHDestination_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt_.Rows(0)("WH_Fix_OutputDocHDestination_ID"), -1), Int32)
                End If
            End If

            ' Fill_Grid runs only if every step above succeeded. It has no handler of its own, so
            ' its errors are caught here. It ends by calling SHOW_INFO_Summurize, which re-reads
            ' and overwrites the totals shown above.
            Fill_Grid()
            _Result = True
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError(ex.ToString())
            Err_.ErrDesc = ex.Message

        End Try
        If _Result = False Then
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Re-reads the header totals, then replaces the increase and decrease totals with sums
    ''' computed from their own tables for RowID_. The values finally displayed for those two come
    ''' from those tables, not from the header columns. Uses the same Err_ pattern as SHOW_INFO_.
    ''' </summary>
    Sub SHOW_INFO_Summurize()
        Dim _Result As Boolean = False
        Err_.ClearErr()
        Try


            Dim oSL_InvoiceH_ As New Sale.SL_InvoiceH
            Dim _dt As New DataTable
            _dt = oSL_InvoiceH_.Select_By_RowID(RowID_)
            If _dt.Rows.Count > 0 Then

                txtSumItemTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumItemTot"), -1), Decimal).ToString("#,##0")
                txtSumDiscountItemTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumDiscountItemTot"), -1), Decimal).ToString("#,##0")
                txtSumTaxItemTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumTaxItemTot"), -1), Decimal).ToString("#,##0")

                txtDiscountPercent.Text = WelmeviaValidation.Validating.GetStringValue(_dt.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("DiscountTot"), -1), Decimal).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaValidation.Validating.GetStringValue(_dt.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("TaxTot"), -1), Decimal).ToString("#,##0")

                txtSumInvoiceIncreaseTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumInvoiceIncreaseTot"), -1), Decimal).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SumInvoiceDecreaseTot"), -1), Decimal).ToString("#,##0")
                txtPayableTot.Text = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("PayableTot"), -1), Decimal).ToString("#,##0")
            End If

            ' This overwrites the header values written to these two boxes a few lines above.
            Dim oSL_InvoiceIncrease_ As New Sale.SL_InvoiceIncrease
            txtSumInvoiceIncreaseTot.Text = oSL_InvoiceIncrease_.Get_Sum_IncreaseTot(RowID_).ToString("#,##0")
            Dim oSL_InvoiceDecrease_ As New Sale.SL_InvoiceDecrease
            txtSumInvoiceDecreaseTot.Text = oSL_InvoiceDecrease_.Get_Sum_DecreaseTot(RowID_).ToString("#,##0")
            ' Show_TR_RecPayH_Info runs only if both sums were computed without an exception.
            Show_TR_RecPayH_Info()
            _Result = True
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError(ex.ToString())
            Err_.ErrDesc = ex.Message

        End Try
        If _Result = False Then
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' The selected detail RowID is captured before DataSource is replaced, because rebinding loses
    ''' the current row. Find then searches the RowID column for that saved value to restore the
    ''' selection.
    ''' </summary>
    Sub Fill_Grid()
        Dim _Dt As New DataTable
        Set_current_RowID()
        Dim oSL_InvoiceD_ As New Sale.SL_InvoiceD
        _Dt = oSL_InvoiceD_.Select_All(RowID_, "")
        GridEX1.DataSource = _Dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
        SHOW_INFO_Summurize()
    End Sub

    ''' <summary>
    ''' current_RowID is reset to -1 first, so every early exit leaves it at -1. A null RowID cell
    ''' also yields -1 through the GetNumericValue default.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        current_RowID = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    ''' <summary>
    ''' The lookup filters are built before the mode branch, so they are already in place when
    ''' SHOW_INFO_ assigns the lookup IDs in Edit and Watch modes.
    ''' </summary>
    Private Sub FormLoadEvents()

        ' MaxLength only limits what the user can type; values loaded by SHOW_INFO_ are assigned
        ' through Text.
        txtRowDesc.MaxLength = 500
        txtConditions.MaxLength = 500

        txtDocNo.MaxLength = 20

        Set_ucf_Properties_ucfSL_SaleCenter()
        Set_ucf_Properties_ucfSL_DeliveryPlace()
        Set_ucf_Properties_ucfSL_AccDocPatternType_InvoiceH()

        Dim _Text As String = "فاکتور فروش"
        Select Case FormMode_

            ' The detail panel stays disabled and the header is put into Watch mode. PerformClick
            ' then raises the New header button's Click handler as if the user had clicked it.
            ' PerformClick raises Click only when the button can be selected, so it is enabled
            ' beforehand.
            Case Enums.FrmNewEditModes.New_
                Me.Text = "افزودن " & _Text
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False

                Set_FormMode_Header(Enums.FrmNewEditModes.Watch)
                btnNewHeader.PerformClick()

            ' Existing data is loaded while saving is disabled. The header starts in Watch mode,
            ' and only the Edit header button is enabled to leave it.
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & _Text
                btnSaveHeader.Enabled = False
                SHOW_INFO_()

                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False

                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False

                Set_FormMode_Header(Enums.FrmNewEditModes.Watch)


            ' Every input is locked: the read-only text boxes also lose TabStop and get the Info
            ' back color. SHOW_INFO_ still fills them, because setting Text works on read-only
            ' boxes.
            Case Enums.FrmNewEditModes.Watch
                Me.Text = "مشاهده " & _Text
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False
                ucFDate.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info

                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = SystemColors.Info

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

                Set_FormMode_Header(Enums.FrmNewEditModes.Watch)

                ' Detail row buttons and person/before-invoice pickers are disabled so neither the
                ' grid nor the header links can change.
                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False


                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False

                btnSelectSL_BeforeInvoiceH.Enabled = False
                btnRemoveSL_BeforeInvoiceH.Enabled = False


        End Select

        ' The accounting document button is considered only when the app setting returns False. It
        ' appears only if a document header is found for this invoice under the Sale_Invoice kind.
        ' This code never hides the button, it can only make it visible.
        Dim _IsAC_AutoDoc_SL As Boolean
        Dim oGN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        _IsAC_AutoDoc_SL = oGN_AppSetting_.Get_IsAC_AutoDoc_SL()

        If _IsAC_AutoDoc_SL = False Then
            Dim _AC_Fix_AutoDoc As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.Sale_Invoice
            Dim oAC_DocD_ As New Accounting.AC_DocD
            Dim _AC_DocH_ID As Long = oAC_DocD_.Get_AC_DocH_ID(_AC_Fix_AutoDoc, RowID_)
            If _AC_DocH_ID <> -1 Then
                btnAC_Doc.Visible = True
            End If
        End If
        ' The current size becomes the minimum, so the user cannot shrink the window below its
        ' initial layout.
        Me.MinimumSize = Me.Size
        ' These run after the mode branch, so any control state they set takes precedence over the
        ' defaults above. Workflow mode is applied last.
        SetUserAccess()
        LoadSettings()

        If WorkflowMode = True Then
            Set_WorkflowMode()
        End If

    End Sub



    ''' <summary>
    ''' Restricts the sale center lookup to the current company and to active rows, plus the row
    ''' already stored on this invoice. An inactive center that is already saved therefore still
    ''' resolves. For company 5 and stored ID 12, the filter reads (GN_Company_ID = 5) AND
    ''' ((IsActive=1) OR (RowID = 12)). For a new invoice the header query returns no row, so -1 is
    ''' used and effectively only active rows match.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = PublicVariables.CnString

            Dim _WhereClause As String = ""

            _WhereClause = _WhereClause & "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " & vbCrLf

            Dim _Current_SL_SaleCenter_ID As Int64 = -1
            Dim oSL_InvoiceH_ As New Sale.SL_InvoiceH
            Dim _dt As DataTable
            ' Each of the three filter methods queries the header again on its own rather than
            ' sharing one read.
            _dt = oSL_InvoiceH_.Select_By_RowID(RowID_)
            If _dt.Rows.Count > 0 Then
                _Current_SL_SaleCenter_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SL_SaleCenter_ID"), -1), Int64)
            End If

            _WhereClause = _WhereClause & "AND ((IsActive=1) OR (RowID = " & _Current_SL_SaleCenter_ID & "))" & vbCrLf

            .WhereClause = _WhereClause
        End With

    End Sub

    ''' <summary>
    ''' Uses the same company, active-or-current filter as the sale center lookup, keyed on the
    ''' invoice's stored SL_DeliveryPlace_ID.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = PublicVariables.CnString

            Dim _WhereClause As String = ""

            _WhereClause = _WhereClause & "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " & vbCrLf

            Dim _Current_SL_DeliveryPlace_ID As Int64 = -1
            Dim oSL_InvoiceH_ As New Sale.SL_InvoiceH
            Dim _dt As DataTable
            _dt = oSL_InvoiceH_.Select_By_RowID(RowID_)
            If _dt.Rows.Count > 0 Then
                _Current_SL_DeliveryPlace_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SL_DeliveryPlace_ID"), -1), Int64)
            End If

            _WhereClause = _WhereClause & "AND ((IsActive=1) OR (RowID = " & _Current_SL_DeliveryPlace_ID & "))" & vbCrLf

            .WhereClause = _WhereClause
        End With

    End Sub


    ''' <summary>
    ''' Uses the same filter pattern for the accounting document pattern type. A pattern that is
    ''' inactive but already saved on this invoice stays selectable.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_AccDocPatternType_InvoiceH()
        With ucfSL_AccDocPatternType_InvoiceH
            .ConnectionString = PublicVariables.CnString

            Dim _WhereClause As String = ""

            _WhereClause = _WhereClause & "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " & vbCrLf

            Dim _Current_SL_AccDocPatternType_InvoiceH_ID As Int64 = -1
            Dim oSL_InvoiceH_ As New Sale.SL_InvoiceH
            Dim _dt As DataTable
            _dt = oSL_InvoiceH_.Select_By_RowID(RowID_)
            If _dt.Rows.Count > 0 Then
                _Current_SL_AccDocPatternType_InvoiceH_ID = CType(WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0)("SL_AccDocPatternType_InvoiceH_ID"), -1), Int64)
            End If

            _WhereClause = _WhereClause & "AND ((IsActive=1) OR (RowID = " & _Current_SL_AccDocPatternType_InvoiceH_ID & "))" & vbCrLf

            .WhereClause = _WhereClause
        End With

    End Sub


End Class
