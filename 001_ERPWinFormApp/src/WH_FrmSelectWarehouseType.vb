' Shows the warehouse types in a grid and lets the user add, edit, view, delete and activate or
' deactivate them, or open the warehouses of one type. Every reload goes through Fill_Grid, which
' reads rows for the active-state combo choice and the current filter fragment, binds them, hands
' a trimmed copy to the toolbar for reports and charts, and puts the cursor back on the previously
' current record. Delete and activation changes run over the grid's selected rows inside one SQL
' transaction. The combo choice is restored from user settings on load and saved again on close.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.General.Functions

Public Class WH_FrmSelectWarehouseType

    ''' <summary>
    ''' RowID of the record that was current before a reload; -1 means there is none to return to.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last table loaded by Fill_Grid; SetFastReportDataTable copies it, so it must be filled
    ''' first.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Filter fragment passed to Select_All. FormLoadEvents overwrites it, so a value set through
    ''' the property before loading does not survive.
    ''' </summary>
    Private WhereCondition_ As String = ""

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The toolbar shortcuts only fire when the matching toolbar button is visible, so hiding a
        ' button also disables its key.
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first closes the floating search panel if it is open; only a second press
                ' closes the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                If Me.UcGridToolBar1.btnNew_Visible Then
                    UcGridToolBar1_Add_Click()
                End If

            Case Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If

            Case Keys.F3
                If Me.UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_WH_WarehouseType.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        ' Falls back to -1 when the cell has no numeric value.
        Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Select Case e.Column.Key.ToUpper

            Case "btnViewDetails".ToUpper
                ' Opens the warehouse list for the clicked type as a separate window that is not
                ' maximized, leaving this form open.
                With New WH_FrmSelectWarehouse
                    .WH_WarehouseType_ID_ = RowID
                    .IsShowMaximized = False
                    .Show()
                    .Focus()
                End With

        End Select
    End Sub

    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        ShowNewForm()
    End Sub

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' ucWhere1 stays on the form after searching, while ucWhere2 is a floating panel that hides
    ''' itself after a search.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Selects every grid row by index. Any exception is swallowed, and Finally re-enables
            ' the button either way.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub

    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub

#Region " Methods "

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With Me.UcGridToolBar1
            ' The toolbar key joins the form name with the current user's RowID, giving each user
            ' a distinct key. The report key uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' A no-op condition beginning with "and", so the first load matches every row regardless
        ' of the search panels.
        WhereCondition_ = "and (1=1)"
        ' The grid is filled before LoadSettings restores the combo index. If the restored index
        ' differs, its SelectedIndexChanged handler reloads the grid a second time.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' Captures the current RowID before the grid is rebound, because rebinding loses the
        ' current row.
        Set_current_RowID()
        Dim WH_WarehouseType_ As New ERP_DatabaseLayer.Warehouse.WH_WarehouseType
        ' The combo's SelectedIndex is cast straight to the IsActive enum, so the combo items must
        ' stay in the same order as the enum values.
        dt_ = WH_WarehouseType_.Select_All(CType(cboIsActive_WH_WarehouseType.SelectedIndex, ERP_Common.Enums.IsActive), WhereCondition_)
        Me.GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Moves to the first row whose RowID equals the saved one. If the previous current row had
        ' RowID 42, the reloaded grid lands on 42 again. With -1, or a record that is now gone or
        ' filtered out, nothing matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub

        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        Dim clone As DataTable
        ' Works on a copy so removing columns does not change the table bound to the grid.
        clone = dt_.Copy

        ' Removes the ID and user-ID columns and gives readable captions to the rest. Each named
        ' column must exist in the Select_All result: Remove throws for an unknown name, and Item
        ' returns Nothing, which then fails on Caption.
        With clone.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowName").Caption = "نوع انبار"
            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"
            .Remove("InsertedBy")
            .Remove("UpdatedBy")
            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"
            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
            .Remove("UniqueIdentifierValue")
        End With

        UcGridToolBar1.DataTableFastReport = clone
        UcGridToolBar1.DataTableChart = clone
    End Sub

    Private Sub ShowNewForm()
        ' Each action checks its own access code; the True argument is passed on every check in
        ' this form.
        If IsAccess(55001, True) = False Then Exit Sub

        With New WH_FrmNewWarehouseType
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        If IsAccess(56001, True) = False Then Exit Sub

        ' The three guards stop the edit when the grid is empty, has no current row, or the
        ' current row is not a data row (negative index).
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The same form class serves new, edit and view. Without a FormMode_ it is opened for a
        ' new record, and CalledForm_ gives it a reference back to this form.
        With New WH_FrmNewWarehouseType
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit_
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New WH_FrmNewWarehouseType
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View_
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If IsAccess(57001, True) = False Then Exit Sub

        ' Works on the selected rows, not the current row; with none selected nothing happens.
        Dim count As Integer = GridEX1.SelectedItems.Count
        If count = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim OK As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim no_item As Integer = 0
        Dim tr As SqlClient.SqlTransaction
        Dim WH_WarehouseType_ As ERP_DatabaseLayer.Warehouse.WH_WarehouseType

        With ProgressBarItem1
            .Visible = True
            .Maximum = count
            .Minimum = 0
            .Value = 0
        End With

        ' All deletions share one transaction. On the first Delete_ that returns False, the grid
        ' moves to that row and Exit Try skips Commit, so OK stays False and the error message is
        ' shown instead of a count.
        Try
            cn.Open()
            tr = cn.BeginTransaction()
            WH_WarehouseType_ = New ERP_DatabaseLayer.Warehouse.WH_WarehouseType(tr, cn)
            Dim RowID As Int64
            For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                RowID = WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)

                ' RowID is already numeric here; passing it through GetNumericValue again leaves
                ' the value unchanged.
                If WH_WarehouseType_.Delete_(CLng(WelmeviaValidation.Validating.GetNumericValue(RowID, -1))) Then
                    no_item += 1
                Else
                    GridEX1.MoveTo(item.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint while the loop runs on the UI thread.
                My.Application.DoEvents()

            Next

            tr.Commit()
            OK = True

        Catch ex As Exception
            ' The exception text is stored so that MsgErr below can show it. ClearErr above
            ' ensures it is not left over from an earlier call.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' Runs whether or not the transaction committed, because the Finally block is empty.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If OK Then
            ' The grid is reloaded only after at least one row changed. With three selected rows
            ' all deleted, the message reports 3.
            If no_item > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & no_item.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        ' Uses the same access code as editing.
        If IsAccess(56001, True) = False Then Exit Sub

        Dim count As Integer = GridEX1.SelectedItems.Count
        If count = 0 Then Exit Sub

        Dim s As String = ""
        ' Only the confirmation text depends on the flag; the update path is the same for both.
        If IsActive__ = True Then
            s = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            s = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If Msg.Question(s, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim OK As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim no_item As Integer = 0
        Dim tr As SqlClient.SqlTransaction
        Dim SharedSQL_ As ERP_DatabaseLayer.SharedSQL.SharedSQL

        With ProgressBarItem1
            .Visible = True
            .Maximum = count
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            tr = cn.BeginTransaction()
            SharedSQL_ = New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr, cn)
            Dim RowID As Int64
            For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                RowID = WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)

                ' Uses the generic active-flag update with the table name passed as text. As in
                ' DeleteRecord, the first False return moves the grid to that row and skips
                ' Commit.
                If SharedSQL_.Update_IsActive("WH_WarehouseType", RowID, IsActive__) Then
                    no_item += 1
                Else
                    GridEX1.MoveTo(item.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()

            Next

            tr.Commit()
            OK = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If OK Then
            If no_item > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & no_item.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    Private Sub LoadSettings()
        Try
            ' Restores the combo index saved by SaveSettings. An invalid stored index throws, and
            ' the exception is swallowed, which also skips the grid styling on the next line.
            cboIsActive_WH_WarehouseType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_WH_WarehouseType
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Runs from FormClosed, so the combo choice is saved each time the form closes.
            ' Failures to save are ignored.
            Settings_cboIsActive.Default.cboIsActive_WH_WarehouseType = cboIsActive_WH_WarehouseType.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
