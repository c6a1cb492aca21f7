' A list screen for one kind of purchase-return record: it loads the rows into a Janus GridEX,
' filters them by an active-state combo and a where clause, and opens a separate form for adding,
' editing or viewing a row. Each reload first saves the current RowID, binds a fresh DataTable,
' builds a trimmed and captioned copy for the toolbar's report and chart, and then moves back to
' the saved row. Bulk delete and bulk activate/deactivate run over the selected grid rows inside
' one SQL transaction and reload the grid only after a commit. The combo's index is restored on
' load and saved on close.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums

Public Class PR_FrmSelectAccDocPatternType_InvoiceReturnH

#Region "Variables And Properties"
    ''' <summary>
    ''' RowID of the row that had the cursor before the last reload, or -1 when there was no usable
    ''' row. Fill_Grid searches for it after rebinding.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Result of the latest Select_All. It is bound straight to the grid, and
    ''' SetFastReportDataTable copies it rather than changing it.
    ''' </summary>
    Dim dt_ As New DataTable
    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' FormLoadEvents overwrites this with "and (1=1)", so a value set through the property before
    ''' Load is lost. Clauses are passed to Select_All as they are, starting with "and".
    ''' </summary>
    Dim WhereCondition_ As String = ""
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect.
    ''' </summary>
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

#Region "ThisForm EventHandler"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' The first Escape hides the floating search panel if it is open, and only a
                ' second Escape closes the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                ' Each shortcut works only while the matching toolbar button is visible, so the
                ' keyboard follows the same visibility as the toolbar.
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

#Region "Controls EventHandler"

    ''' <summary>
    ''' This also fires when LoadSettings restores a saved index that differs from the current one,
    ''' which causes a second reload during startup.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_PR_AccDocPatternType_InvoiceReturnH.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click goes through the edit path, so the edit permission check and the current-row
    ''' checks apply to it as well.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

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
        ' Toggles the floating where-panel and raises it above the grid so it is not hidden behind
        ' it.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' Both search panels store the clause and reload the grid. Only ucWhere2, the floating one,
    ''' hides itself afterwards.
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
            ' The button stays disabled while every row index is added to the selection, and
            ' Finally re-enables it even if adding throws. Exceptions are swallowed.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click

        ' Needs the permission code, a non-empty grid, at least one selected row and a current
        ' row. The dialog itself is given only the category and this form.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(62001, True) Then Return

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Modal dialog, disposed by Using once it closes.
        Using New_Form As New AC_FrmBatchUpdateAccountTree_ForOtherParts
        With New_Form
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.PR_AccDocPatternType_InvoiceReturnH
            .CalledForm_ = Me
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub

    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub


#End Region

#Region "General SubRutines"

    Private Sub FormLoadEvents()
        ' Setting the window state here sizes the form before it is first shown.
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The name joins the form name and the current user's RowID, so each user gets a
            ' separate value per form. The report name uses the form name alone.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' "and (1=1)" matches every row, so the first load shows everything within the
        ' active-state filter.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        ' Runs after the first Fill_Grid. Restoring the combo index can trigger a second reload
        ' through SelectedIndexChanged.
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Saves the cursor's RowID, reloads from the database, rebinds the grid, rebuilds the report
    ''' table, and then uses Find on the RowID column to put the cursor back on the same record. If
    ''' that record is gone or the ID was -1, no match is found.
    ''' </summary>
    Public Sub Fill_Grid()
        'ذخیره سازی 
        Set_current_RowID()


        'پر کردن داده ها
        Dim obj As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH
        ' The combo's SelectedIndex is cast directly to Enums.IsActive, so the order of the combo
        ' items must match the numeric values of that enum.
        dt_ = obj.Select_All(CType(cboIsActive_PR_AccDocPatternType_InvoiceReturnH.SelectedIndex, Enums.IsActive), WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()


        'بازیابی
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so a grid with no current row never carries an old ID into the next
    ''' reload. GetNumericValue falls back to -1 when the cell is not numeric.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns for the report does not touch the table bound
        ' to the grid.
        Dim dt As DataTable = dt_.Copy

        With dt.Columns
            ' DataColumnCollection.Remove throws when a column is missing, and Item returns
            ' Nothing for a missing name. Every column named here must therefore be in
            ' Select_All's result, or the reload fails after the grid is bound.
            .Remove("RowID")
            .Remove("GN_Company_ID")

            .Item("RowName").Caption = "نوع فاکتور برگشت از خرید"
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

        With UcGridToolBar1
            ' The same trimmed table feeds both the report and the chart.
            .DataTableFastReport = dt
            .DataTableChart = dt
        End With
    End Sub

    Private Sub ShowNewForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(59008, True) Then Return

        ' Opened non-modally with this form as CalledForm_, so this method returns at once and
        ' does not reload the grid itself.
        Dim New_Form As New PR_FrmNewAccDocPatternType_InvoiceReturnH
        With New_Form
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Checks the edit permission, then requires a real current row before reading its RowID.
    ''' </summary>
    Private Sub ShowEditForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(60008, True) Then Return

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim New_Form As New PR_FrmNewAccDocPatternType_InvoiceReturnH
        With New_Form
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.EditMode
            ' A missing or non-numeric RowID cell arrives as -1.
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim New_Form As New PR_FrmNewAccDocPatternType_InvoiceReturnH
        With New_Form
            .CalledForm_ = Me
            ' Same flow as editing, but the form opens in ViewMode.
            .FormMode_ = FrmNewEditModes.ViewMode
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Deletes each selected record together with its account-tree rows for this category, all in
    ''' one transaction. The first failure moves the cursor to the failing row and stops, and
    ''' nothing is committed.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(61008, True) Then Return

        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub

        ' Only an explicit No cancels the delete.
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub


        Dim IsOK As Boolean = False
        Err_.ClearErr()

        ' A new connection is opened per operation, and the transaction is the only thing shared
        ' by the database objects below.
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim CountRowAffected As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()

            Dim tr As SqlClient.SqlTransaction
            tr = cn.BeginTransaction

            Dim obj As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH(tr, cn)

            ' Example: with 3 rows selected and the second delete failing, Exit Try skips Commit.
            ' IsOK stays False, closing the connection discards the first delete, and the stored
            ' error is shown.
            For Each Row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim rowid As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.GetRow.Cells("RowID").Value, -1)

                'Delete_Record تایید نوع رکورد
                If obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(rowid, -1)) = False Then
                    GridEX1.MoveTo(Row.GetRow)
                    Exit Try
                End If

                'حذف سرفصلهای سند حسابداری
                Dim objAccountTree As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)

                ' The account-tree rows are keyed by category and RowID. Both deletes for a row
                ' must succeed before that row is counted.
                If objAccountTree.Delete_(Enums.AC_Fix_AutoDocAccountTypeCategory.PR_AccDocPatternType_InvoiceReturnH, rowid) = False Then
                    GridEX1.MoveTo(Row.GetRow)
                    Exit Try
                End If

                CountRowAffected += 1
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Repaints the bar and processes pending UI messages so progress shows during a
                ' long loop. This also lets other input be handled mid-transaction.
                My.Application.DoEvents()
            Next

            ' Reached only when every selected row succeeded, so the commit is all-or-nothing.
            tr.Commit()
            IsOK = True

        Catch ex As Exception
            ' Only the message is kept. Err_.MsgErr below shows it, or the earlier error if a
            ' database call failed without throwing.
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' Runs on every path. Closing the connection with an uncommitted transaction discards that
        ' transaction's work.
        If cn.State = ConnectionState.Open Then cn.Close()

        If IsOK = True Then
            ' The grid is reloaded only when something was committed. The reload keeps the cursor
            ' only if its record still exists.
            If CountRowAffected > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & CountRowAffected.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If


        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Sets the active flag of every selected row through the shared helper in one transaction. It
    ''' uses the same permission code as editing, and its failure and commit rules match
    ''' DeleteRecord.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(60008, True) Then Return

        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub

        Dim Msg__ As String = ""
        If IsActive__ = True Then
            Msg__ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            Msg__ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If WelmeviaLibrary.Msg.Question(Msg__, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim IsOK As Boolean = False
        Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim CountRowAffected As Integer = 0


        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()

            Dim tr As SqlClient.SqlTransaction
            tr = cn.BeginTransaction

            ' The shared helper takes the table name as a string, so that literal must match the
            ' database table for this record type.
            Dim obj As New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr, cn)

            For Each Row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim rowid As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.GetRow.Cells("RowID").Value, -1)

                'تغییر وضعیت رکورد 
                If obj.Update_IsActive("PR_AccDocPatternType_InvoiceReturnH", rowid, IsActive__) = True Then
                    CountRowAffected += 1
                Else
                    ' On the first failed update, the cursor moves to that row and the loop stops
                    ' without a commit.
                    GridEX1.MoveTo(Row.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            tr.Commit()
            IsOK = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        If IsOK = True Then
            If CountRowAffected > 0 Then
                ' Reloading with the current active-state filter may remove the changed rows from
                ' view. For example, rows deactivated while the combo shows only active rows
                ' disappear.
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & CountRowAffected.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub LoadSettings()
        Try
            ' Restores the last saved combo index and applies the shared grid style. Any failure,
            ' such as a stored index out of range, is ignored, and the defaults stay.
            cboIsActive_PR_AccDocPatternType_InvoiceReturnH.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_PR_AccDocPatternType_InvoiceReturnH
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Called on FormClosed. It stores the combo index in user settings for the next
            ' LoadSettings, and errors are ignored.
            Settings_cboIsActive.Default.cboIsActive_PR_AccDocPatternType_InvoiceReturnH = cboIsActive_PR_AccDocPatternType_InvoiceReturnH.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
