' Holds the helper routines and button handlers for the pre-invoice header form: filling the
' document number and expiration date, saving discount, tax and purchase-order links, and opening
' or deleting detail rows. Each database write opens its own connection and transaction, commits
' only when every data-layer call returns True, then closes the connection and shows Err_ on
' failure. Linking a purchase order updates the header and copies that order's lines into detail
' rows inside one transaction. Deleting refreshes the grid through Fill_Grid only after a commit
' that removed at least one row.
Imports System.data
Imports System.Data.SqlClient
Imports System.Math
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.Common.Dialogs
Imports Janus.Windows.Common
Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports DORSATOR
Imports MelriRia
Imports ERP_DatabaseLayer.Purchase
Imports ERP_DatabaseLayer.General

Partial Public Class PR_FrmNewBeforeInvoiceH
    Inherits System.Windows.Forms.Form

#Region "Utilities"
    ''' <summary>
    ''' Any exception from the data layer is swallowed, so the textbox simply keeps whatever text it
    ''' had before.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim db As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH
            Me.txtDocNo.Text = db.Get_New_DocNo.ToString
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Calc_And_Show_ExpirationDate()
        Try
            ' Cleared first so that an invalid date or day count leaves the field empty instead of
            ' showing an older result.
            Me.txtExpirationDate.Text = ""
            ' A non-empty result from Test_Date means the entered Farsi date cannot be used, so
            ' nothing is calculated.
            If FarsiDate.Test_Date(Me.ucFDate.Value) <> "" Then
                Exit Sub
            End If
            Dim ExpirationDate As Date
            ' Non-numeric text falls back to -1, which is treated as "no value"; a typed -1 stops
            ' the calculation the same way.
            Dim ExpirationDays As Integer = CType(WelmeviaValidation.GetNumericValue(Me.txtExpirationDays.Text, -1), Integer)
            If ExpirationDays = -1 Then Exit Sub
            ' The date is converted to Gregorian, the days are added, and the result is converted
            ' back to Farsi, e.g. 30 days added to the entered date.
            Dim FDate_ As Date = CType(FarsiDate.En_Date(Me.ucFDate.Value), Date)
            ExpirationDate = DateAdd(DateInterval.Day, ExpirationDays, FDate_)
            Me.txtExpirationDate.Text = FarsiDate.Fa_Date(ExpirationDate)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs a single update inside its own transaction; if Update_Discount returns False, Exit Try
    ''' skips the commit and result stays False.
    ''' </summary>
    Private Function UPDATE_Discount(ByVal DiscountPercent_ As Decimal, DiscountTot_ As Decimal) As Boolean
        Dim result As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlConnection(CnString)
        Try
            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction
            Dim db As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH(tr, cn)
            If Not db.Update_Discount(Me.RowID_, DiscountPercent_, DiscountTot_) Then
                Exit Try
            End If
            tr.Commit()
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' Closing the connection without a commit also discards the uncommitted transaction, so a
        ' failed update leaves the header unchanged.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        If Not result Then
            Err_.MsgErr()
        End If
        Return result
    End Function
    ''' <summary>
    ''' Follows the same connection, transaction and error pattern as UPDATE_Discount, but for the
    ''' tax fields.
    ''' </summary>
    Private Function UPDATE_Tax(ByVal TaxPercent_ As Decimal, TaxTot_ As Decimal) As Boolean
        Dim result As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlConnection(CnString)
        Try
            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction
            Dim db As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH(tr, cn)
            If Not db.Update_Tax(Me.RowID_, TaxPercent_, TaxTot_) Then
                Exit Try
            End If
            tr.Commit()
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        If Not result Then
            Err_.MsgErr()
        End If
        Return result
    End Function
    ''' <summary>
    ''' The header link and all copied detail rows share one transaction, so either all of them are
    ''' saved or none are.
    ''' </summary>
    Private Function UPDATE_PR_PurchaseOrderH_ID(ByVal PR_PurchaseOrderH_ID_ As Long) As Boolean
        Dim result As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlConnection(CnString)
        Dim tr As SqlTransaction
        Dim dt As DataTable
        Try
            cn.Open()
            tr = cn.BeginTransaction
            Dim db_BeforeInvoiceH As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH(tr, cn)
            Dim db_BeforeInvoiceD As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(tr, cn)
            Dim db_PR_PurchaseOrderD As New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD(tr, cn)

            If Not db_BeforeInvoiceH.Update_PR_PurchaseOrderH_ID(Me.RowID_, PR_PurchaseOrderH_ID_) Then Exit Try

            dt = db_PR_PurchaseOrderD.Select_All(PR_PurchaseOrderH_ID_, "")

            For i As Integer = 0 To dt.Rows.Count - 1

                ' Each order line becomes a detail row carrying its good, technical number, unit
                ' and quantity, with missing values turned into -1 and a fresh unique identifier
                ' per row; any failed insert exits before the commit.
                If Not db_BeforeInvoiceD.Insert_(Me.RowID_, CLng(WelmeviaValidation.GetNumericValue(dt.Rows(i)("CM_Good_ID"), -1)), WelmeviaValidation.GetNumericValue(dt.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), CLng(WelmeviaValidation.GetNumericValue(dt.Rows(i)("CM_MeasureUnit_ID"), -1)), -1, 2, 2, _
                0, 0, 0, 0, WelmeviaValidation.GetNumericValue(dt.Rows(i)("Quantity"), -1), 0, "", Functions.Get_UniqueIdentifier().ToString) Then Exit Try

            Next

            tr.Commit()
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        If Not result Then Err_.MsgErr()
        Return result

    End Function
    ''' <summary>
    ''' Builds a label reading "purchase order number &lt;DocNo&gt; dated &lt;FDate&gt;"; if no
    ''' order row is found, the label keeps its previous text.
    ''' </summary>
    Private Sub Show_PR_PurchaseOrderH_Info(PR_PurchaseOrderH_ID_ As Long)
        Dim result As Boolean = False
        Err_.ClearErr()
        Try
            Dim db As New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderH
            Dim dt As New DataTable
            dt = db.Select_By_RowID(PR_PurchaseOrderH_ID_)
            If dt.Rows.Count > 0 Then

                Dim FDate_ As String = WelmeviaValidation.GetStringValue(dt.Rows(0)("FDate"), "")
                Dim DocNo_ As String = WelmeviaValidation.GetStringValue(dt.Rows(0)("DocNo"), "")
                txtPR_PurchaseOrderH_Info.Text = "سفارش خرید شماره " & DocNo_ & " بتاریخ " & FDate_
            End If
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Not result Then
            Err_.MsgErr()
        End If
    End Sub
    Private Sub Set_WorkflowMode()
        If Me.WorkflowMode Then
            ' In workflow mode saving the header waits for the new or edit header button. In new
            ' mode the load has pressed it already.
            If Me.FormMode_ <> ERP_Common.Enums.FrmNewEditModes.NewMode Then Me.btnSaveHeader.Enabled = False
        End If
    End Sub
#End Region
#Region "Setting"
    ''' <summary>
    ''' Applies the shared grid style; any error is ignored, so the grid keeps its default look.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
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
#Region "Buttons & ToolStrip"
    ''' <summary>
    ''' Opens the detail form modally for a new row under this header; Using disposes it once the
    ''' dialog closes.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Using frm As New PR_FrmNewBeforeInvoiceD
        With frm
            .CalledForm_ = Me
            .PR_BeforeInvoiceH_ID_ = Me.RowID_
            .ShowDialog()
        End With
        End Using
    End Sub
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' These checks ensure a real data row is selected before its RowID is read.
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If Me.GridEX1.CurrentRow Is Nothing Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As PR_FrmNewBeforeInvoiceD
        ' An empty or non-numeric RowID cell becomes -1.
        Dim RowID_ As Long = CType(WelmeviaValidation.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
        frm = New PR_FrmNewBeforeInvoiceD
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = RowID_
            .ShowDialog()
            ' Disposed explicitly because this form is not wrapped in a Using block.
            .Dispose()
        End With
    End Sub
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If Me.GridEX1.CurrentRow Is Nothing Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' Same row checks as editing, but the detail form is opened in View mode.
        Using frm As New PR_FrmNewBeforeInvoiceD
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = CType(WelmeviaValidation.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
            .ShowDialog()
        End With
        End Using

    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    Private Sub DeleteRecord()
        ' Stops here when GN_Validation.CanDelete(True) returns False.
        If Not General.GN_Validation.CanDelete(True) Then
            Exit Sub
        End If
        ' The selection count also sets the progress bar's maximum.
        Dim cnt As Integer = Me.GridEX1.SelectedItems.Count
        If cnt = 0 Then Exit Sub
        ' Asks "Are you sure you want to delete the selected records?" with the title "Delete
        ' confirmation".
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim result As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlConnection(CnString)
        Dim DeletedRecordCount As Integer = 0
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = cnt
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction
            Dim db As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(tr, cn)
            Dim RowID_ As Long

            ' All deletes share one transaction; on the first failure the grid moves to the
            ' failing row and the loop exits without a commit, so none of the deletions persist
            ' even though DeletedRecordCount already counted the earlier ones.
            For Each row As GridEXSelectedItem In Me.GridEX1.SelectedItems
                RowID_ = CType(WelmeviaValidation.GetNumericValue(row.GetRow.Cells("RowID").Value, -1), Long)
                If db.Delete_(CLng(WelmeviaValidation.GetNumericValue(RowID_, -1))) Then
                    DeletedRecordCount += 1
                Else
                    Me.GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If
                Me.ProgressBarItem1.Value += 1
                ' Lets the progress bar repaint while the loop is running.
                My.Application.DoEvents()
            Next
            tr.Commit()
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        ' The grid is reloaded and the message "N records were deleted" is shown only after a
        ' commit that removed at least one row.
        If result Then
            If DeletedRecordCount > 0 Then
                Call Fill_Grid()
                Msg.Info("تعداد " & DeletedRecordCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ' Runs on every path past the confirmation, so the bar never stays visible.
        Me.ProgressBarItem1.Visible = False
    End Sub
#End Region

End Class
