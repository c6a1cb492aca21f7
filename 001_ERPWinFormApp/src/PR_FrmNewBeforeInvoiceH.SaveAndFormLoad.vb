' Loads, saves and displays a purchase pre-invoice header record for this form, then lists its
' detail rows in a Janus GridEX with the header totals. INSERT_ and UPDATE_ each open their own
' connection and transaction and write the header through PR_BeforeInvoiceH. In WorkflowMode they
' also update the WF_ProcessStep row before one commit, so the header and the step are saved
' together or not at all. SHOW_INFO_ fills the header fields from RowID_ and then calls Fill_Grid,
' which rebinds the grid and calls SHOW_INFO_Summurize to refresh the totals. FormLoadEvents uses
' FormMode_ to decide which controls are enabled and whether to load an existing record. Shared
' state is RowID_, the vendor and supplier person-type IDs, current_RowID and the Err_ error
' holder.
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Purchase
Imports ERP_Common.PublicVariables

Partial Public Class PR_FrmNewBeforeInvoiceH
    Inherits System.Windows.Forms.Form

#Region "Save Data"

    ''' <summary>
    ''' Returns True only after the commit succeeds. Any Insert_ or Update_ call that returns False
    ''' leaves through Exit Try with the transaction uncommitted, and closing the connection with a
    ''' pending SqlTransaction rolls it back.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim res As Boolean = False
        ' Clears any earlier error text, so the MsgErr call at the end reports only what happened
        ' in this call.
        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        Try
            cn.Open()
            Dim sqlTrans As SqlClient.SqlTransaction
            sqlTrans = cn.BeginTransaction
            Dim UID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim PR_BeforeInvoiceH_OBJ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH(sqlTrans, cn)

            ' CInt and CLng throw on empty or non-numeric text; for example, an empty
            ' txtExpirationDays raises InvalidCastException, which the Catch turns into the error
            ' message. A txtDocNo value beyond the Long range, which its 20-character limit
            ' allows, raises OverflowException the same way.
            If PR_BeforeInvoiceH_OBJ.Insert_(GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                             GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                             CInt(txtExpirationDays.Text), _
                                             CStr(txtExpirationDate.Text), _
                                             CLng(txtDocNo.Text), _
                                             ucFDate.Value, _
                                             txtConditions.Text, _
                                             txtRowDesc.Text, _
                                             UID) = False Then Exit Try

            ' The new id is stored in RowID_ because Fill_Grid, SHOW_INFO_ and UPDATE_ all work on
            ' the record identified by RowID_.
            Dim RowID As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_BeforeInvoiceH", UID))
            Me.RowID_ = RowID
            If WorkflowMode Then
                Dim PR_ProcessStep_OBJ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(sqlTrans, cn)
                ' Reads the current workflow step inside the same transaction to check whether a
                ' record was already created for it.
                Dim DT As DataTable = PR_ProcessStep_OBJ.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If DT.Rows.Count > 0 Then
                    ' A null or non-numeric RecordRowID becomes -1, which means the step is not
                    ' yet linked. Any other value stops the insert with the message below, and the
                    ' new header is never committed.
                    Dim RecordRowID As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("RecordRowID"), -1), Long)
                    If RecordRowID <> -1 Then
                        Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbNewLine & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Exit Try
                    End If
                End If

                ' First links the step to the new header row and then sets its result to
                ' تایید_شده. Both writes share the header's transaction, so a failure in either
                ' one also discards the header.
                If PR_ProcessStep_OBJ.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, RowID) = False Then Exit Try
                If PR_ProcessStep_OBJ.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, _
                                                                         ERP_Common.Enums.WF_Fix_ProcessStepResult.تایید_شده) = False Then Exit Try
            End If
            sqlTrans.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on success and on failure alike, because this method created
        ' it.
        If cn.State = ConnectionState.Open Then cn.Close()
        ' Shows whatever description Err_ holds for any failure, whether from an exception or from
        ' an Exit Try path.
        If res = False Then Err_.MsgErr()
        Return res
    End Function

    ''' <summary>
    ''' Follows the same connection, transaction and error pattern as INSERT_, but rewrites the
    ''' existing row RowID_. It does not check RecordRowID, so it can be used on a step that is
    ''' already linked.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim res As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        Try
            cn.Open()
            Dim sqlTrans As SqlClient.SqlTransaction
            sqlTrans = cn.BeginTransaction

            Dim PR_BeforeInvoiceH_OBJ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH(sqlTrans, cn)

            If PR_BeforeInvoiceH_OBJ.Update_(RowID_, _
                                             GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                             GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                             CInt(txtExpirationDays.Text), _
                                             CStr(txtExpirationDate.Text), _
                                             CLng(txtDocNo.Text), _
                                             ucFDate.Value, _
                                             txtConditions.Text, _
                                             txtRowDesc.Text) = False Then Exit Try

            If WorkflowMode Then
                Dim PR_ProcessStep_OBJ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(sqlTrans, cn)
                ' Starts from رد_شده, so any function type that the Select below does not match is
                ' recorded as رد_شده.
                Dim Fix_ProcessStepResult_ID As ERP_Common.Enums.WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.رد_شده
                ' اصلاحی maps to تایید_شده and ابطالی maps to رد_شده. The chosen result is written
                ' in the same transaction as the header update.
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.اصلاحی

                        Fix_ProcessStepResult_ID = ERP_Common.Enums.WF_Fix_ProcessStepResult.تایید_شده
                    Case ERP_Common.Enums.WF_Fix_FunctionType.ابطالی

                        Fix_ProcessStepResult_ID = ERP_Common.Enums.WF_Fix_ProcessStepResult.رد_شده
                End Select
                If PR_ProcessStep_OBJ.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, _
                                                                         Fix_ProcessStepResult_ID) = False Then Exit Try
            End If
            sqlTrans.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        If res = False Then Err_.MsgErr()
        Return res
    End Function

#End Region

    ''' <summary>
    ''' Loads the header named by RowID_ into the form controls. If no row is found, the fields keep
    ''' their current values, but the person lookups and the grid refresh below still run with
    ''' whatever IDs are already set.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim res As Boolean = False
        Err_.ClearErr()
        Try
            Dim AcBIH_OBJ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH
            Dim DT As New DataTable
            DT = AcBIH_OBJ.Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then

                ' Null person-type IDs become -1, the same value CLEAR_DATA_ uses for no
                ' selection.
                GN_Person_GN_Fix_PersonType_ID_Vendor_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("GN_Person_GN_Fix_PersonType_ID_Vendor"), -1), Long)
                GN_Person_GN_Fix_PersonType_ID_Supplier_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("GN_Person_GN_Fix_PersonType_ID_Supplier"), -1), Long)
                ucFDate.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("FDate"), "")
                txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("DocNo"), "")
                txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("Conditions"), "")
                txtExpirationDays.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("ExpirationDays"), "")
                txtExpirationDate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("ExpirationDate"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowDesc"), "")

                ' Amounts are formatted with thousands separators and no decimals, so 1234567
                ' shows as "1,234,567", and a null amount shows as "-1". The percent fields are
                ' shown as raw strings.
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
                txtSumDiscountItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumDiscountItemTot"), -1).ToString("#,##0")
                txtSumTaxItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumTaxItemTot"), -1).ToString("#,##0")
                txtDiscountPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("DiscountPercent"), "")
                txtDiscountTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("TaxPercent"), "")
                txtTaxTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("TaxTot"), -1).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumInvoiceIncreaseTot"), -1).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumInvoiceDecreaseTot"), -1).ToString("#,##0")
                txtPayableTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("PayableTot"), -1).ToString("#,##0")
                ' A null purchase order reference is passed on as -1.
                Show_PR_PurchaseOrderH_Info(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("PR_PurchaseOrderH_ID"), -1), Long))

            End If
            ' Runs after the If block, so the vendor and supplier codes and names are resolved
            ' from the current IDs even when no header row was found.
            Dim GN_Person_GN_Fix_PersonType_OBJ_Vendor As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = GN_Person_GN_Fix_PersonType_OBJ_Vendor.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
            txtGN_Person_ID_N_Vendor.Text = GN_Person_GN_Fix_PersonType_OBJ_Vendor.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)

            Dim GN_Person_GN_Fix_PersonType_OBJ_Supplier As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = GN_Person_GN_Fix_PersonType_OBJ_Supplier.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
            txtGN_Person_ID_N_Supplier.Text = GN_Person_GN_Fix_PersonType_OBJ_Supplier.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)

            ' Fill_Grid ends by calling SHOW_INFO_Summurize, which reads the header again and
            ' overwrites the totals set above. It also replaces the increase and decrease totals
            ' with computed sums.
            Fill_Grid()

            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If res = False Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Public so that code which changes detail rows can refresh the totals without reloading the
    ''' header fields.
    ''' </summary>
    Public Sub SHOW_INFO_Summurize()
        Dim res As Boolean = False
        Err_.ClearErr()
        Try
            Dim PR_BeforeInvoiceH_OBJ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH
            Dim DT As New DataTable
            DT = PR_BeforeInvoiceH_OBJ.Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then

                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
                txtSumDiscountItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumDiscountItemTot"), -1).ToString("#,##0")
                txtSumTaxItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumTaxItemTot"), -1).ToString("#,##0")
                txtDiscountPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("DiscountPercent"), "")
                txtDiscountTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("TaxPercent"), "")
                txtTaxTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("TaxTot"), -1).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumInvoiceIncreaseTot"), -1).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumInvoiceDecreaseTot"), -1).ToString("#,##0")
                txtPayableTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("PayableTot"), -1).ToString("#,##0")

            End If
            ' Overwrites the two values just read from the header with sums taken from
            ' PR_BeforeInvoiceIncrease and PR_BeforeInvoiceDecrease for RowID_. Those two boxes
            ' therefore always show the computed sums.
            Dim PR_BeforeInvoiceIncrease_OBJ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceIncrease
            txtSumInvoiceIncreaseTot.Text = PR_BeforeInvoiceIncrease_OBJ.Get_Sum_IncreaseTot(RowID_).ToString("#,##0")
            Dim PR_BeforeInvoiceDecrease_OBJ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceDecrease
            txtSumInvoiceDecreaseTot.Text = PR_BeforeInvoiceDecrease_OBJ.Get_Sum_DecreaseTot(RowID_).ToString("#,##0")

            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If res = False Then Err_.MsgErr()
    End Sub


    ''' <summary>
    ''' Records the selected detail row before the DataSource is replaced, because rebinding moves
    ''' the current row. Find then searches the RowID column for that value to select the same row
    ''' again. When current_RowID is -1, no row matches.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim DT As New DataTable
        Set_current_RowID()
        Dim PR_BeforeInvoiceD_OBJ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD
        DT = PR_BeforeInvoiceD_OBJ.Select_All(Me.RowID_, "")
        Me.GridEX1.DataSource = DT
        Me.GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)
        ' Refreshing the totals here keeps them in step with the detail rows every time the grid
        ' is reloaded.
        SHOW_INFO_Summurize()
    End Sub

    ''' <summary>
    ''' Leaves current_RowID at -1 when there is no current row, or when the current row has a
    ''' negative RowIndex and so is not a data row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
    End Sub

#Region "Form Load Events"

    Private Sub FormLoadEvents()
        ' The 4-character limit on txtExpirationDays keeps its value at 9999 or less, which is
        ' well within range for the CInt conversion in INSERT_ and UPDATE_.
        Me.txtRowDesc.MaxLength = 500
        Me.txtConditions.MaxLength = 500
        Me.txtDocNo.MaxLength = 20
        Me.txtExpirationDays.MaxLength = 4

        Dim EntityTitle As String = "پیش فاکتور خرید"
        ' In NewMode the detail panel stays disabled, because detail rows need a saved header. The
        ' header is locked first, and then PerformClick raises btnNewHeader's Click as if the user
        ' clicked it. That only happens because the button was enabled just before.
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                Me.Text = "افزودن " + EntityTitle
                Me.PanelDetail.Enabled = False
                Me.btnNewHeader.Enabled = True
                Me.btnEditHeader.Enabled = False
                Me.btnSaveHeader.Enabled = False
                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.ViewMode)
                btnNewHeader.PerformClick()
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش " + EntityTitle
                Me.btnSaveHeader.Enabled = False
                ' The existing record is loaded before the detail panel and the edit button are
                ' enabled.
                SHOW_INFO_()
                Me.PanelDetail.Enabled = True
                Me.btnNewHeader.Enabled = False
                Me.btnNewHeader.Visible = False
                Me.btnEditHeader.Enabled = True
                Me.btnSaveHeader.Enabled = False
                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.ViewMode)

            Case ERP_Common.Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده " + EntityTitle
                Me.btnSaveHeader.Enabled = False
                Me.btnEditHeader.Enabled = False
                ' Locks the header fields directly and then again through
                ' Set_FormMode_Header(ViewMode). It also disables every button that could change
                ' the header, the detail rows, the discount, the tax or the purchase order link.
                ucFDate.ButtonEnabled = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.TabStop = False
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtDocNo.ReadOnly = True
                Me.txtDocNo.TabStop = False
                Me.txtDocNo.BackColor = SystemColors.Info
                Me.txtConditions.ReadOnly = True
                Me.txtConditions.TabStop = False
                Me.txtConditions.BackColor = SystemColors.Info

                SHOW_INFO_()
                Me.PanelDetail.Enabled = True
                Me.btnNewHeader.Enabled = False
                Me.btnNewHeader.Visible = False
                Me.btnEditHeader.Visible = False
                Me.btnSaveHeader.Visible = False
                Me.btnEditHeader.Enabled = False
                Me.btnSaveHeader.Enabled = False
                Me.btnDiscount.Enabled = False
                Me.btnSelectPR_PurchaseOrderH.Enabled = False
                Me.btnRemovePR_PurchaseOrderH.Enabled = False
                Me.btnTax.Enabled = False

                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.ViewMode)
                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
        End Select
        ' The designed size becomes the minimum, so the user cannot shrink the form below it.
        Me.MinimumSize = Me.Size
        ' Runs after the mode-specific setup, so any control state that SetUserAccess or
        ' LoadSettings assigns replaces what was set above.
        SetUserAccess()
        LoadSettings()

        If WorkflowMode Then
            Set_WorkflowMode()
        End If
    End Sub

    ''' <summary>
    ''' Toggles only the header fields. txtExpirationDate is never made editable here.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As ERP_Common.Enums.FrmNewEditModes)
        ' NewMode and EditMode set the same state. ViewMode sets the opposite, and the Window or
        ' Info background color marks which fields can be edited.
        Select Case _FormModeHeader
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True

                Me.txtRowDesc.ReadOnly = False
                Me.txtRowDesc.TabStop = True
                Me.txtRowDesc.BackColor = SystemColors.Window
                Me.txtDocNo.ReadOnly = False
                Me.txtDocNo.TabStop = True
                Me.txtDocNo.BackColor = SystemColors.Window
                Me.txtConditions.ReadOnly = False
                Me.txtConditions.TabStop = True
                Me.txtConditions.BackColor = SystemColors.Window
                Me.txtExpirationDays.ReadOnly = False
                Me.txtExpirationDays.TabStop = True
                Me.txtExpirationDays.BackColor = SystemColors.Window
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True

                Me.txtRowDesc.ReadOnly = False
                Me.txtRowDesc.TabStop = True
                Me.txtRowDesc.BackColor = SystemColors.Window
                Me.txtDocNo.ReadOnly = False
                Me.txtDocNo.TabStop = True
                Me.txtDocNo.BackColor = SystemColors.Window
                Me.txtConditions.ReadOnly = False
                Me.txtConditions.TabStop = True
                Me.txtConditions.BackColor = SystemColors.Window
                Me.txtExpirationDays.ReadOnly = False
                Me.txtExpirationDays.TabStop = True
                Me.txtExpirationDays.BackColor = SystemColors.Window
            Case ERP_Common.Enums.FrmNewEditModes.ViewMode
                ucFDate.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False

                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.TabStop = False
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtDocNo.ReadOnly = True
                Me.txtDocNo.TabStop = False
                Me.txtDocNo.BackColor = SystemColors.Info
                Me.txtConditions.ReadOnly = True
                Me.txtConditions.TabStop = False
                Me.txtConditions.BackColor = SystemColors.Info
                Me.txtExpirationDays.ReadOnly = True
                Me.txtExpirationDays.TabStop = False
                Me.txtExpirationDays.BackColor = SystemColors.Info
        End Select
    End Sub

    ''' <summary>
    ''' Resets both person-type IDs to -1 and every total box to "0". It leaves the purchase order
    ''' info and all header text boxes empty.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtRowDesc.Text = ""

        Me.GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        Me.txtGN_Person_ID_N_Vendor.Text = ""

        Me.GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        Me.txtGN_Person_ID_N_Supplier.Text = ""

        Me.txtConditions.Text = ""
        Me.txtDocNo.Text = ""
        Me.txtExpirationDays.Text = ""
        Me.txtExpirationDate.Text = ""
        Me.txtSumItemTot.Text = "0"
        Me.txtSumDiscountItemTot.Text = "0"
        Me.txtSumTaxItemTot.Text = "0"
        Me.txtDiscountPercent.Text = "0"
        Me.txtDiscountTot.Text = "0"
        Me.txtTaxPercent.Text = "0"
        Me.txtTaxTot.Text = "0"
        Me.txtSumInvoiceIncreaseTot.Text = "0"
        Me.txtSumInvoiceDecreaseTot.Text = "0"
        Me.txtPayableTot.Text = "0"
        Me.txtPR_PurchaseOrderH_Info.Text = ""
    End Sub

#End Region

End Class
