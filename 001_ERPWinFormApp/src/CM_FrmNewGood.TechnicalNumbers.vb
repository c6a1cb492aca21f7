' Manages the grid of technical-number header records that belong to the good shown on this form.
' It loads the rows for this good's RowID_ and tries to keep the same row selected after each
' reload. It opens a modal child form to add, edit or view one record, and deletes the selected
' rows in a single transaction while a progress bar tracks them. Double-clicks pick view or edit
' mode based on this form's own FormMode_. It also applies a common style to the form's four
' grids.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.CommodityManagement

Partial Public Class CM_FrmNewGood
    Inherits System.Windows.Forms.Form


#Region "GridEX_CM_GoodMeasureUnits"
    ''' <summary>
    ''' Follows the same rule as the technical-number grid: in view mode a double-click only opens
    ''' the record for viewing, otherwise it opens the record for editing.
    ''' </summary>
    Private Sub GridEX_CM_GoodMeasureUnits_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX_CM_GoodMeasureUnits.RowDoubleClick
        If FormMode_ = Enums.FrmNewEditModes.ViewMode Then ShowViewForm_CM_GoodMeasureUnits() Else ShowEditForm_CM_GoodMeasureUnits()
    End Sub
#End Region

#Region "GridEX_CM_GoodTechnicalNoH"
    Public Sub Fill_Grid_CM_GoodTechnicalNoH()
        ' The current RowID must be captured before DataSource is replaced, because rebinding
        ' resets the grid's current row. The Find call below uses that value to select the same
        ' record again.
        Set_current_RowID_CM_GoodTechnicalNoH()
        Dim db As New CM_GoodTechnicalNoH
        Dim dt As DataTable
        ' Loads only the rows of the good whose id is in RowID_.
        dt = db.Select_All(RowID_, "")

        GridEX_CM_GoodTechnicalNoH.DataSource = dt
        '--------------------------------------------------------------------------------------------------------
        GridEX_CM_GoodTechnicalNoH.Find(GridEX_CM_GoodTechnicalNoH.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID_CM_GoodTechnicalNoH, -1, 1)
    End Sub
    ''' <summary>
    ''' تعیین ردیف جاری گرید
    ''' </summary>
    Private Sub Set_current_RowID_CM_GoodTechnicalNoH()
        ' Starts at -1, so when there is no valid current row the later Find looks for RowID -1.
        current_RowID_CM_GoodTechnicalNoH = -1
        '---------------------------------------------
        If GridEX_CM_GoodTechnicalNoH.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX_CM_GoodTechnicalNoH.CurrentRow) Then Exit Sub
        '---------------------------------------------
        If GridEX_CM_GoodTechnicalNoH.CurrentRow.RowIndex < 0 Then Exit Sub
        '---------------------------------------------
        current_RowID_CM_GoodTechnicalNoH = _
            Convert.ToInt64(GetNumericValue(GridEX_CM_GoodTechnicalNoH.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    ''' <summary>
    ''' نمایش فرم بعنوان رکورد جدید
    ''' </summary>
    Private Sub ShowNewForm_CM_GoodTechnicalNoH()
        Dim frm As New CM_FrmNewGoodTechnicalNoH
        With frm
            ' The new record is linked to this form's good through its RowID_.
            .CM_Good_ID_ = RowID_
            ' The child form gets a reference to this form in CalledForm_.
            .CalledForm_ = Me
            .ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' نمایش فرم ویرایش
    ''' </summary>
    Private Sub ShowEditForm_CM_GoodTechnicalNoH()
        ' These guards stop the child form from opening when no real row is current, for example
        ' on an empty grid.
        If GridEX_CM_GoodTechnicalNoH.RowCount = 0 Then Exit Sub
        If GridEX_CM_GoodTechnicalNoH.CurrentRow Is Nothing Then Exit Sub
        If GridEX_CM_GoodTechnicalNoH.CurrentRow.RowIndex < 0 Then Exit Sub
        '-----------------------------------------------------------------------------
        Dim frm As New CM_FrmNewGoodTechnicalNoH
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditMode
            ' The child form loads the record by this id. It is -1 when the cell has no numeric
            ' value.
            .RowID_ = _
                Convert.ToInt64(GetNumericValue(GridEX_CM_GoodTechnicalNoH.CurrentRow.Cells("RowID").Value, -1))

            .ShowDialog()
            .Dispose()

        End With
    End Sub
    ''' <summary>
    ''' نمایش فرم نمایش اطلاعات
    ''' </summary>
    Private Sub ShowViewForm_CM_GoodTechnicalNoH()
        ' Uses the same guards as the edit path, but the child form opens in ViewMode.
        If GridEX_CM_GoodTechnicalNoH.RowCount = 0 Then Exit Sub
        If GridEX_CM_GoodTechnicalNoH.CurrentRow Is Nothing Then Exit Sub
        If GridEX_CM_GoodTechnicalNoH.CurrentRow.RowIndex < 0 Then Exit Sub
        '-----------------------------------------------------------------------------
        Dim frm As New CM_FrmNewGoodTechnicalNoH
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewMode
            .RowID_ = _
                Convert.ToInt64(GetNumericValue(GridEX_CM_GoodTechnicalNoH.CurrentRow.Cells("RowID").Value, -1))

            .ShowDialog()
            .Dispose()

        End With
    End Sub
    ''' <summary>
    ''' انجام عملیات حذف یک یا چند رکورد گرید
    ''' </summary>
    Private Sub DeleteRecord_CM_GoodTechnicalNoH()
        Dim n As Integer
        ' Uses the rows the user selected, not the current row, so several records can be deleted
        ' in one call.
        n = GridEX_CM_GoodTechnicalNoH.SelectedItems.Count
        '--------------------------------------------------------------------------------------------------------------
        If n = 0 Then Exit Sub
        '--------------------------------------------------------------------------------------------------------------
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") _
            = MsgBoxResult.No _
        Then Exit Sub
        '--------------------------------------------------------------------------------------------------------------
        Dim IsSuccessfull As Boolean = False
        ' Clears any earlier error so that only a failure from this run is reported.
        Err_.ClearErr()

        Dim Conn As New SqlClient.SqlConnection(CnString)
        Dim nDeletedRows As Integer = 0
        With ProgressBarItem1
            .Visible = True
            ' Each successful delete moves the bar one step, so a full run reaches n.
            .Maximum = n
            .Minimum = 0
            .Value = 0
        End With
        Try
            Conn.Open()
            Dim Tr As SqlTransaction
            ' All deletes share this one transaction and are committed together at the end, or not
            ' at all.
            Tr = Conn.BeginTransaction

            Dim db As New CM_GoodTechnicalNoH(Tr, Conn)
            For Each itm As Janus.Windows.GridEX.GridEXSelectedItem In GridEX_CM_GoodTechnicalNoH.SelectedItems
                Dim rowID As Long = _
                    Convert.ToInt64(GetNumericValue(itm.GetRow().Cells("RowID").Value, -1))
                If db.Delete_(Convert.ToInt64(GetNumericValue(rowID, -1))) Then
                    nDeletedRows += 1
                Else
                    ' When a delete fails, the grid moves to the failing row and Exit Try skips
                    ' Commit. For example, with 3 rows selected and the second failing,
                    ' nDeletedRows is 1, but that first delete is discarded. IsSuccessfull stays
                    ' False, so the error is shown.
                    Me.GridEX_CM_GoodTechnicalNoH.MoveTo(itm.GetRow)
                    Exit Try
                End If
                '-----------------------------------
                ProgressBarItem1.Value += 1
                ' Lets the progress bar repaint during a long loop on the UI thread.
                My.Application.DoEvents()
            Next
            Tr.Commit()
            IsSuccessfull = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' This runs on every path because the Catch keeps any exception in Err_. Closing the
        ' connection without Commit discards the open transaction.
        If Conn.State = ConnectionState.Open Then Conn.Close()

        If IsSuccessfull Then
            ' The grid is reloaded only when something was actually deleted, and the count shown
            ' is the number of committed deletes.
            If nDeletedRows > 0 Then
                Fill_Grid_CM_GoodTechnicalNoH()
                WelmeviaLibrary.Msg.Info("تعداد " & nDeletedRows.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ' The progress bar is hidden on both the success path and the failure path.
        Me.ProgressBarItem1.Visible = False
    End Sub
    '-----------------------------------------------------------------
    Private Sub btnAdd_CM_GoodTechnicalNoH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd_CM_GoodTechnicalNoH.Click
        ShowNewForm_CM_GoodTechnicalNoH()
    End Sub

    Private Sub btnEdit_CM_GoodTechnicalNoH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit_CM_GoodTechnicalNoH.Click
        ShowEditForm_CM_GoodTechnicalNoH()
    End Sub

    Private Sub btnView_CM_GoodTechnicalNoH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnView_CM_GoodTechnicalNoH.Click
        ShowViewForm_CM_GoodTechnicalNoH()
    End Sub

    Private Sub btnDelete_CM_GoodTechnicalNoH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete_CM_GoodTechnicalNoH.Click
        DeleteRecord_CM_GoodTechnicalNoH()
    End Sub


    Private Sub GridEX_CM_GoodTechnicalNoH_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX_CM_GoodTechnicalNoH.KeyDown
        ' Home and End jump to the first or last row, and only when the grid has rows.
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX_CM_GoodTechnicalNoH.RowCount > 0 Then
                    GridEX_CM_GoodTechnicalNoH.MoveFirst()
                End If
            Case Keys.End
                If GridEX_CM_GoodTechnicalNoH.RowCount > 0 Then
                    GridEX_CM_GoodTechnicalNoH.MoveLast()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' A double-click opens the record in edit mode, or in view mode when this form is in view mode.
    ''' </summary>
    Private Sub GridEX_CM_GoodTechnicalNoH_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX_CM_GoodTechnicalNoH.RowDoubleClick
        If FormMode_ = Enums.FrmNewEditModes.ViewMode Then ShowViewForm_CM_GoodTechnicalNoH() Else ShowEditForm_CM_GoodTechnicalNoH()
    End Sub
#End Region

#Region "LoadSettings SaveSettings"

    ''' <summary>
    ''' Applies the shared style to each of the form's grids.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX_CM_GoodCodes)
            ClsGeneral.SetDatagridviewStyle(GridEX_CM_GoodComponents)
            ClsGeneral.SetDatagridviewStyle(GridEX_CM_GoodMeasureUnits)
            ClsGeneral.SetDatagridviewStyle(GridEX_CM_GoodTechnicalNoH)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "SetUserAccess"
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
