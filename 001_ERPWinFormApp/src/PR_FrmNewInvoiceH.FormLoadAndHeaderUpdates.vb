' Runs the purchase-invoice header part of the form: it sets up the window for the current mode,
' locks or unlocks header fields, and shows saved totals and the linked order. It also writes
' discount, tax and order links back inside a transaction. Every method works on the invoice
' identified by the shared RowID_. Errors go to the shared Err_ object, which each method clears
' first and shows only when its own work did not finish. FormLoadEvents fixes the window-level
' mode, then calls Set_FormMode_Header to lock the header. Each UPDATE_ function opens its own
' connection and, when the purchase auto-document setting is on, rebuilds the accounting document
' in the same transaction.
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Purchase
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.Warehouse

Partial Public Class PR_FrmNewInvoiceH
    Inherits Form

    ''' <summary>
    ''' Reloads the totals area from the saved header row, so call it after any change that alters
    ''' stored totals.
    ''' </summary>
    Sub SHOW_INFO_Summurize()
        ' Stays False unless every step below finishes, which makes the error box appear only on
        ' failure.
        Dim ReturnValue As Boolean = False
        Err_.ClearErr()
        Try

            Dim PR_InvoiceH_DB As New PR_InvoiceH
            Dim Dt As New DataTable
            Dt = PR_InvoiceH_DB.Select_By_RowID(RowID_)
            If Dt.Rows.Count > 0 Then
                ' Amounts use the format "#,##0", which adds thousands separators and rounds away
                ' decimals; for example 1234567.8 is shown as "1,234,568". A null column falls
                ' back to -1 and shows as "-1".
                txtSumItemTot.Text = GetNumericValue(Dt.Rows(0)("SumItemTot"), -1).ToString("#,##0")
                txtSumDiscountItemTot.Text = GetNumericValue(Dt.Rows(0)("SumDiscountItemTot"), -1).ToString("#,##0")
                txtSumTaxItemTot.Text = GetNumericValue(Dt.Rows(0)("SumTaxItemTot"), -1).ToString("#,##0")
                ' Percent fields are shown as the raw stored string, not formatted, so decimals in
                ' a percent stay visible.
                txtDiscountPercent.Text = GetStringValue(Dt.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = GetNumericValue(Dt.Rows(0)("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = GetStringValue(Dt.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = GetNumericValue(Dt.Rows(0)("TaxTot"), -1).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = GetNumericValue(Dt.Rows(0)("SumInvoiceIncreaseTot"), -1).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = GetNumericValue(Dt.Rows(0)("SumInvoiceDecreaseTot"), -1).ToString("#,##0")
                txtPayableTot.Text = GetNumericValue(Dt.Rows(0)("PayableTot"), -1).ToString("#,##0")

            End If

            ' Overwrites the increase total just filled from the header with the sum computed from
            ' the increase rows, so the box shows the current row sum even if the header value is
            ' stale.
            Dim PR_InvoiceIncrease_DB As New PR_InvoiceIncrease
            txtSumInvoiceIncreaseTot.Text = PR_InvoiceIncrease_DB.Get_Sum_IncreaseTot(RowID_).ToString("#,##0")


            ' Same as above for decreases: the computed sum replaces the header's stored value.
            Dim PR_InvoiceDecrease_DB As New PR_InvoiceDecrease
            txtSumInvoiceDecreaseTot.Text = PR_InvoiceDecrease_DB.Get_Sum_DecreaseTot(RowID_).ToString("#,##0")


            Show_TR_RecPayH_Info()


            ReturnValue = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Not ReturnValue Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Rebinds the detail grid to the invoice lines while keeping the user's position, then
    ''' refreshes the totals.
    ''' </summary>
    Sub Fill_Grid()

        Dim dt As New DataTable
        ' Must run before DataSource is replaced, because rebinding resets the current row and the
        ' old RowID would be lost.
        Set_current_RowID()
        Dim PR_InvoiceD_DB As New PR_InvoiceD
        dt = PR_InvoiceD_DB.Select_All(RowID_, "")

        GridEX1.DataSource = dt
        ' Moves the cursor back to the row whose RowID was saved. When nothing was selected the
        ' saved value is -1, and the cursor just stays where the new binding puts it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

        SHOW_INFO_Summurize()
    End Sub

    ''' <summary>
    ''' Stores the RowID of the grid's current row in current_RowID. It uses -1 when there is no
    ''' current row or it is not a data row (negative index).
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    ''' <summary>
    ''' Sets up the window for the mode in FormMode_. The header starts locked in every case and
    ''' only unlocks through the header buttons.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtRowDesc.MaxLength = 500
        txtConditions.MaxLength = 500
        txtDocNo.MaxLength = 20
        Set_ucf_Properties_ucfPR_AccDocPatternType_InvoiceH()


        ' Caption stem; each mode below adds its own prefix word in front of it.
        Dim frmCaption As String = "فاکتور خرید"


        Select Case FormMode_
            Case FrmNewEditModes.FormIsForAdding
                Me.Text = "افزودن " & frmCaption

                ' In adding mode the lines panel stays disabled until a header exists to attach
                ' lines to.
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                ' The header is locked first and the New button is then clicked in code, so its
                ' handler starts the new record from a known locked state.
                Set_FormMode_Header(FrmNewEditModes.FormIsLoaded)
                btnNewHeader.PerformClick()


            Case FrmNewEditModes.FormIsForEditing
                Me.Text = "ویرایش " & frmCaption

                btnSaveHeader.Enabled = False
                SHOW_INFO_()
                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(FrmNewEditModes.FormIsLoaded)

            ' View-only mode: the same fields as the locked header are made read-only here as
            ' well, and every editing, selection and line button is disabled or hidden.
            Case FrmNewEditModes.FormIsLoaded
                Me.Text = "مشاهده " & frmCaption

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False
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
                btnSelectPR_OrderToBuyH.Enabled = False
                btnRemovePR_OrderToBuyH.Enabled = False
                btnTax.Enabled = False

                Set_FormMode_Header(FrmNewEditModes.FormIsLoaded)


                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False

                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False

                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False

        End Select

        ' When accounting documents are not generated automatically, the document button appears
        ' only if a document already exists for this invoice (the lookup returns something other
        ' than -1).
        Dim IsAC_AutoDoc_ As Boolean

        Dim GN_AppSetting_DB As New GN_AppSetting
        IsAC_AutoDoc_ = GN_AppSetting_DB.Get_IsAC_AutoDoc_PR()
        If Not IsAC_AutoDoc_ Then
            Dim AC_DocH_ID_ As Long = -1

            Const AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.PR_Invoice
            Dim AC_DocD_DB As New AC_DocD
            AC_DocH_ID_ = AC_DocD_DB.Get_AC_DocH_ID(AC_Fix_AutoDoc_, RowID_)
            If AC_DocH_ID_ <> -1 Then
                btnAC_Doc.Visible = True
            End If
        End If

        ' The window's size at this point becomes its minimum, so the user cannot shrink it below
        ' the layout.
        MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()

        If WorkflowMode Then
            Set_WorkflowMode()
        End If

    End Sub

    ''' <summary>
    ''' Limits the accounting-pattern lookup to the current company and to active patterns. The
    ''' pattern already saved on this invoice is also allowed, so it still shows after it is
    ''' deactivated.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfPR_AccDocPatternType_InvoiceH()
        With ucfPR_AccDocPatternType_InvoiceH
            .ConnectionString = CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbNewLine

            Dim PR_AccDocPatternType_InvoiceH_ID_ As Long = -1
            Dim PR_InvoiceH_DB As New PR_InvoiceH
            Dim Dt As New DataTable

            Dt = PR_InvoiceH_DB.Select_By_RowID(RowID_)
            If Dt.Rows.Count > 0 Then
                ' For a new invoice no header row exists, so the ID stays -1 and only active
                ' patterns match.
                PR_AccDocPatternType_InvoiceH_ID_ = GetNumericValue(Dt.Rows(0)("PR_AccDocPatternType_InvoiceH_ID"), -1)
            End If

            ' For example, with company 3 and saved pattern 7 the filter reads "(GN_Company_ID =
            ' 3) AND ((IsActive=1) OR (RowID = 7))". Both values are numbers produced by the code,
            ' not text the user typed.
            WhereClause_ &= "AND ((IsActive=1) OR (RowID = " & PR_AccDocPatternType_InvoiceH_ID_ & "))" & vbNewLine
            .WhereClause = WhereClause_
        End With

    End Sub


    ''' <summary>
    ''' Locks or unlocks the header controls for the given mode; it does not change window-level
    ''' buttons such as Save or Edit. The warehouse input controls are always hidden first and then
    ''' shown again only when their condition holds.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As FrmNewEditModes)

        Select Case _FormModeHeader
            Case FrmNewEditModes.FormIsForAdding

                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True

                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True

                ucfPR_AccDocPatternType_InvoiceH.ButtonEnabled = True

                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = Drawing.SystemColors.Window


                ' TabStop on txtDocNo is set back to True here. After a read-only pass it
                ' returns to the tab order.
                txtDocNo.ReadOnly = False
                txtDocNo.TabStop = True
                txtDocNo.BackColor = Drawing.SystemColors.Window

                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = Drawing.SystemColors.Window

                lblWH_InputDocH_SelectionMode.Visible = False
                lblStartWH_InputDocH.Visible = False
                btnWH_InputDocH.Visible = False
                ' For a new invoice, the warehouse input-document controls appear only when the
                ' setting for creating that document together with the invoice is on.
                Dim GN_AppSetting_DB As New GN_AppSetting
                Dim IsWHAutoDoc As Boolean = GN_AppSetting_DB.Get_IsWH_AutoDocWith_PR_InvoiceH()
                If IsWHAutoDoc Then
                    lblStartWH_InputDocH.Visible = True
                    btnWH_InputDocH.Visible = True

                End If
            Case FrmNewEditModes.FormIsForEditing

                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True


                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True

                ucfPR_AccDocPatternType_InvoiceH.ButtonEnabled = True

                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = Drawing.SystemColors.Window


                txtDocNo.ReadOnly = False
                txtDocNo.TabStop = True
                txtDocNo.BackColor = Drawing.SystemColors.Window


                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = Drawing.SystemColors.Window

                lblWH_InputDocH_SelectionMode.Visible = False
                lblStartWH_InputDocH.Visible = False
                btnWH_InputDocH.Visible = False

                ' When editing, the warehouse controls appear only if a warehouse input document
                ' already exists for this invoice.
                Dim WH_InputDocH_DB As New WH_InputDocH
                Dim RowID_WH_InputDocH As Long = WH_InputDocH_DB.Get_RowID(ERP_Common.Enums.WH_Fix_InputDocType.PR_Invoice, RowID_, True)
                If RowID_WH_InputDocH <> -1 Then
                    lblStartWH_InputDocH.Visible = True
                    btnWH_InputDocH.Visible = True
                    lblWH_InputDocH_SelectionMode.Visible = True
                End If
            Case FrmNewEditModes.FormIsLoaded

                ucFDate.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False


                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False

                ucfPR_AccDocPatternType_InvoiceH.ButtonEnabled = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = Drawing.SystemColors.Info


                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = Drawing.SystemColors.Info


                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = Drawing.SystemColors.Info

                lblWH_InputDocH_SelectionMode.Visible = False
                lblStartWH_InputDocH.Visible = False
                btnWH_InputDocH.Visible = False
                ' Locked mode uses the same check, so a linked warehouse document stays reachable
                ' while the header is read-only.
                Dim WH_InputDocH_DB As New WH_InputDocH
                Dim RowID_WH_InputDocH As Long = WH_InputDocH_DB.Get_RowID(ERP_Common.Enums.WH_Fix_InputDocType.PR_Invoice, RowID_, True)
                If RowID_WH_InputDocH <> -1 Then
                    lblStartWH_InputDocH.Visible = True
                    btnWH_InputDocH.Visible = True
                    lblWH_InputDocH_SelectionMode.Visible = True
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Resets the header fields and the stored warehouse-document values to blank. IDs use -1 to
    ''' mean "none" and amount boxes are set to "0".
    ''' </summary>
    Private Sub CLEAR_DATA_()


        txtRowDesc.Text = ""
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""

        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""

        txtConditions.Text = ""

        txtDocNo.Text = ""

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

        txtPR_OrderToBuyH_Info.Text = ""

        ucfPR_AccDocPatternType_InvoiceH.ID = -1

        ' Resets the warehouse-document values collected for this invoice so a new header does not
        ' carry over the previous choices.
        WH_InputDocH_INFO_.DocNo = -1
        WH_InputDocH_INFO_.FDate = ""
        WH_InputDocH_INFO_.GN_Person_ID = -1

        WH_InputDocH_INFO_.RowDesc = ""


        WH_InputDocH_INFO_.WH_Fix_InputDocHType_2_ID = -1
        WH_InputDocH_INFO_.WH_StockClerk_ID = -1
        WH_InputDocH_INFO_.WH_Warehouse_ID = -1

        lblWH_InputDocH_SelectionMode.Visible = False
        lblStartWH_InputDocH.Visible = False
        btnWH_InputDocH.Visible = False


    End Sub

    ''' <summary>
    ''' Fills the document number box with the next number from the database. If the lookup throws,
    ''' the error is ignored and the box keeps whatever it held.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim PR_InvoiceH_DB As New PR_InvoiceH
            txtDocNo.Text = PR_InvoiceH_DB.Get_New_DocNo().ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the discount and, when automatic accounting is on, rebuilds the invoice's accounting
    ''' document. Both writes share one transaction, so they are committed together or not at all.
    ''' Returns True only after the commit.
    ''' </summary>
    Private Function UPDATE_Discount(ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal) As Boolean
        Dim ReturnValue As Boolean = False

        Err_.ClearErr()

        Dim SqlConn As New SqlConnection(CnString)
        Try

            SqlConn.Open()
            Dim SqlTrans As SqlTransaction
            SqlTrans = SqlConn.BeginTransaction

            Dim PR_InvoiceH_DB As New PR_InvoiceH(SqlTrans, SqlConn)
            ' A False result leaves the Try block without a commit; the transaction is then rolled
            ' back when the connection is closed below.
            If Not PR_InvoiceH_DB.Update_Discount(RowID_, DiscountPercent_, DiscountTot_) Then Exit Try

            Dim IsAC_AutoDoc_ As Boolean
            Dim GN_AppSetting_DB As New GN_AppSetting
            IsAC_AutoDoc_ = GN_AppSetting_DB.Get_IsAC_AutoDoc_PR()


            If IsAC_AutoDoc_ Then
                Const AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.PR_Invoice
                Const GN_Fix_Systems_ As ERP_Common.Enums.GN_Fix_Systems = ERP_Common.Enums.GN_Fix_Systems.Purchase
                Dim AC_AutoDoc_DB As New AC_AutoDoc(SqlTrans, SqlConn)
                ' The document is dated with the form's current date value, so that value must
                ' already be correct when this runs.
                If Not AC_AutoDoc_DB.Create_AutoDoc(RowID_, ucFDate.Value, AC_Fix_AutoDoc_, GN_Fix_Systems_) Then Exit Try
            End If

            SqlTrans.Commit()

            ReturnValue = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed on both success and failure; on failure this also discards the
        ' uncommitted transaction.
        If SqlConn.State = ConnectionState.Open Then SqlConn.Close()
        If Not ReturnValue Then Err_.MsgErr()
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Same flow as UPDATE_Discount, but it saves the tax percent and amount instead.
    ''' </summary>
    Private Function UPDATE_Tax(ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal) As Boolean
        Dim ReturnValue As Boolean = False

        Err_.ClearErr()

        Dim SqlConn As New SqlConnection(CnString)
        Try

            SqlConn.Open()
            Dim SqlTrans As SqlTransaction
            SqlTrans = SqlConn.BeginTransaction

            Dim PR_InvoiceH_DB As New PR_InvoiceH(SqlTrans, SqlConn)
            If Not PR_InvoiceH_DB.Update_Tax(RowID_, TaxPercent_, TaxTot_) Then Exit Try

            Dim IsAC_AutoDoc_ As Boolean
            Dim GN_AppSetting_DB As New GN_AppSetting
            IsAC_AutoDoc_ = GN_AppSetting_DB.Get_IsAC_AutoDoc_PR()


            If IsAC_AutoDoc_ Then
                Const AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.PR_Invoice
                Const GN_Fix_Systems_ As ERP_Common.Enums.GN_Fix_Systems = ERP_Common.Enums.GN_Fix_Systems.Purchase
                Dim AC_AutoDoc_DB As New AC_AutoDoc(SqlTrans, SqlConn)
                If Not AC_AutoDoc_DB.Create_AutoDoc(RowID_, ucFDate.Value, AC_Fix_AutoDoc_, GN_Fix_Systems_) Then Exit Try
            End If

            SqlTrans.Commit()

            ReturnValue = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If SqlConn.State = ConnectionState.Open Then SqlConn.Close()
        If Not ReturnValue Then Err_.MsgErr()
        Return ReturnValue
    End Function


    ''' <summary>
    ''' Links the invoice to a purchase order and copies every order line into a new invoice line.
    ''' It then rebuilds the accounting document if needed, all in one transaction. If any single
    ''' line fails to insert, the header link and all copied lines are rolled back together.
    ''' </summary>
    Private Function UPDATE_PR_OrderToBuyH_ID(ByVal PR_OrderToBuyH_ID_ As Long) As Boolean
        Dim ReturnValue As Boolean = False


        Err_.ClearErr()

        Dim SqlConn As New SqlConnection(CnString)
        Dim SqlTrans As SqlTransaction
        Try

            SqlConn.Open()
            SqlTrans = SqlConn.BeginTransaction

            Dim PR_InvoiceH_DB As New PR_InvoiceH(SqlTrans, SqlConn)
            Dim PR_InvoiceD_DB As New PR_InvoiceD(SqlTrans, SqlConn)
            Dim PR_OrderToBuyD_DB As New PR_OrderToBuyD(SqlTrans, SqlConn)
            If Not PR_InvoiceH_DB.Update_PR_OrderToBuyH_ID(RowID_, PR_OrderToBuyH_ID_) Then Exit Try

            ' An order with no lines just sets the header link and inserts nothing.
            Dim Dt As DataTable = PR_OrderToBuyD_DB.Select_All(PR_OrderToBuyH_ID_, "")
            For i As Integer = 0 To Dt.Rows.Count - 1
                ' Good, technical number, unit, quantity and unit price come from the order line,
                ' with -1 when a column is null. Each new line gets a fresh unique identifier
                ' string.
                If Not PR_InvoiceD_DB.Insert_(RowID_, GetNumericValue(Dt.Rows(i)("CM_Good_ID"), -1), GetNumericValue(Dt.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), GetNumericValue(Dt.Rows(i)("CM_MeasureUnit_ID"), -1), -1, 2, 2, 0, 0, 0, 0, GetNumericValue(Dt.Rows(i)("Quantity"), -1), GetNumericValue(Dt.Rows(i)("UnitPrice"), -1), "", Functions.Get_UniqueIdentifier().ToString) Then Exit Try
            Next


            Dim IsAC_AutoDoc_ As Boolean
            Dim GN_AppSetting_DB As New GN_AppSetting
            IsAC_AutoDoc_ = GN_AppSetting_DB.Get_IsAC_AutoDoc_PR()


            If IsAC_AutoDoc_ Then
                Const AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.PR_Invoice
                Const GN_Fix_Systems_ As ERP_Common.Enums.GN_Fix_Systems = ERP_Common.Enums.GN_Fix_Systems.Purchase
                Dim AC_AutoDoc_DB As New AC_AutoDoc(SqlTrans, SqlConn)
                If Not AC_AutoDoc_DB.Create_AutoDoc(RowID_, ucFDate.Value, AC_Fix_AutoDoc_, GN_Fix_Systems_) Then Exit Try
            End If

            SqlTrans.Commit()

            ReturnValue = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If SqlConn.State = ConnectionState.Open Then SqlConn.Close()
        If Not ReturnValue Then Err_.MsgErr()
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Shows the selected order's number and date in the info box. If no order row is found, the
    ''' box keeps its previous text.
    ''' </summary>
    Private Sub Show_PR_OrderToBuyH_Info(ByVal PR_OrderToBuyH_ID_ As Long)
        Dim ReturnValue As Boolean = False
        Err_.ClearErr()
        Try


            Dim PR_OrderToBuyH_DB As New PR_OrderToBuyH
            Dim Dt As New DataTable
            Dt = PR_OrderToBuyH_DB.Select_By_RowID(PR_OrderToBuyH_ID_)
            If Dt.Rows.Count > 0 Then
                Dim FDate As String = GetStringValue(Dt.Rows(0)("FDate"), "")
                Dim DocNo As String = GetStringValue(Dt.Rows(0)("DocNo"), "")

                ' The caption is built as a fixed prefix, then DocNo, then a date word, then
                ' FDate, using the raw stored strings.
                txtPR_OrderToBuyH_Info.Text = "دستور خرید شماره " & DocNo & " بتاریخ " & FDate
            End If

            ReturnValue = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Not ReturnValue Then Err_.MsgErr()
    End Sub

End Class
