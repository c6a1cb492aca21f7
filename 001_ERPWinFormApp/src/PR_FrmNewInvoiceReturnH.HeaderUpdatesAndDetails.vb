' Partial form code for a purchase invoice return: it resets the header, updates discount, tax and
' the linked purchase invoice, shows captions for linked documents, and opens, edits, views or
' deletes the return's detail rows. Each database change opens its own connection and transaction,
' works on the header identified by RowID_, and commits only if every step succeeds. When the
' purchase auto-document setting is on, the change also rebuilds the accounting document for this
' return inside that transaction, dated from ucFDate.Value. Failures are reported through Err_,
' which is cleared first so an earlier error is not shown again.
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Purchase
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_WinFormApp.General

Partial Public Class PR_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

#Region " Declaration "

#End Region

#Region " Main "

    ''' <summary>
    ''' Resets the header controls and the cached output-document info to an empty state: text boxes
    ''' become empty, totals become "0", and the IDs become -1. The output-document selection
    ''' controls are hidden until something shows them again.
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
        txtPR_InvoiceH_Info.Text = ""
        ' -1 matches the default that the numeric helper returns in this file for missing values,
        ' so these fields read as "nothing selected".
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
    ''' Fills txtDocNo with the next document number from the data layer. Any exception is
    ''' swallowed, so on failure the box keeps its current text.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim OBJ_PR_InvoiceReturnH As ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
            OBJ_PR_InvoiceReturnH = New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
            txtDocNo.Text = OBJ_PR_InvoiceReturnH.Get_New_DocNo().ToString()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves a new discount percent and amount on the current return header. Returns True only
    ''' after Commit; any failed step or exception leaves ResultBol False and shows the error.
    ''' </summary>
    Private Function UPDATE_Discount(ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal) As Boolean
        Dim ResultBol As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            Cn.Open()
            Dim Mytransaction As SqlTransaction = Cn.BeginTransaction()
            Dim OBJ_PR_InvoiceReturnH As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(Mytransaction, Cn)
            ' Exit Try skips Commit. The connection is then closed with the transaction still
            ' pending, and SqlConnection.Close rolls it back.
            If Not (OBJ_PR_InvoiceReturnH.Update_Discount(RowID_, DiscountPercent_, DiscountTot_)) Then Exit Try
            ' The setting object is built without the transaction, so the setting is read outside
            ' it. Only the accounting document below takes part in the transaction.
            Dim OBJ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim isAutoDoc As Boolean = OBJ.Get_IsAC_AutoDoc_PR()
            If isAutoDoc Then
                Dim OBJ_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Mytransaction, Cn)
                ' The accounting document is rebuilt in the same transaction, so the discount
                ' change and its posting are committed together or not at all.
                If Not (OBJ_AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH, ERP_Common.Enums.GN_Fix_Systems.Purchase)) Then Exit Try
            End If
            Mytransaction.Commit()
            ResultBol = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on both success and failure, before any message box is shown.
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        If Not (ResultBol) Then Err_.MsgErr()
        Return ResultBol
    End Function

    ''' <summary>
    ''' Same flow as UPDATE_Discount, but it stores the tax percent and tax amount on the header.
    ''' </summary>
    Private Function UPDATE_Tax(ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal) As Boolean
        Dim ResultBol As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            Cn.Open()
            Dim Mytransaction As SqlTransaction = Cn.BeginTransaction()
            Dim OBJ_PR_InvoiceReturnH As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(Mytransaction, Cn)
            If Not (OBJ_PR_InvoiceReturnH.Update_Tax(RowID_, TaxPercent_, TaxTot_)) Then Exit Try
            Dim OBJ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim isAutoDoc As Boolean = OBJ.Get_IsAC_AutoDoc_PR()
            If isAutoDoc Then
                Dim OBJ_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Mytransaction, Cn)
                If Not (OBJ_AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH, ERP_Common.Enums.GN_Fix_Systems.Purchase)) Then Exit Try
            End If
            Mytransaction.Commit()
            ResultBol = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        If Not (ResultBol) Then Err_.MsgErr()
        Return ResultBol
    End Function

    ''' <summary>
    ''' Links the return header to a purchase invoice and copies every detail row of that invoice
    ''' into the return's details, all in one transaction. If the invoice has no rows, the loop does
    ''' nothing and only the link and the accounting document are saved.
    ''' </summary>
    Private Function UPDATE_PR_InvoiceH_ID(ByVal PR_InvoiceH_ID_ As Int64) As Boolean
        Dim ResultBol As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            Cn.Open()
            Dim Mytransaction As SqlTransaction = Cn.BeginTransaction()
            Dim OBJ_PR_InvoiceReturnH As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(Mytransaction, Cn)
            Dim OBJ_PR_InvoiceReturnD As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnD(Mytransaction, Cn)
            Dim OBJ_PR_InvoiceD As New ERP_DatabaseLayer.Purchase.PR_InvoiceD(Mytransaction, Cn)

            If Not (OBJ_PR_InvoiceReturnH.Update_PR_InvoiceH_ID(RowID_, PR_InvoiceH_ID_)) Then Exit Try

            Dim DT_PR_InvoiceD As DataTable
            ' The invoice details are read through the same transaction, so the copy sees the same
            ' data the writes below use.
            DT_PR_InvoiceD = OBJ_PR_InvoiceD.Select_All(PR_InvoiceH_ID_, "")
            ' Each invoice row becomes one return row, carrying its good, technical number,
            ' measure unit, quantity and unit price. Null cells become -1. Each row gets a fresh
            ' unique identifier. If one insert fails, the loop stops and nothing is committed, not
            ' even the header link.
            For i As Integer = 0 To DT_PR_InvoiceD.Rows.Count - 1
                'insert invoice items
                If Not (OBJ_PR_InvoiceReturnD.Insert_(RowID_, Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_PR_InvoiceD.Rows(i)("CM_Good_ID"), -1)), _
                             WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_PR_InvoiceD.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_PR_InvoiceD.Rows(i)("CM_MeasureUnit_ID"), -1)), -1, 2, 2, 0, 0, 0, 0, _
                             WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_PR_InvoiceD.Rows(i)("Quantity"), -1), WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_PR_InvoiceD.Rows(i)("UnitPrice"), -1), "", Functions.Get_UniqueIdentifier().ToString())) Then Exit Try
            Next

            Dim OBJ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim isAutoDoc As Boolean = OBJ.Get_IsAC_AutoDoc_PR()
            If isAutoDoc Then
                Dim OBJ_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Mytransaction, Cn)
                If Not (OBJ_AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH, ERP_Common.Enums.GN_Fix_Systems.Purchase)) Then Exit Try
            End If
            Mytransaction.Commit()
            ResultBol = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        If Not (ResultBol) Then Err_.MsgErr()
        Return ResultBol
    End Function

    ''' <summary>
    ''' Builds a caption for the linked purchase invoice from its DocNo and FDate. Null fields
    ''' become empty strings. If no invoice row is found, the text box keeps its old value.
    ''' </summary>
    Private Sub Show_PR_InvoiceH_Info(ByVal PR_InvoiceH_ID_ As Int64)
        Dim ResultBol As Boolean = False
        Err_.ClearErr()
        Try
            Dim OBJ As New ERP_DatabaseLayer.Purchase.PR_InvoiceH()
            Dim InvoiceInfo As New DataTable()
            InvoiceInfo = OBJ.Select_By_RowID(PR_InvoiceH_ID_)
            If (InvoiceInfo.Rows.Count > 0) Then
                Dim FDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(InvoiceInfo.Rows(0)("FDate"), "")
                Dim DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(InvoiceInfo.Rows(0)("DocNo"), "")
                txtPR_InvoiceH_Info.Text = "فاکتور خرید شماره " + DocNo + " بتاریخ " + FDate
            End If
            ResultBol = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Not (ResultBol) Then Err_.MsgErr()
    End Sub


    ''' <summary>
    ''' Public, so other code can refresh the caption of the receipt/payment document linked to this
    ''' return. It first asks the return header for that document's ID, then loads the document by
    ''' that ID.
    ''' </summary>
    Public Sub Show_TR_RecPayH_Info()
        Dim ResultBol As Boolean = False
        Err_.ClearErr()
        Try
            Dim ID As Int64 = -1
            Dim OBJ_PR_InvoiceReturnH As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
            ID = OBJ_PR_InvoiceReturnH.Get_TR_RecPayH_ID(RowID_)

            Dim OBJ As New ERP_DatabaseLayer.Treasury.TR_RecPayH()
            Dim InfoRecPay As New DataTable()
            InfoRecPay = OBJ.Select_By_RowID(ID)
            ' An ID with no matching row leaves the label unchanged instead of clearing it.
            If (InfoRecPay.Rows.Count > 0) Then
                Dim FDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(InfoRecPay.Rows(0)("FDate"), "")
                Dim DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(InfoRecPay.Rows(0)("DocNo"), "")
                lblTR_RecPayH_Info.Text = "رسید دریافت شماره " + DocNo + " بتاریخ " + FDate
            End If
            ResultBol = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Not (ResultBol) Then Err_.MsgErr()
    End Sub

#End Region


    ''' <summary>
    ''' Workflow mode only disables saving the header, except in AddNew mode, where the load's
    ''' new-header click enabled it. Nothing here re-enables it.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If Me.WorkflowMode Then
            If FormMode_ <> ERP_Common.Enums.FrmNewEditModes.AddNew Then Me.btnSaveHeader.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the shared grid style to GridEX1. Styling errors are ignored so the form can still
    ''' load.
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

#Region "User Access"
    Private Sub SetUserAccess()
    End Sub
#End Region

#Region " GridDetail Events "

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click


        ' Adding a detail row requires the header to still be editable. The True argument is
        ' passed on to CanEdit unchanged.
        Dim OBJ_PR_InvoiceReturnH As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
        Dim CanEdit As Boolean
        CanEdit = OBJ_PR_InvoiceReturnH.CanEdit(RowID_, True)
        If Not (CanEdit) Then Exit Sub

        ' The detail form receives this form as CalledForm_ and the header ID. It is shown
        ' modally, and then disposed explicitly, because a form shown with ShowDialog is only
        ' hidden when it closes.
        Dim FrmD As PR_FrmNewInvoiceReturnD
        FrmD = New PR_FrmNewInvoiceReturnD()
        With FrmD
            .CalledForm_ = Me
            .PR_InvoiceReturnH_ID_ = RowID_
            .ShowDialog()
            .Dispose()
        End With

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        ' These guards stop the edit when the grid is empty or the current row has no valid index,
        ' before any database call is made.
        If (GridEX1.RowCount = 0) Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub


        Dim OBJ_PR_InvoiceReturnH As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
        Dim CanEdit As Boolean
        CanEdit = OBJ_PR_InvoiceReturnH.CanEdit(RowID_, True)
        If Not (CanEdit) Then Exit Sub

        ' The selected detail's ID is read from the grid's RowID cell. An empty cell gives -1.
        Dim RowID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

        Dim FrmD As PR_FrmNewInvoiceReturnD
        FrmD = New PR_FrmNewInvoiceReturnD()
        With FrmD
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = RowID
            .ShowDialog()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Unlike Add and Edit, this opens the detail form in View mode without the header CanEdit
    ''' check.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click

        If (GridEX1.RowCount = 0) Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub

        Dim FrmD As PR_FrmNewInvoiceReturnD
        FrmD = New PR_FrmNewInvoiceReturnD()
        With FrmD
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .ShowDialog()
            .Dispose()
        End With

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Call DeleteRecord()
    End Sub

    ''' <summary>
    ''' Checks run in order: delete permission, header still editable, at least one selected row,
    ''' then user confirmation. Only after all four pass does any database work start.
    ''' </summary>
    Private Sub DeleteRecord()

        If Not (GN_Validation.CanDelete(True)) Then Exit Sub

        Dim OBJ_PR_InvoiceReturnH As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
        Dim CanEdit As Boolean
        CanEdit = OBJ_PR_InvoiceReturnH.CanEdit(RowID_, True)
        If Not (CanEdit) Then Exit Sub

        Dim SelectedCount As Int32 = GridEX1.SelectedItems.Count
        If (SelectedCount = 0) Then Exit Sub
        If (Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No) Then Exit Sub
        ' The progress bar runs from 0 up to the number of selected rows and moves one step per
        ' row deleted.
        ProgressBarItem1.Visible = True
        ProgressBarItem1.Maximum = SelectedCount
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0

        Dim ResultBol As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DeletedCount As Integer = 0
        Try
            Cn.Open()
            Dim Mytransaction As SqlTransaction = Cn.BeginTransaction()
            Dim OBJ_PR_InvoiceReturnD As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnD(Mytransaction, Cn)
            Dim OBJ_WH_OutputDocD As New ERP_DatabaseLayer.Warehouse.WH_OutputDocD(Mytransaction, Cn)

            ' All selected rows are deleted in one transaction. For example, if three rows are
            ' selected and the second fails, DeletedCount is 1 but nothing is committed. The grid
            ' then moves to the failing row, the error is shown, and the grid is not refilled.
            For Each selectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim PR_InvoiceReturnD_RowID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectedItem.GetRow.Cells("RowID").Value, -1))

                If Not (OBJ_PR_InvoiceReturnD.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(PR_InvoiceReturnD_RowID, -1)))) Then
                    GridEX1.MoveTo(selectedItem.GetRow())
                    Exit Try
                End If

                ' Finds the warehouse output detail tied to this return detail. A result of -1
                ' means there is none, and then only the return detail is removed.
                Dim WH_OutputDocD_RowID As Int64 = OBJ_WH_OutputDocD.Get_RowID(2, PR_InvoiceReturnD_RowID, True)
                If Not (WH_OutputDocD_RowID = -1) Then
                    If Not (OBJ_WH_OutputDocD.Delete_(WH_OutputDocD_RowID)) Then Exit Try
                End If

                DeletedCount = DeletedCount + 1
                ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint while the loop keeps the UI thread busy.
                My.Application.DoEvents()
            Next


            ' The accounting document is rebuilt once after all deletions, so it reflects the
            ' remaining details.
            Dim OBJ As New ERP_DatabaseLayer.General.GN_AppSetting()
            Dim isAutoDoc As Boolean = OBJ.Get_IsAC_AutoDoc_PR()
            If (isAutoDoc) Then
                Dim OBJ_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Mytransaction, Cn)
                If Not (OBJ_AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH, ERP_Common.Enums.GN_Fix_Systems.Purchase)) Then Exit Try
            End If

            Mytransaction.Commit()
            ResultBol = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        ' The grid is refilled and the count reported only when the transaction committed and at
        ' least one row was deleted. The progress bar is hidden in every case.
        If (ResultBol) Then
            If (DeletedCount > 0) Then
                Call Fill_Grid()
                Msg.Info("تعداد " + DeletedCount.ToString() + " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

#End Region

End Class
