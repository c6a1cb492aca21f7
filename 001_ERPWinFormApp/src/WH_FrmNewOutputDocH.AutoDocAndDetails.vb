' Lists and edits the lines of an outgoing warehouse document and links the document header to a
' source document. The grids show the document's lines. The buttons open the line entry forms or
' delete the selected lines. When a source document ID is set, UPDATE_AutoDocID writes it to the
' header and, for sale invoice or purchase return headers, copies that source's lines into the
' document inside one SQL transaction. Show_AutoDocID_Info writes a caption naming the source.
' Errors are collected in PublicVariables.Err_, which is cleared at the start and shown once at
' the end, and the form's RowID_ is the header key used throughout.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer
Imports System.Linq

Partial Public Class WH_FrmNewOutputDocH
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows in GridEX2 the lines tied to the row selected in GridEX1. With no rows or no current
    ''' row the key stays -1, and the query still runs with that key.
    ''' </summary>
    Public Sub Fill_Grid_2()
        Try
            Dim CurrentRowID As Long = -1
            If GridEX1.RowCount > 0 AndAlso Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex >= 0 Then
                CurrentRowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            End If
            Dim WH_OutputDocD_DB As New Warehouse.WH_OutputDocD
            ' On failure the second grid is cleared and the error is shown.
            GridEX2.DataSource = WH_OutputDocD_DB.Select_All_2(CurrentRowID, "")
        Catch ex As Exception
            GridEX2.DataSource = Nothing
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the header update and every copied line succeed and the transaction
    ''' is committed. The header type is read through the same transaction before the update. Types
    ''' 1 and 12 only update the header.
    ''' </summary>
    Private Function UPDATE_AutoDocID(ByVal AutoDocID_ As Long) As Boolean
        Dim Res_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn = New SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Tr = Cn.BeginTransaction

            Dim Obj = New Warehouse.WH_OutputDocH(Tr, Cn)

            Dim OutputDocHType_ID As Integer = Obj.Get_WH_Fix_OutputDocHType_ID(RowID_)

            If Obj.Update_AutoDocID(RowID_, AutoDocID_) Then

                Select Case OutputDocHType_ID
                    Case 1 'Warehouse.WH_Fix_OutputDocHType.OutputWithoutRefrence
                    Case 12 'Warehouse.WH_Fix_OutputDocHType.OutputFromProduction

                    Case 13 'Warehouse.WH_Fix_OutputDocHType.OutputFromSaleInvoice
                        Dim ObjOutputDocD = New Warehouse.WH_OutputDocD(Tr, Cn)
                        Dim ObjSLInvoiceD = New Sale.SL_InvoiceD(Tr, Cn)
                        ' Each sale invoice line becomes one output line, copying good, technical
                        ' number, unit, quantity and unit price, with missing values read as -1.
                        ' The fixed slots get -1 or an empty string, and each line gets a fresh
                        ' unique identifier. For example, an invoice with three lines makes three
                        ' Insert_ calls; if the second returns False, Exit Try skips the commit
                        ' and Res_ stays False.
                        Dim Dt = ObjSLInvoiceD.Select_All(AutoDocID_, "")
                        For i As Integer = 0 To Dt.Rows.Count - 1
                            If Not ObjOutputDocD.Insert_(RowID_, WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("CM_Good_ID"), -1), WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), _
                                                        WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("CM_MeasureUnit_ID"), -1), _
                                                        -1, -1, _
                                                        WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("Quantity"), -1), _
                                                        WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("UnitPrice"), -1), -1, "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString) Then Exit Try
                        Next

                    Case 2 'Warehouse.WH_Fix_OutputDocHType.OutputFromPurchaseReturn
                        Dim ObjOutputDocD = New Warehouse.WH_OutputDocD(Tr, Cn)
                        Dim ObjPurchaseReturnD = New Purchase.PR_InvoiceReturnD(Tr, Cn)
                        ' Same copy as the sale invoice case, but the lines are read from the
                        ' purchase return.
                        Dim Dt = ObjPurchaseReturnD.Select_All(AutoDocID_, "")
                        For i As Integer = 0 To Dt.Rows.Count - 1
                            If Not ObjOutputDocD.Insert_(RowID_, WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("CM_Good_ID"), -1), WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), _
                                                        WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("CM_MeasureUnit_ID"), -1), _
                                                        -1, -1, _
                                                        WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("Quantity"), -1), _
                                                        WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("UnitPrice"), -1), -1, "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString) Then Exit Try
                        Next

                End Select

                ' Reached only when the header update returned True and no insert failed, so the
                ' header and its copied lines are committed together.
                Tr.Commit()
                Res_ = True
            End If
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            ' Closes the connection on success, on an early exit and on an exception alike.
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Not Res_ Then PublicVariables.Err_.MsgErr()
        Return Res_

    End Function

    ''' <summary>
    ''' Fills txtAutoDocID_Info with the number and date of the source for sale invoice (13) and
    ''' purchase return (2) headers. Other types, and a source with no rows, leave the text
    ''' unchanged.
    ''' </summary>
    Private Sub Show_AutoDocID_Info(ByVal AutoDocID_ As Long)
        Dim Res_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim ObjWH_OutputDocH As New Warehouse.WH_OutputDocH
        ' Read before the Try, so an exception here goes to the caller instead of into Err_.
        Dim OutputDocHType_ID As Integer = ObjWH_OutputDocH.Get_WH_Fix_OutputDocHType_ID(RowID_)
        Try
            Select Case OutputDocHType_ID
                Case 1 'Warehouse.WH_Fix_OutputDocHType.OutputWithoutRefrence
                Case 12 'Warehouse.WH_Fix_OutputDocHType.OutputFromProduction
                Case 13 ' Warehouse.WH_Fix_OutputDocHType.OutputFromSaleInvoice
                    Dim ObjSL_InvoiceH As New Sale.SL_InvoiceH
                    Dim Dt As New DataTable
                    Dt = ObjSL_InvoiceH.Select_By_RowID(AutoDocID_)
                    If Dt.Rows.Count > 0 Then
                        Dim FDate As String = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("FDate"), "")
                        Dim DocNo As String = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("DocNo"), "")
                        txtAutoDocID_Info.Text = "فاکتور فروش شماره " & DocNo & " بتاریخ " & FDate
                    End If
                Case 2 'Warehouse.WH_Fix_OutputDocHType.OutputFromPurchaseReturn
                    Dim Obj As New Purchase.PR_InvoiceReturnH
                    Dim Dt As New DataTable
                    Dt = Obj.Select_By_RowID(AutoDocID_)
                    If Dt.Rows.Count > 0 Then
                        Dim FDate As String = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("FDate"), "")
                        Dim DocNo As String = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("DocNo"), "")
                        txtAutoDocID_Info.Text = "فاکتور برگشت از خرید شماره " & DocNo & " بتاریخ " & FDate
                    End If
            End Select
            ' Set whenever the Select finishes, so MsgErr runs only after an exception.
            Res_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Not Res_ Then PublicVariables.Err_.MsgErr()
    End Sub


    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            ' In workflow mode saving the header waits for the new or edit header button. In
            ' Insert mode the load has pressed it already.
            If FormMode_ <> FrmNewEditModes.Insert Then btnSaveHeader.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the shared grid style to both grids. Any error is ignored, so loading goes on.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)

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
    ''' Opens the single line entry form modally for the current header and passes this form as
    ''' CalledForm_.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim C As New WH_FrmNewOutputDocD
        With C
            .CalledForm_ = Me
            .WH_OutputDocH_ID_ = RowID_
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Same as btnAdd_Click, but opens the batch entry form.
    ''' </summary>
    Private Sub btnAdd_Batch_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd_Batch.Click
        Dim C As New WH_FrmNewOutputDocD_Batch
        With C
            .CalledForm_ = Me
            .WH_OutputDocH_ID_ = RowID_
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Needs a current row in GridEX1. That row's RowID is passed so the line form opens it for
    ''' editing.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim C As New WH_FrmNewOutputDocD
        With C
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Same checks as btnEdit_Click, but the line opens in View mode.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim C As New WH_FrmNewOutputDocD
        With C
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .ShowDialog()
        End With
    End Sub


    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Me.DeleteRecord()
    End Sub

    ''' <summary>
    ''' Deletes every line selected in GridEX1 within one transaction and refreshes the grid only if
    ''' all the deletes succeed.
    ''' </summary>
    Private Sub DeleteRecord()
        ' The permission check, an empty selection and a No answer all exit before the progress
        ' bar is shown.
        If Not General.GN_Validation.CanDelete(True) Then Exit Sub
        Dim Cn As SqlConnection
        Dim DeletedCount As Integer
        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim Res_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Cn = New SqlConnection(PublicVariables.CnString)
        DeletedCount = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            Cn.Open()
            Dim Tr = Cn.BeginTransaction
            Dim Obj As New Warehouse.WH_OutputDocD(Tr, Cn)
            ' On the first Delete_ that returns False, the grid moves to that row and the loop is
            ' left without a commit. For example, with five rows selected and the third failing,
            ' two deletes ran but are not committed, Res_ stays False, and the error is shown
            ' instead of the count.
            For Each Item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(Item.GetRow.Cells("RowID").Value, -1)
                If Obj.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then
                    DeletedCount += 1
                Else
                    GridEX1.MoveTo(Item.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint while the loop runs.
                My.Application.DoEvents()
            Next
            Tr.Commit()
            Res_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' Closed outside a Finally block. The Catch takes every exception, so this line is always
        ' reached.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Res_ Then
            ' The refresh and the count message happen only when at least one line was deleted.
            If DeletedCount > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & DeletedCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ' Hidden again after every outcome that showed it.
        ProgressBarItem1.Visible = False
    End Sub

End Class
