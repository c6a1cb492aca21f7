' Lists person-category types for one fixed person type and filters them by the active-status
' combo and by a where clause from two search controls. On load it sets the title and toolbar,
' fills the grid, loads the user controls and restores the saved combo index. Fill_Grid reloads
' the data table, gives a trimmed and captioned copy to the toolbar's report and chart, and
' reselects the previously current row by RowID. Add, edit and view open the entry form with this
' form as its caller. Bulk delete and bulk active-toggle work through the selected rows in one
' transaction and stop at the first failing row.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Msg
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer

Public Class GN_FrmSelectPersonCategoryType

    ''' <summary>
    ''' Holds the RowID of the row that was current before a reload, or -1 when there was none, so
    ''' Fill_Grid can move back to that row afterwards.
    ''' </summary>
    Dim current_RowID As Long = -1

#Region " Properties "
    ''' <summary>
    ''' Result of the latest Select_All; SetFastReportDataTable works on a copy of it, so the grid
    ''' keeps every column.
    ''' </summary>
    Dim dt_ As DataTable = New DataTable
    ''' <summary>
    ''' Set by the caller before Show. It filters Select_All and is passed to the new-record form;
    ''' only 2 to 6 change the title.
    ''' </summary>
    Public GN_Fix_PersonType_ID_ As Long = -1
    Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Any value set before load is replaced in FormLoadEvents; after that, only the search
    ''' controls overwrite it.
    ''' </summary>
    Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
    Dim WhereCondition_ As String = ""
#End Region

#Region " Form Events "

    ''' <summary>
    ''' Saving the combo index here lets LoadSettings restore the same active filter the next time
    ''' the form opens.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The first Escape hides an open search panel and a second Escape closes the form. Each
    ''' shortcut runs only while its toolbar button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    ''' <summary>
    ''' Also fires when LoadSettings restores a different saved index during load, which causes a
    ''' second fill.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_GN_PersonCategoryType.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click always opens edit mode, not view mode.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    ''' <summary>
    ''' Both keys are compared in upper case, so the match ignores case. Each button opens a
    ''' non-modal form for the current row's RowID: btnViewDetails opens the category list and
    ''' btnViewDetails2 opens the category tree.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim current_id As Long = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Select Case e.Column.Key.ToUpper
            Case ("btnViewDetails".ToUpper)
                Dim frm As New GN_FrmSelectPersonCategory()
                With frm
                    .GN_PersonCategoryType_ID_ = current_id
                    .IsShowMaximized = False
                    .Text = "طبقه بندی اشخاص"
                    .Show()
                    .Focus()
                End With
            Case ("btnViewDetails2".ToUpper)
                Dim frm As New GN_FrmPersonCategoryTree()
                With frm
                    .GN_PersonCategoryType_ID_ = current_id
                    .IsShowMaximized = False
                    .Text = "طبقه بندی اشخاص"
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
        ' BringToFront keeps the toggled panel on top of the grid when it is shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' ucWhere1 stays on screen after a search, while ucWhere2 below hides itself once the grid is
    ''' refilled.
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

    ''' <summary>
    ''' Adds every row index to the selection so bulk delete or update can act on all rows. Errors
    ''' are swallowed, and Finally re-enables the button even if adding fails.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub

    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
#End Region

#Region " Private Methods "

    Private Sub FormLoadEvents()
        ' The order matters: the title and the person-type filter are set before the first fill,
        ' and LoadSettings runs last, so restoring the combo can trigger a refill. UniqName
        ' includes the user's RowID, so the toolbar keys its data per user.
        If IsShowMaximized_ Then WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        SET_FormMode_GN_Fix_PersonType_ID()
        ' Resets to an always-true clause so the first fill is not narrowed by any earlier search.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' The first Select leaves the title unchanged for values outside 2 to 6. For example, the
    ''' default -1 keeps the designer title, while 4 gives the personnel title.
    ''' </summary>
    Private Sub SET_FormMode_GN_Fix_PersonType_ID()
        Select Case GN_Fix_PersonType_ID_
            Case 2 To 6
            Case Else
                Exit Sub
        End Select
        Select Case GN_Fix_PersonType_ID_
            Case 4
                Me.Text = "انواع طبقه بندی پرسنل"
            Case 3
                Me.Text = "انواع طبقه بندی فروشندگان"
            Case 5
                Me.Text = "انواع طبقه بندی کارپردازها"
            Case 2
                Me.Text = "انواع طبقه بندی مشتریها"
            Case 6
                Me.Text = "انواع طبقه بندی واسطه های فروش"
        End Select
    End Sub

    ''' <summary>
    ''' The current RowID is captured before the data source is replaced. The combo's SelectedIndex
    ''' is cast straight to IsActive, so the item order must match the enum values. If the saved row
    ''' no longer exists, or the RowID is -1, Find matches nothing.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim dbl As New ERP_DatabaseLayer.General.GN_PersonCategoryType
        dt_ = dbl.Select_All(GN_Fix_PersonType_ID_, CType(cboIsActive_GN_PersonCategoryType.SelectedIndex, IsActive), WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so it stays -1 whenever there is no valid current row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy so that removing ID and audit columns does not change the grid's source.
    ''' Item and Remove expect every named column to exist in the Select_All result. The same table
    ''' feeds both the report and the chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dtTemp As DataTable = dt_.Copy
        With dtTemp.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Fix_PersonType_ID")
            .Item("RowName").Caption = "نوع طبقه بندی"
            .Item("GN_Fix_PersonType_ID_N").Caption = "نوع شخص"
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
        UcGridToolBar1.DataTableFastReport = dtTemp
        UcGridToolBar1.DataTableChart = dtTemp
    End Sub

    ''' <summary>
    ''' Only new mode passes the person type, so the new record belongs to this list; edit and view
    ''' pass only the RowID.
    ''' </summary>
    Private Sub ShowNewForm()
        Dim frm As New GN_FrmNewPersonCategoryType()
        With frm
            .GN_Fix_PersonType_ID_ = GN_Fix_PersonType_ID_
            .CalledForm_ = Me
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Does nothing when there is no valid current row, then opens the entry form in edit mode for
    ''' that row's RowID.
    ''' </summary>
    Private Sub ShowEditForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As New GN_FrmNewPersonCategoryType()
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Same guards as ShowEditForm, but opens the entry form in view mode.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As New GN_FrmNewPersonCategoryType()
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected rows one at a time on a shared transaction, with the progress bar's
    ''' maximum set to the selection count. If a delete returns False, the grid moves to that row
    ''' and Exit Try skips Commit, so ok stays False and the error is shown. For example, with 5
    ''' rows selected and the 3rd failing, the 2 earlier deletes are counted but never committed,
    ''' and the grid is not refilled.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim i As Integer = GridEX1.SelectedItems.Count
        If i = 0 Then
            'بدون رکورد
            Exit Sub
        End If
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = Microsoft.VisualBasic.MsgBoxResult.No Then
            Exit Sub
        End If
        Dim ok As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim ManyDeleted As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = i
            .Minimum = 0
            .Value = 0
        End With
        Try
            Dim tr As SqlClient.SqlTransaction
            Dim d As ERP_DatabaseLayer.General.GN_PersonCategoryType
            cn.Open()
            tr = cn.BeginTransaction
            d = New ERP_DatabaseLayer.General.GN_PersonCategoryType(tr, cn)
            For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim current_RowID As Long = GetNumericValue(item.GetRow.Cells("RowID").Value, -1)
                If d.Delete_(GetNumericValue(current_RowID, -1)) = True Then
                    ManyDeleted = ManyDeleted + 1
                Else
                    GridEX1.MoveTo(item.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during the loop.
                My.Application.DoEvents()
            Next
            tr.Commit()
            ok = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try
        ' The connection is closed after the Try block, whether the work was committed or not.
        If cn.State = ConnectionState.Open Then cn.Close()
        If ok = True Then
            ' The grid is refilled and a count reported only when at least one row was processed.
            If ManyDeleted > 0 Then
                Fill_Grid()
                Info("تعداد " & ManyDeleted.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' Uses the same pattern as DeleteRecord, but calls the shared Update_IsActive with the table
    ''' name for each selected RowID. On the first False it moves to that row and stops without
    ''' committing.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        Dim i As Integer = GridEX1.SelectedItems.Count
        If i = 0 Then
            'بدون رکورد
            Exit Sub
        End If
        Dim str As String = ""
        If IsActive__ Then
            str = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            str = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        ' The confirmation text depends on the target state; answering No leaves every row
        ' unchanged.
        If Msg.Question(str, "تغییر وضعیت فعال") = Microsoft.VisualBasic.MsgBoxResult.No Then
            Exit Sub
        End If
        Dim ok As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim ManyUpdate As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = i
            .Minimum = 0
            .Value = 0
        End With
        Try
            Dim tr As SqlClient.SqlTransaction
            Dim d As ERP_DatabaseLayer.SharedSQL.SharedSQL
            cn.Open()
            tr = cn.BeginTransaction
            d = New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr, cn)
            For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim current_RowID As Long = GetNumericValue(item.GetRow.Cells("RowID").Value, -1)
                If d.Update_IsActive("GN_PersonCategoryType", current_RowID, IsActive__) = True Then
                    ManyUpdate = ManyUpdate + 1
                Else
                    GridEX1.MoveTo(item.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            tr.Commit()
            ok = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        If ok = True Then
            If ManyUpdate > 0 Then
                Fill_Grid()
                Info("تعداد " & ManyUpdate.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Errors are swallowed, for example an invalid saved index, so the form still opens with the
    ''' default filter.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_GN_PersonCategoryType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_PersonCategoryType
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_GN_PersonCategoryType = cboIsActive_GN_PersonCategoryType.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
