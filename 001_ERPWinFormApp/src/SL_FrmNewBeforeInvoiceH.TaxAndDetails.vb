' Handles the detail-line grid and the tax update for the header record held in RowID_. Add, edit
' and view open SL_FrmNewBeforeInvoiceD modally, passing this form and either the header ID or the
' selected line's RowID. Deletion and the tax update each open their own connection and
' transaction through the ERP_DatabaseLayer sale classes, commit only when every step succeeds,
' and report failures through PublicVariables.Err_, which is cleared before each attempt. After a
' committed delete the grid is refilled with Fill_Grid.
Imports ERP_Common

Partial Public Class SL_FrmNewBeforeInvoiceH
    Inherits System.Windows.Forms.Form

    'Workflow Variables

#Region "My Functions"

    ''' <summary>
    ''' Writes the tax percent and total for header RowID_ in one transaction and returns True only
    ''' after the commit; otherwise it shows the recorded error and returns False, including when
    ''' Update_Tax returns False without throwing.
    ''' </summary>
    Private Function UPDATE_Tax(ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal) As Boolean
        Dim RetVal As Boolean = False

        ' Clearing first keeps an earlier error description from being shown for this call.
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim trn As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim db As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH(trn, Cn)
            ' The tax update is committed only when it reports success.
            If db.Update_Tax(RowID_, TaxPercent_, TaxTot_) Then
                trn.Commit()
                RetVal = True
            End If
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed whether or not the commit happened, and a failed update is
        ' never committed.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If RetVal = False Then PublicVariables.Err_.MsgErr()
        Return RetVal
    End Function

    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            ' Only header saving is locked in workflow mode, and not in NewMOD mode, where the load
            ' pressed the new-header button. Line add, edit and delete stay available.
            If FormMode_ <> Enums.FrmNewEditModes.NewMOD Then btnSaveHeader.Enabled = False
        End If
    End Sub

    Private Sub LoadSettings()

        Try
            ' Styling errors are caught and ignored, so grid setup does not stop the form from
            ' loading.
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

#End Region

    ''' <summary>
    ''' Opens the detail form for a new line under this header; no FormMode_ is set, so the detail
    ''' form keeps its own default mode. Dispose runs once the modal dialog closes.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim FrmD As New SL_FrmNewBeforeInvoiceD
        With FrmD
            .CalledForm_ = Me
            .SL_BeforeInvoiceH_ID_ = RowID_
            .ShowDialog()
            .Dispose()


        End With

    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click

        ' Edit needs a current row: an empty grid, no current row or a negative row index leaves
        ' nothing to edit.
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim SelectedID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1)
        Dim FrmD As New SL_FrmNewBeforeInvoiceD

        With FrmD

            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
            .RowID_ = SelectedID_
            .ShowDialog()
            .Dispose()


        End With
    End Sub

    Private Sub btnView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnView.Click

        ' Same guards as edit; the detail form opens in ViewOnly mode for the current row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim FrmD As New SL_FrmNewBeforeInvoiceD

        With FrmD

            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewOnly
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1)
            .ShowDialog()
            .Dispose()


        End With
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click

        DeleteRecord()
    End Sub

    Private Sub DeleteRecord()

        ' Deletion works on all selected rows, not just the current one; with none selected
        ' nothing happens.
        Dim totRecord As Integer = GridEX1.SelectedItems.Count
        If totRecord = 0 Then
            Exit Sub
        End If


        Dim Msg As MsgBoxResult = WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        ' Any answer other than No goes ahead with the delete.
        If Msg = vbNo Then Exit Sub

        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim dbConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim TotDeleted As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = totRecord
            .Minimum = 0
            .Value = 0
        End With
        ' The grid and delete button are disabled during the loop because DoEvents lets the user
        ' interact, and Finally restores their earlier states.
        Dim GridEnabled As Boolean = GridEX1.Enabled
        Dim DeleteEnabled As Boolean = btnDelete.Enabled
        GridEX1.Enabled = False
        btnDelete.Enabled = False
        Try
            dbConnection.Open()
            Dim trn As SqlClient.SqlTransaction = dbConnection.BeginTransaction
            Dim db As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceD(trn, dbConnection)

            For Each Item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowId As Long
                RowId = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Item.GetRow.Cells.Item("RowID").Value, -1)

                ' Example: with three rows selected and the second failing, the grid moves to that
                ' row and Exit Try skips the commit, so result stays False, the first deletion is
                ' left uncommitted and the error is shown.
                If db.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowId, -1)) = True Then
                    TotDeleted = TotDeleted + 1
                Else
                    GridEX1.MoveTo(Item.GetRow())
                    Exit Try
                End If
                ' The progress bar advances only for rows that were deleted.
                ProgressBarItem1.Value += 1
                My.Application.DoEvents()
            Next
            trn.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            GridEX1.Enabled = GridEnabled
            btnDelete.Enabled = DeleteEnabled
        End Try
        If dbConnection.State = ConnectionState.Open Then dbConnection.Close()
        ' The grid is refilled and the count reported only after a commit.
        If result = True Then
            If TotDeleted > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " + TotDeleted.ToString + " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub


End Class
