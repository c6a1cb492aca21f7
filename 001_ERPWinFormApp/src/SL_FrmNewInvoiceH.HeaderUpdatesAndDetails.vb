' Backs the sales-invoice header form: it switches header controls between editable and locked per
' mode, resets fields, and writes header changes such as discount, tax and the linked pre-invoice.
' It also opens the detail form for adding, editing or viewing lines, and deletes selected detail
' lines together with their linked warehouse output lines. Every database write opens its own
' connection and transaction, changes rows for the current header RowID_, and, when the sales
' auto-document setting is on, calls Create_AutoDoc for RowID_ dated ucFDate.Value before
' committing. Errors go through the shared Err_ object: ClearErr first, ErrDesc set from any
' exception, and MsgErr when the call did not succeed.
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SL_FrmNewInvoiceH
    Inherits System.Windows.Forms.Form

#Region "Functions & Subs"
    ''' <summary>
    ''' Add and Edit unlock the same pickers and text boxes, while View locks them. Every mode first
    ''' hides the three warehouse-output controls and then shows them again only in certain cases:
    ''' in Add when the app-wide setting is on, and in Edit or View when a warehouse output header
    ''' is linked to RowID_.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As ERP_Common.Enums.FrmNewEditModes)
        Select Case _FormModeHeader
            Case ERP_Common.Enums.FrmNewEditModes.Add
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                ucfSL_SaleCenter.ButtonEnabled = True
                ucfSL_DeliveryPlace.ButtonEnabled = True
                ucfSL_AccDocPatternType_InvoiceH.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.TabStop = True
                txtDocNo.BackColor = SystemColors.Window
                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = SystemColors.Window
                lblWH_OutputDocH_SelectionMode.Visible = False
                lblStartWH_OutputDocH.Visible = False
                btnWH_OutputDocH.Visible = False
                Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting()
                ' In Add mode the setting alone decides, so the start label and button can appear
                ' while the selection-mode label stays hidden.
                Dim _IsWH_AutoDocWith_SL_InvoiceH As Boolean = _GN_AppSetting.Get_IsWH_AutoDocWith_SL_InvoiceH()
                If _IsWH_AutoDocWith_SL_InvoiceH Then
                    lblStartWH_OutputDocH.Visible = True
                    btnWH_OutputDocH.Visible = True
                End If

            Case ERP_Common.Enums.FrmNewEditModes.Edit
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                ucfSL_SaleCenter.ButtonEnabled = True
                ucfSL_DeliveryPlace.ButtonEnabled = True
                ucfSL_AccDocPatternType_InvoiceH.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.TabStop = True
                txtDocNo.BackColor = SystemColors.Window
                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = SystemColors.Window
                lblWH_OutputDocH_SelectionMode.Visible = False
                lblStartWH_OutputDocH.Visible = False
                btnWH_OutputDocH.Visible = False
                Dim _WH_OutputDocH As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH()
                ' The lookup passes the fixed first argument 13 with the header RowID_;
                ' DeleteRecord passes the same 13 when it looks up detail lines. A result of -1
                ' leaves all three controls hidden.
                Dim _WH_OutputDocHRowID As Int64 = _WH_OutputDocH.Get_RowID(13, RowID_, True)
                If (_WH_OutputDocHRowID <> -1) Then
                    lblStartWH_OutputDocH.Visible = True
                    btnWH_OutputDocH.Visible = True
                    lblWH_OutputDocH_SelectionMode.Visible = True
                End If

            ' View repeats the Edit lookup, but sets each text box read-only, drops it from the
            ' tab order and gives it the Info background.
            Case ERP_Common.Enums.FrmNewEditModes.View
                ucFDate.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                ucfSL_SaleCenter.ButtonEnabled = False
                ucfSL_DeliveryPlace.ButtonEnabled = False
                ucfSL_AccDocPatternType_InvoiceH.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info
                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = SystemColors.Info
                lblWH_OutputDocH_SelectionMode.Visible = False
                lblStartWH_OutputDocH.Visible = False
                btnWH_OutputDocH.Visible = False
                Dim _WH_OutputDocH As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH()
                Dim _WH_OutputDocHRowID As Int64 = _WH_OutputDocH.Get_RowID(13, RowID_, True)
                If (_WH_OutputDocHRowID <> -1) Then
                    lblStartWH_OutputDocH.Visible = True
                    btnWH_OutputDocH.Visible = True
                    lblWH_OutputDocH_SelectionMode.Visible = True
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Resets the header to its blank state: person IDs and picker IDs go to -1, and totals are set
    ''' to the text "0" rather than left empty. ucFDate, ucfSL_AccDocPatternType_InvoiceH and RowID_
    ''' are not changed here.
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

        ' WH_OutputDocH_INFO_ holds the pending warehouse output header values. Each ID goes back
        ' to -1 and each text back to empty, and the three controls are hidden as at the start of
        ' Set_FormMode_Header.
        WH_OutputDocH_INFO_.DocNo = -1
        WH_OutputDocH_INFO_.FDate = ""
        WH_OutputDocH_INFO_.GN_Person_ID = -1
        WH_OutputDocH_INFO_.RowDesc = ""
        WH_OutputDocH_INFO_.WH_StockClerk_ID = -1
        WH_OutputDocH_INFO_.WH_Warehouse_ID = -1
        WH_OutputDocH_INFO_.GN_Person_GN_Fix_PersonType_ID = -1
        WH_OutputDocH_INFO_.HO_OrganizationChart_ID = -1
        WH_OutputDocH_INFO_.WH_Fix_OutputDocHDestination_ID = -1
        lblWH_OutputDocH_SelectionMode.Visible = False
        lblStartWH_OutputDocH.Visible = False
        btnWH_OutputDocH.Visible = False

    End Sub
    ''' <summary>
    ''' Any exception is swallowed without a message, so txtDocNo keeps whatever text it already
    ''' had, for example the empty text left by CLEAR_DATA_.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim _SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH
            txtDocNo.Text = _SL_InvoiceH.Get_New_DocNo.ToString
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns True only after Commit. It returns False in three cases: Update_Discount returns
    ''' False, Create_AutoDoc fails, or an exception is thrown. In every False case nothing from
    ''' this call is kept, and MsgErr runs with Err_ as the failing step left it.
    ''' </summary>
    Private Function UPDATE_Discount(ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal) As Boolean
        Dim SQLConnection1 As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            SQLConnection1.Open()
            'Call this method on the connection
            Dim Transaction1 As SqlTransaction = SQLConnection1.BeginTransaction()
            ' Data-layer objects built with Transaction1 and SQLConnection1 run their work inside
            ' this transaction.
            Dim _SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH(Transaction1, SQLConnection1)
            'tag Update_Discount
            If _SL_InvoiceH.Update_Discount(RowID_, DiscountPercent_, DiscountTot_) Then
                ' GN_AppSetting is built without the transaction and connection, so the setting is
                ' read outside Transaction1.
                Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting()
                Dim _IsAC_AutoDoc_SL As Boolean = _GN_AppSetting.Get_IsAC_AutoDoc_SL()
                If _IsAC_AutoDoc_SL Then
                    Dim _AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Transaction1, SQLConnection1)
                    ' The discount update and the auto document commit together or not at all,
                    ' because this jump skips Commit.
                    If Not _AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.SL_Invoice_H, ERP_Common.Enums.GN_Fix_Systems.GN_SL) Then
                        GoTo _Err
                    End If
                End If
                Transaction1.Commit()
                result = True
            End If

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
' Both GoTo _Err and a caught exception reach here without Commit. Closing the connection with
' the transaction still open rolls back every change made in this call.
_Err:
        If SQLConnection1.State = ConnectionState.Open Then SQLConnection1.Close()
        ' result is still False after an exception, a False return from Update_Discount, or the
        ' jump to _Err.
        If result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return result
    End Function
    ''' <summary>
    ''' Works the same way as UPDATE_Discount but calls Update_Tax, with the same steps: auto
    ''' document inside the same transaction, commit only when all steps succeed, and MsgErr
    ''' otherwise.
    ''' </summary>
    Private Function UPDATE_Tax(ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal) As Boolean
        Dim SQLConnection1 As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            SQLConnection1.Open()
            'Call this method on the connection
            Dim Transaction1 As SqlTransaction = SQLConnection1.BeginTransaction()
            Dim _SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH(Transaction1, SQLConnection1)
            If _SL_InvoiceH.Update_Tax(RowID_, TaxPercent_, TaxTot_) Then
                Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting()
                Dim _IsAC_AutoDoc_SL As Boolean = _GN_AppSetting.Get_IsAC_AutoDoc_SL()
                If _IsAC_AutoDoc_SL Then
                    Dim _AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Transaction1, SQLConnection1)
                    If Not _AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.SL_Invoice_H, ERP_Common.Enums.GN_Fix_Systems.GN_SL) Then
                        GoTo _Err
                    End If
                End If
                Transaction1.Commit()
                result = True
            End If

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
_Err:
        ' Every failure path reaches this cleanup without Commit, so the tax change is discarded
        ' together with any auto-document work.
        If SQLConnection1.State = ConnectionState.Open Then SQLConnection1.Close()
        If result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return result
    End Function
    ''' <summary>
    ''' Runs in two steps: it reads the receipt/payment header ID stored on this invoice, then loads
    ''' that row. If the table comes back empty, the label keeps its current text and Result is
    ''' still True, so no message is shown.
    ''' </summary>
    Public Sub Show_TR_RecPayH_Info()
        Dim Result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        'Call this method on the connection
        Try
            Dim _TR_RecPayH_ID As Int64 = -1
            Dim _SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH()
            _TR_RecPayH_ID = _SL_InvoiceH.Get_TR_RecPayH_ID(RowID_)
            Dim dt As DataTable
            Dim _Treasury_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH()
            dt = New DataTable
            dt = _Treasury_RecPayH.Select_By_RowID(_TR_RecPayH_ID)

            If dt.Rows.Count > 0 Then
                ' GetStringValue is given "" as its fallback, and the label text is built from
                ' DocNo and FDate.
                Dim MyFDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate"), "")
                Dim MyDocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("DocNo"), "")
                lblTR_RecPayH_Info.Text = "رسید دریافت شماره " + MyDocNo + " بتاریخ " + MyFDate
            End If
            Result = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Sub
    ''' <summary>
    ''' Links the invoice to a pre-invoice and copies every line of that pre-invoice into this
    ''' invoice, all in one transaction. A failure on any row discards the link and any lines
    ''' already inserted.
    ''' </summary>
    Private Function UPDATE_SL_BeforeInvoiceH_ID(ByVal SL_BeforeInvoiceH_ID_ As Int64) As Boolean
        Dim SQLConnection1 As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            SQLConnection1.Open()
            'Call this method on the connection
            Dim Transaction1 As SqlTransaction = SQLConnection1.BeginTransaction()
            Dim _SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH(Transaction1, SQLConnection1)
            Dim _SL_InvoiceD As New ERP_DatabaseLayer.Sale.SL_InvoiceD(Transaction1, SQLConnection1)
            Dim _SL_BeforeInvoiceD As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceD(Transaction1, SQLConnection1)
            Dim dt As DataTable
            Dim i As Integer
            Dim IsAC_AutoDoc_SL As Boolean
            If _SL_InvoiceH.Update_SL_BeforeInvoiceH_ID(RowID_, SL_BeforeInvoiceH_ID_) Then
                ' Each row read here must contain the columns CM_Good_ID, CM_GoodTechnicalNoH_ID,
                ' CM_MeasureUnit_ID, Quantity and UnitPrice. If a column is missing, an exception
                ' is thrown and caught below, and nothing is committed.
                dt = _SL_BeforeInvoiceD.Select_All(SL_BeforeInvoiceH_ID_, "")
                For i = 0 To dt.Rows.Count - 1
                    ' Only the good, technical number, measure unit, quantity and unit price come
                    ' from the source row, each read with -1 as its fallback. The other arguments
                    ' are fixed literals (-1, 2, 2, four zeros, an empty string), and each line
                    ' gets a new unique identifier.
                    If Not _SL_InvoiceD.Insert_(RowID_, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i)("CM_Good_ID"), -1), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i)("CM_MeasureUnit_ID"), -1), -1, 2, 2, 0, 0, 0, 0, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i)("Quantity"), -1), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i)("UnitPrice"), -1), "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString) Then
                        GoTo _Err
                    End If
                Next

                Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting()
                IsAC_AutoDoc_SL = _GN_AppSetting.Get_IsAC_AutoDoc_SL()
                If IsAC_AutoDoc_SL Then
                    Dim _AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Transaction1, SQLConnection1)
                    ' Runs once, after every copied line has been inserted, inside the same
                    ' transaction.
                    If Not _AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.SL_Invoice_H, ERP_Common.Enums.GN_Fix_Systems.GN_SL) Then
                        GoTo _Err
                    End If
                End If


                Transaction1.Commit()
                result = True
            End If

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
_Err:
        If SQLConnection1.State = ConnectionState.Open Then SQLConnection1.Close()
        If result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return result
    End Function
    ''' <summary>
    ''' Works like Show_TR_RecPayH_Info, but the pre-invoice ID comes in as the argument and the
    ''' text goes to txtSL_BeforeInvoiceH_Info. An empty result leaves the text unchanged and shows
    ''' no message.
    ''' </summary>
    Private Sub Show_SL_BeforeInvoiceH_Info(ByVal SL_BeforeInvoiceH_ID_ As Int64)
        Dim Result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try

            Dim _Sale_BeforeInvoiceH As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH()
            Dim dt As DataTable
            dt = New DataTable
            dt = _Sale_BeforeInvoiceH.Select_By_RowID(SL_BeforeInvoiceH_ID_)

            If dt.Rows.Count > 0 Then
                Dim MyFDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate"), "")
                Dim MyDocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("DocNo"), "")
                txtSL_BeforeInvoiceH_Info.Text = "پیش فاکتور فروش شماره " + MyDocNo + " بتاریخ " + MyFDate
            End If
            Result = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Sub
    ''' <summary>
    ''' Only disables saving, except in New_ mode, where the load's new-header click enabled it.
    ''' Nothing here re-enables the button when WorkflowMode is False.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        ' Reads WorkflowMode and FormMode_ as they stand when called, so both must be set before
        ' this runs.
        If WorkflowMode = True Then
            If FormMode_ <> Enums.FrmNewEditModes.New_ Then btnSaveHeader.Enabled = False
        End If
    End Sub

#End Region
#Region "Load Setting"
    ''' <summary>
    ''' A failure while styling the grid is ignored, and the form opens with the grid's existing
    ''' look.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try


        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub SetUserAccess()
    End Sub
    ''' <summary>
    ''' Add is allowed only if CanEdit passes for the header. The detail form receives the header ID
    ''' through SL_InvoiceH_ID_, gets no FormMode_, and is disposed when ShowDialog returns.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim _SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH()
        If Not _SL_InvoiceH.CanEdit(RowID_, True) Then Exit Sub
        Using frm As New SL_FrmNewInvoiceD()
        With frm
            .CalledForm_ = Me
            .SL_InvoiceH_ID_ = RowID_
            .ShowDialog()
        End With
        End Using
    End Sub
    ''' <summary>
    ''' These three guards cover an empty grid, no current row and a negative row index before any
    ''' cell is read. Edit passes the detail RowID and Edit mode, but not the header ID as Add does.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim _SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH()
        If Not _SL_InvoiceH.CanEdit(RowID_, True) Then Exit Sub
        Dim SL_InvoiceD_RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Using frm As New SL_FrmNewInvoiceD()
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = SL_InvoiceD_RowID_
            .ShowDialog()
        End With
        End Using
    End Sub
    ''' <summary>
    ''' View skips the CanEdit check, so detail lines can still be opened read-only when editing is
    ''' refused.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim SL_InvoiceD_RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Using frm As New SL_FrmNewInvoiceD()
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = SL_InvoiceD_RowID_
            .ShowDialog()
        End With
        End Using
    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    ''' <summary>
    ''' Runs its checks in this order: edit permission, a non-empty selection, then user
    ''' confirmation, and only then opens the transaction. The form is disabled and the progress
    ''' bar, sized to the selection count, runs while the rows are processed.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim _SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH()
        If Not _SL_InvoiceH.CanEdit(RowID_, True) Then Exit Sub
        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim Result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim SQLConnection1 As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim i As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With
        Me.Enabled = False
        Try
            SQLConnection1.Open()
            'Call this method on the connection
            Dim Transaction1 As SqlTransaction = SQLConnection1.BeginTransaction()

            Dim _SL_InvoiceD As New ERP_DatabaseLayer.Sale.SL_InvoiceD(Transaction1, SQLConnection1)
            Dim _WH_OutputDocD As New ERP_DatabaseLayer.Warehouse.WH_OutputDocD(Transaction1, SQLConnection1)
            ' On the first failed delete the grid moves to that row so the user can see it. The
            ' jump then skips Commit, so earlier deletions in this loop are discarded too.
            For Each selectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim _SL_InvoiceD_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectedItem.GetRow.Cells("RowID").Value, -1)
                If Not _SL_InvoiceD.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_SL_InvoiceD_RowID, -1)) Then
                    GridEX1.MoveTo(selectedItem.GetRow)
                    GoTo _Err
                Else
                    ' The warehouse output line is found by the detail RowID with the same fixed
                    ' first argument 13. -1 means no linked line, so only the invoice line is
                    ' removed.
                    Dim _WH_OutputDocD_RowID As Int64 = _WH_OutputDocD.Get_RowID(13, _SL_InvoiceD_RowID, True)
                    If _WH_OutputDocD_RowID <> -1 Then
                        If Not _WH_OutputDocD.Delete_(_WH_OutputDocD_RowID) Then
                            GoTo _Err
                        End If
                    End If

                    ' i counts the lines fully processed. DoEvents lets the progress bar repaint
                    ' while Me.Enabled = False blocks input.
                    i = i + 1
                    ProgressBarItem1.Value += 1
                    My.Application.DoEvents()
                End If
            Next
            Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting()
            Dim _IsAC_AutoDoc_SL As Boolean = _GN_AppSetting.Get_IsAC_AutoDoc_SL()
            If _IsAC_AutoDoc_SL Then
                Dim _AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Transaction1, SQLConnection1)
                ' The auto document is rebuilt once for the header after all deletions, not once
                ' per line.
                If Not _AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.SL_Invoice_H, ERP_Common.Enums.GN_Fix_Systems.GN_SL) Then
                    GoTo _Err
                End If
            End If
            Transaction1.Commit()
            Result = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
_Err:
        If SQLConnection1.State = ConnectionState.Open Then SQLConnection1.Close()
        ' Result is True only when the loop finished without a jump. For example, with 3 rows
        ' selected and all deleted, i is 3, the grid is refilled and the message reports 3.
        If Result = True Then
            If i > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " + i.ToString + " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        ' The progress bar is hidden and the form re-enabled on both the success and failure
        ' paths.
        ProgressBarItem1.Visible = False
        Me.Enabled = True
    End Sub

End Class
