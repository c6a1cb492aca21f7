' Drives the header part of the sale-return invoice form: it switches header controls between
' editable and read-only per form mode, clears header fields, fetches a new document number, and
' writes discount, tax and source-invoice changes to the database. Each database write opens its
' own connection and transaction and performs the header change. When the sale accounting
' auto-document setting is on, it then rebuilds the accounting document inside that same
' transaction before committing. Detail rows are added, edited and viewed through a modal
' SL_FrmNewInvoiceReturnD, and deleted here together with their linked warehouse input-document
' rows. These methods rely on RowID_ identifying the saved header, and they report failures
' through the shared ERP_Common.PublicVariables.Err_ object.
Imports System.Data.SqlClient

Partial Public Class SL_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets which header inputs the user can change for the given mode. AddNew and Edit enable the
    ''' pickers and make the text boxes writable with the Window background. View disables the
    ''' pickers, paints the boxes with the Info colour and takes them out of tab order. Any other
    ''' mode value leaves the controls as they are.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As ERP_Common.Enums.FrmNewEditModes)

        Select Case _FormModeHeader
            Case ERP_Common.Enums.FrmNewEditModes.AddNew
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                ucfSL_SaleCenter.ButtonEnabled = True
                ucfSL_DeliveryPlace.ButtonEnabled = True
                ucfSL_AccDocPatternType_InvoiceReturnH.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Window
                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = System.Drawing.SystemColors.Window

                ' The warehouse-document controls are hidden first in every branch, so each mode
                ' starts from the same state and only the check below can show them.
                lblWH_InputDocH_SelectionMode.Visible = False
                lblStartWH_InputDocH.Visible = False
                btnWH_InputDocH.Visible = False

                ' A new header has no linked warehouse document yet, so visibility depends only on
                ' the application setting for automatic warehouse documents with sale returns; the
                ' selection-mode label stays hidden here.
                Dim _GN_AppSetting As ERP_DatabaseLayer.General.GN_AppSetting = New ERP_DatabaseLayer.General.GN_AppSetting
                Dim _mv_IsCreateWH_InputDoc As Boolean = _GN_AppSetting.Get_IsWH_AutoDocWith_SL_InvoiceReturnH
                If _mv_IsCreateWH_InputDoc = True Then
                    lblStartWH_InputDocH.Visible = True
                    btnWH_InputDocH.Visible = True
                End If


            Case ERP_Common.Enums.FrmNewEditModes.Edit
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = True
                ucfSL_SaleCenter.ButtonEnabled = True
                ucfSL_DeliveryPlace.ButtonEnabled = True
                ucfSL_AccDocPatternType_InvoiceReturnH.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.TabStop = True
                txtDocNo.BackColor = System.Drawing.SystemColors.Window
                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = System.Drawing.SystemColors.Window

                lblWH_InputDocH_SelectionMode.Visible = False
                lblStartWH_InputDocH.Visible = False
                btnWH_InputDocH.Visible = False

                ' Looks up a warehouse input document linked to this return header by RowID_.
                ' Get_RowID returns -1 when none is found, and in that case the three warehouse
                ' controls stay hidden.
                Dim objWH_InputDocH As ERP_DatabaseLayer.Warehouse.WH_InputDocH = New ERP_DatabaseLayer.Warehouse.WH_InputDocH
                Dim _WH_InputDocH_ID As Int64 = objWH_InputDocH.Get_RowID(10, RowID_, True)
                If _WH_InputDocH_ID <> -1 Then
                    lblStartWH_InputDocH.Visible = True
                    btnWH_InputDocH.Visible = True
                    lblWH_InputDocH_SelectionMode.Visible = True
                End If

            Case ERP_Common.Enums.FrmNewEditModes.View
                ucFDate.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Customer.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Enabled = False
                ucfSL_SaleCenter.ButtonEnabled = False
                ucfSL_DeliveryPlace.ButtonEnabled = False
                ucfSL_AccDocPatternType_InvoiceReturnH.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info
                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = System.Drawing.SystemColors.Info

                lblWH_InputDocH_SelectionMode.Visible = False
                lblStartWH_InputDocH.Visible = False
                btnWH_InputDocH.Visible = False

                ' Same lookup as in Edit mode. Even in View mode the controls are made visible
                ' when a linked document exists; only their visibility changes here, not their
                ' enabled state.
                Dim objWH_InputDocH As ERP_DatabaseLayer.Warehouse.WH_InputDocH = New ERP_DatabaseLayer.Warehouse.WH_InputDocH
                Dim _WH_InputDocH_ID As Int64 = objWH_InputDocH.Get_RowID(10, RowID_, True)
                If _WH_InputDocH_ID <> -1 Then
                    lblStartWH_InputDocH.Visible = True
                    btnWH_InputDocH.Visible = True
                    lblWH_InputDocH_SelectionMode.Visible = True
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Resets the header to an empty state. Person and lookup IDs go back to -1, the value this
    ''' form uses for no selection. Text fields become empty, and every amount box shows 0 rather
    ''' than being blank.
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

        ' The cached warehouse input-document details are reset as well, so values from a
        ' previously loaded header do not carry into a new one; the related controls are then
        ' hidden to match.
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
    ''' Fills txtDocNo with the next document number from the database layer. Any exception is
    ''' swallowed, which leaves txtDocNo with whatever text it had and shows no message.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim objSL_InvoiceReturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
            txtDocNo.Text = objSL_InvoiceReturnH.Get_New_DocNo.ToString
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Saves new discount figures for the header identified by RowID_ and returns True only after
    ''' the transaction commits. Err_ is cleared first, so MsgErr, called on failure, reports only
    ''' what happened during this call.
    ''' </summary>
    Private Function UPDATE_Discount(ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal) As Boolean

        Dim Result As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            cn.Open()

            Dim tr As SqlTransaction = cn.BeginTransaction

            Dim objSL_InvoiceReturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(tr, cn)
            ' A False return jumps past Commit. The connection is then closed with the transaction
            ' still pending, which rolls it back, and Result stays False.
            If objSL_InvoiceReturnH.Update_Discount(RowID_, DiscountPercent_, DiscountTot_) = False Then
                Exit Try
            End If

            ' When sale accounting auto-documents are enabled, the accounting document for this
            ' return is rebuilt with the header date in the same transaction. The discount change
            ' and the accounting entry are therefore committed together or not at all.
            Dim objGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim mv_IsAC_AutoDoc As Boolean = objGN_AppSetting.Get_IsAC_AutoDoc_SL
            If mv_IsAC_AutoDoc = True Then
                Dim objAC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr, cn)
                If objAC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.ERP_SL_InvoiceReturn, ERP_Common.Enums.GN_Fix_Systems.SL) = False Then
                    Exit Try
                End If
            End If

            tr.Commit()

            Result = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' Runs on both the success and the failure path. If Open itself threw, the state is not
        ' Open and nothing is closed.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If Result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Same pattern as UPDATE_Discount, applied to the tax percent and tax amount: header update,
    ''' optional accounting-document rebuild, then commit. A False result means nothing was
    ''' committed and the error has already been shown.
    ''' </summary>
    Private Function UPDATE_Tax(ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal) As Boolean

        Dim Result As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            cn.Open()

            Dim tr As SqlTransaction = cn.BeginTransaction

            Dim objSL_InvoiceReturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(tr, cn)
            If objSL_InvoiceReturnH.Update_Tax(RowID_, TaxPercent_, TaxTot_) = False Then
                Exit Try
            End If

            Dim objGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim mv_IsAC_AutoDoc As Boolean = objGN_AppSetting.Get_IsAC_AutoDoc_SL
            If mv_IsAC_AutoDoc = True Then
                Dim objAC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr, cn)
                If objAC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.ERP_SL_InvoiceReturn, ERP_Common.Enums.GN_Fix_Systems.SL) = False Then
                    Exit Try
                End If
            End If

            tr.Commit()

            Result = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If Result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Looks up the treasury receive/pay header linked to this return and writes its number and
    ''' date into lblTR_RecPayH_Info. If no row comes back, the label keeps its previous text and
    ''' Result is still True, so no message appears; only an exception produces an error message.
    ''' </summary>
    Public Sub Show_TR_RecPayH_Info()

        Dim Result As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Try

            Dim _TR_RecPayH_ID As Int64 = -1
            Dim objSL_InvoiceReturnH As ERP_DatabaseLayer.Sale.SL_InvoiceReturnH = New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
            _TR_RecPayH_ID = objSL_InvoiceReturnH.Get_TR_RecPayH_ID(RowID_)

            Dim objTR_RecPayH As ERP_DatabaseLayer.Treasury.TR_RecPayH = New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim _TR_RecPayH As New DataTable
            _TR_RecPayH = objTR_RecPayH.Select_By_RowID(_TR_RecPayH_ID)
            If _TR_RecPayH.Rows.Count > 0 Then

                Dim _FDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_TR_RecPayH.Rows(0)("FDate"), "")
                Dim _DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_TR_RecPayH.Rows(0)("DocNo"), "")

                lblTR_RecPayH_Info.Text = "اعلامیه پرداخت شماره " & _DocNo & " بتاریخ " & _FDate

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
    ''' Links this return header to a sale invoice and copies that invoice's detail lines into new
    ''' return detail rows, all inside one transaction. For example, an invoice with four lines
    ''' produces four inserts, each with its own new unique identifier. If the third insert fails,
    ''' nothing is committed, including the header link.
    ''' </summary>
    Private Function UPDATE_SL_InvoiceH_ID(ByVal SL_InvoiceH_ID_ As Int64) As Boolean

        Dim Result As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As SqlTransaction

        Try
            cn.Open()

            tr = cn.BeginTransaction

            Dim objSL_InvoiceReturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(tr, cn)
            Dim objSL_InvoiceReturnD As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD(tr, cn)
            Dim objSL_InvoiceD As New ERP_DatabaseLayer.Sale.SL_InvoiceD(tr, cn)

            If objSL_InvoiceReturnH.Update_SL_InvoiceH_ID(RowID_, SL_InvoiceH_ID_) = False Then
                Exit Try
            End If

            ' Select_All receives the invoice ID and an empty second argument, and each row it
            ' returns becomes one return detail row.
            Dim dt As DataTable = objSL_InvoiceD.Select_All(SL_InvoiceH_ID_, "")
            For i As Integer = 0 To dt.Rows.Count - 1

                ' Good, technical number, measure unit, quantity and unit price come from the
                ' invoice line and fall back to -1 when a value is missing; the remaining
                ' arguments are passed as fixed values.
                If objSL_InvoiceReturnD.Insert_(RowID_, CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("CM_Good_ID"), -1), Int64), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("CM_GoodTechnicalNoH_ID"), -1), CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("CM_MeasureUnit_ID"), -1), Int64), -1, 2, 2, 0, 0, 0, 0, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("Quantity"), -1), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("UnitPrice"), -1), "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString) = False Then
                    Exit Try
                End If
            Next

            ' Runs after the loop, so the accounting rebuild happens in the same transaction with
            ' the copied detail rows already written.
            Dim objGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim mv_IsAC_AutoDoc As Boolean = objGN_AppSetting.Get_IsAC_AutoDoc_SL
            If mv_IsAC_AutoDoc = True Then
                Dim objAC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr, cn)
                If objAC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.ERP_SL_InvoiceReturn, ERP_Common.Enums.GN_Fix_Systems.SL) = False Then
                    Exit Try
                End If
            End If

            tr.Commit()

            Result = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try


        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If Result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return Result

    End Function
    ''' <summary>
    ''' Shows the sale invoice with the given ID as a number and date in txtSL_InvoiceH_Info. When
    ''' the lookup returns no row, the text box is left unchanged and no error is reported.
    ''' </summary>
    Private Sub Show_SL_InvoiceH_Info(ByVal SL_InvoiceH_ID_ As Int64)

        Dim Result As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Try

            Dim objSL_InvoiceH As ERP_DatabaseLayer.Sale.SL_InvoiceH = New ERP_DatabaseLayer.Sale.SL_InvoiceH
            Dim dt_SL_InvoiceH As New DataTable
            dt_SL_InvoiceH = objSL_InvoiceH.Select_By_RowID(SL_InvoiceH_ID_)
            If dt_SL_InvoiceH.Rows.Count > 0 Then

                Dim _FDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_SL_InvoiceH.Rows(0)("FDate"), "")
                Dim _DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_SL_InvoiceH.Rows(0)("DocNo"), "")

                txtSL_InvoiceH_Info.Text = "فاکتور فروش شماره " & _DocNo & " بتاریخ " & _FDate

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
    ''' Only disables saving, except in _New_ mode, where the load's new-header click enabled it;
    ''' it never re-enables the button when WorkflowMode is False.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            If FormMode_ <> ERP_Common.Enums.FrmNewEditModes._New_ Then btnSaveHeader.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the shared grid style to GridEX1; any failure is ignored so the form still opens.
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
    Private Sub SetUserAccess()

    End Sub
    ''' <summary>
    ''' Opens the detail form for adding a row to this header, but only when CanEdit returns True
    ''' for RowID_. The detail form receives this form as CalledForm_ plus the header ID, and the
    ''' Using block disposes it after the modal dialog closes.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim objSL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        If objSL_InvoiceH.CanEdit(RowID_, True) = False Then
            Exit Sub
        End If

        Using frm As New SL_FrmNewInvoiceReturnD
        With frm

            .CalledForm_ = Me
            .SL_InvoiceReturnH_ID_ = RowID_

            .ShowDialog()
        End With
        End Using
    End Sub
    ''' <summary>
    ''' Edits the detail row under the grid cursor. The three guards stop on an empty grid, a
    ''' missing current row, or a current row with a negative index, before any database call is
    ''' made.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If GridEX1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim objSL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        If objSL_InvoiceH.CanEdit(RowID_, True) = False Then
            Exit Sub
        End If

        ' A missing RowID cell becomes -1 and is passed to the detail form as it is.
        Dim _RowID As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)

        Using frm As New SL_FrmNewInvoiceReturnD
        With frm

            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = _RowID

            .ShowDialog()
        End With
        End Using
    End Sub
    ''' <summary>
    ''' No CanEdit check is made here, because the detail form opens in View mode; the same three
    ''' grid guards apply.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnView.Click

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If GridEX1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Using frm As New SL_FrmNewInvoiceReturnD
        With frm

            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)

            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    ''' <summary>
    ''' Deletes each selected detail row and its linked warehouse input-document row in one
    ''' transaction, once CanEdit allows it and the user confirms. For example, with three rows
    ''' selected the progress bar runs from 0 to 3. If the second row's delete fails, the grid moves
    ''' to that row, nothing is committed, and the error is shown instead of the count.
    ''' </summary>
    Private Sub DeleteRecord()

        Dim objSL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        If objSL_InvoiceH.CanEdit(RowID_, True) = False Then
            Exit Sub
        End If

        Dim RowCount As Integer = GridEX1.SelectedItems.Count


        If RowCount = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim Result As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As SqlTransaction

        Dim Count As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = RowCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()

            tr = cn.BeginTransaction

            Dim objSL_InvoiceReturnD As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD(tr, cn)
            Dim objWH_InputDocD As New ERP_DatabaseLayer.Warehouse.WH_InputDocD(tr, cn)

            For Each it As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim _RowID As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(it.GetRow.Cells("RowID").Value, -1), Int64)

                ' On failure, the grid cursor moves to the row whose delete returned False before
                ' the loop is abandoned.
                If objSL_InvoiceReturnD.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_RowID, -1)) = False Then
                    GridEX1.MoveTo(it.GetRow)
                    Exit Try
                End If

                ' Finds the warehouse detail linked to this return detail by its ID. A result of
                ' -1 means there is none, so that step is skipped rather than treated as an error.
                Dim _WH_InputDocD_ID As Int64 = objWH_InputDocD.Get_RowID(10, _RowID, True)
                If _WH_InputDocD_ID <> -1 Then
                    If objWH_InputDocD.Delete_(_WH_InputDocD_ID) = False Then
                        Exit Try
                    End If
                End If

                Count = Count + 1
                ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint while the loop holds the UI thread.
                My.Application.DoEvents()

            Next

            ' The accounting document is rebuilt once, after all deletions, using the header ID
            ' and date inside the same transaction.
            Dim objGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim mv_IsAC_AutoDoc As Boolean = objGN_AppSetting.Get_IsAC_AutoDoc_SL
            If mv_IsAC_AutoDoc = True Then
                Dim objAC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr, cn)
                If objAC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.ERP_SL_InvoiceReturn, ERP_Common.Enums.GN_Fix_Systems.SL) = False Then
                    Exit Try
                End If
            End If

            tr.Commit()

            Result = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        ' On success, Count equals the number of selected rows, so the grid is reloaded and the
        ' count is reported. On failure the grid is not reloaded. The progress bar is hidden in
        ' both cases.
        If Result = True Then
            If Count > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & Count.ToString & " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False


    End Sub

End Class
