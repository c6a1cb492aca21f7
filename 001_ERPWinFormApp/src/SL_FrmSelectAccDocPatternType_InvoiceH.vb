' Lists sale-invoice pattern type records in a Janus grid and lets the user open a separate form
' to add, edit or view one, delete the selected rows, switch their active flag, or batch-update
' account tree links. Rows are filtered by the active/inactive combo and by a WHERE fragment that
' the two search controls hand back. Fill_Grid is the single refresh point: it remembers the
' current RowID, reloads the table, rebuilds the report copy and moves back to that row. Load sets
' the default condition before the first fill, and close saves the combo index that load restores.
' Bulk delete and activation each run in one SQL transaction that commits only if every selected
' row succeeds.
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary

Imports ERP_Common
Imports ERP_Common.PublicVariables

Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General

Public Class SL_FrmSelectAccDocPatternType_InvoiceH

#Region "فیلدها"
    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 when there was none;
    ''' Fill_Grid uses it to land on the same record again.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last bound to the grid; SetFastReportDataTable copies it, so it must come from
    ''' Fill_Grid first.
    ''' </summary>
    Private dt_ As DataTable = New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra filter passed to Select_All; the load default "and (1=1)" shows that the value is
    ''' expected to begin with "and".
    ''' </summary>
    Private WhereCondition_ As String = ""
#End Region

#Region "پراپرتی ها"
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
#End Region

#Region "رویدادهای فرم"
    ''' <summary>
    ''' Closing persists the active/inactive choice that LoadSettings reads on the next open.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Keyboard shortcuts for the toolbar actions.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first dismisses the search panel and closes the form only when that panel
                ' is already hidden.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                ' Each shortcut checks the matching toolbar button's visibility, so a hidden
                ' button's action can't be reached from the keyboard.
                If UcGridToolBar1.btnNew_Visible Then
                    UcGridToolBar1_Add_Click()
                End If
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

#End Region

#Region "رویدادهای کنترل های گرید"

    ''' <summary>
    ''' Changing the filter combo reloads at once; Fill_Grid reads the combo's SelectedIndex itself.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_SL_AccDocPatternType_InvoiceH.SelectedIndexChanged
        'برای پر کردن گرید بر مبنای وضعیت فعال / غیر فعال
        Call Fill_Grid()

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
    ''' Double-clicking a row opens it for editing, with the same access check as F2.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

#End Region

#Region "رویدادهای ucGridToolBar"

    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        Call ShowNewForm()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Call DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel and raises it above the grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "رویدادهای ucWhere"

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Same as ucWhere1, but the panel hides itself after applying the filter.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "رویدادهای منوی اصلی فرم"
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Adds each grid row index to the selection; the button is disabled while this runs
            ' and any error is ignored.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        ' Needs access right 66001 plus a selection and a valid current row before the dialog
        ' opens.
        If Functions.IsAccess(66001, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The dialog is modal and gets this record category and this form, and it is disposed once
        ' it closes.
        With New AC_FrmBatchUpdateAccountTree_ForOtherParts
            .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.SL_AccDocPatternType_InvoiceH
            .CalledForm_ = Me
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub

#End Region

#Region "توابع فرم"
    Private Sub FormLoadEvents()
        ' Maximizing depends on IsShowMaximized, which the caller must set before the form loads.
        If Me.IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' Appending the user's RowID keeps toolbar layout settings separate for each user.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' The default condition must be set before the first Fill_Grid, since the search controls
        ' load only after it.
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        Call SetUserAccess()
        ' LoadSettings sets the combo index; if that assignment raises SelectedIndexChanged, the
        ' grid is filled a second time.
        Call LoadSettings()
    End Sub

    ''' <summary>
    ''' Public, so another form holding a reference to this list can refresh it.
    ''' </summary>
    Public Sub Fill_Grid()
        ' The RowID must be captured before the DataSource is replaced, because the current row is
        ' lost when the grid is rebound.
        Call Set_current_RowID()

        Dim SL_AccDocPatternType_InvoiceH_ As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH
        ' The combo's index is cast directly to the IsActive enum, so the order of the combo items
        ' must match the enum's values.
        dt_ = SL_AccDocPatternType_InvoiceH_.Select_All(CType(cboIsActive_SL_AccDocPatternType_InvoiceH.SelectedIndex, ERP_Common.Enums.IsActive), WhereCondition_)
        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()
        ' Moves back to the row with the remembered RowID; when current_RowID is -1 the search
        ' looks for that value instead.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first, so any early exit leaves -1 rather than a stale ID.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A null or non-numeric cell becomes -1 through GetNumericValue.
        current_RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns for reports leaves the grid's bound table
        ' intact.
        Dim dt_report As DataTable = dt_.Copy
        With dt_report.Columns
            ' Remove and Item expect each named column to exist, so Select_All must return every
            ' one of them or this method throws.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowName").Caption = "نوع فاکتور فروش"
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

        ' The same trimmed, captioned table feeds both the report and the chart features of the
        ' toolbar.
        Me.UcGridToolBar1.DataTableFastReport = dt_report
        Me.UcGridToolBar1.DataTableChart = dt_report
    End Sub

    Private Sub ShowNewForm()
        ' The entry form is modeless and gets this list as CalledForm_; no mode or RowID is set
        ' here.
        If Functions.IsAccess(63009, True) = False Then Exit Sub
        With New SL_FrmNewAccDocPatternType_InvoiceH
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        ' Edit needs right 64009 and a valid current row; the RowID is read from the grid cell.
        If Functions.IsAccess(64009, True) = False Then Exit Sub
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If Me.GridEX1.CurrentRow Is Nothing Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New SL_FrmNewAccDocPatternType_InvoiceH
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D))
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' Viewing has no access check, only the current-row guards.
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If Me.GridEX1.CurrentRow Is Nothing Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New SL_FrmNewAccDocPatternType_InvoiceH
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D))
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If Functions.IsAccess(65009, True) = False Then Exit Sub
        ' The count sets the progress bar maximum and makes an empty selection a no-op.
        Dim SelectedItems_Count As Int32 = GridEX1.SelectedItems.Count
        If SelectedItems_Count = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim Result As Boolean = False
        ' Clears any earlier error so that the MsgErr call below reports only this run.
        Err_.ClearErr()

        Dim Cn_ As New SqlConnection(CnString)

        Dim DeletedCount As Int32 = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItems_Count
            .Minimum = 0
            .Value = 0
        End With
        Try
            Cn_.Open()
            ' One transaction covers every row, so a single failure undoes the whole batch.
            Dim tr_ As SqlTransaction = Cn_.BeginTransaction
            Dim SL_AccDocPatternType_InvoiceH_ As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH(tr_, Cn_)
            Dim AC_AccountTree_ForOtherParts_ As ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts

            Dim RowID_ As Int64
            ' For each selected row, the pattern record is deleted first, and then its account
            ' tree links for this category are deleted in the same transaction.
            For Each r As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(r.GetRow.Cells("RowID").Value, -1D))
                If SL_AccDocPatternType_InvoiceH_.Delete_(Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(RowID_, -1D))) = False Then
                    ' On failure the grid moves to the offending row, and Exit Try skips the
                    ' commit with Result still False; closing the connection then discards the
                    ' uncommitted work, so rows deleted earlier in the loop are restored as well.
                    GridEX1.MoveTo(r.GetRow)
                    Exit Try
                Else
                    AC_AccountTree_ForOtherParts_ = New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr_, Cn_)
                    If AC_AccountTree_ForOtherParts_.Delete_(ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.SL_AccDocPatternType_InvoiceH, RowID_) = False Then
                        GridEX1.MoveTo(r.GetRow)
                        Exit Try
                    End If

                    DeletedCount += 1
                    With ProgressBarItem1
                        .Value += 1
                    End With
                    ' Repaints the bar and pumps messages so the progress shows during a long
                    ' loop; other UI input is also processed meanwhile.
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End If
            Next

            tr_.Commit()
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' Runs on both success and failure, because the Finally block is empty.
        If Cn_.State = ConnectionState.Open Then Cn_.Close()

        ' Any exception was caught above and leaves Result False, so it is reported through
        ' Err_.
        If Result = True Then
            ' For example, deleting 3 selected rows that all succeed commits, reloads the grid and
            ' reports 3 deleted.
            If DeletedCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeletedCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        ' Changing the active flag uses the same right as editing, 64009.
        If Functions.IsAccess(64009, True) = False Then Exit Sub
        Dim SelectedItems_Count As Int32 = GridEX1.SelectedItems.Count
        If SelectedItems_Count = 0 Then Exit Sub
        Dim str As String = "", UpdatedCount As Int32 = 0

        ' The confirmation text depends on the direction of the change.
        If IsActive__ Then
            str = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            str = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If WelmeviaLibrary.Msg.Question(str, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim Result As Boolean = False
        Err_.ClearErr()

        Dim Cn_ As New SqlConnection(CnString)

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItems_Count
            .Minimum = 0
            .Value = 0
        End With
        Try
            Cn_.Open()
            Dim tr_ As SqlTransaction = Cn_.BeginTransaction
            ' SharedSQL's Update_IsActive takes the table name as a string and works inside the
            ' given transaction.
            Dim SharedSQL_ As New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr_, Cn_)

            Dim RowID_ As Int64
            For Each r As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(r.GetRow.Cells("RowID").Value, -1D))
                If SharedSQL_.Update_IsActive("SL_AccDocPatternType_InvoiceH", RowID_, IsActive__) = True Then
                    UpdatedCount += 1
                Else
                    ' A failed row stops the loop before the commit, so no row in the batch keeps
                    ' its new flag.
                    GridEX1.MoveTo(r.GetRow)
                    Exit Try
                End If
                With ProgressBarItem1
                    .Value += 1
                End With
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            tr_.Commit()
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        If Cn_.State = ConnectionState.Open Then Cn_.Close()

        If Result = True Then
            If UpdatedCount > 0 Then
                ' The grid is refreshed only when rows changed, and Fill_Grid keeps the cursor on
                ' the same record.
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & UpdatedCount.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Errors are swallowed, so a bad saved index or a style failure leaves the defaults in place.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_SL_AccDocPatternType_InvoiceH.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_SL_AccDocPatternType_InvoiceH
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the current combo index to the user settings and saves them at once.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_SL_AccDocPatternType_InvoiceH = cboIsActive_SL_AccDocPatternType_InvoiceH.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
