' Lists invoice decrease type records in a grid, filtered by the active-status combo and by a
' where clause from two search controls, and opens a detail form for adding, editing or viewing a
' record. Fill_Grid is the central refresh: it remembers the current row ID, reloads the table,
' hands a captioned copy to the toolbar for reports and charts, and then re-selects the remembered
' row. Bulk delete and bulk active-status changes run over the selected grid rows inside one SQL
' transaction, and Commit is reached only when every row succeeds. The combo selection is restored
' from user settings on load and saved back on close.
Imports ERP_Common

Public Class SL_FrmSelectInvoiceDecreaseType

    ''' <summary>
    ''' Row ID of the grid's current row, captured just before each reload so the cursor can be put
    ''' back afterwards; -1 means no row was current.
    ''' </summary>
    Dim current_RowID As Int64 = -1

    ''' <summary>
    ''' Table most recently loaded by Fill_Grid and bound to the grid; SetFastReportDataTable works
    ''' on a copy of it.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra condition passed to Select_All on every reload. Setting it through the property does
    ''' not refresh the grid by itself; Fill_Grid must run afterwards.
    ''' </summary>
    Dim WhereCondition_ As String = ""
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

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the ucWhere2 search panel if it is open, so only a second press
        ' closes the form. The key shortcuts fire only when the matching toolbar button is
        ' visible, so a hidden button cannot be reached from the keyboard.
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
    ''' The grid reloads on every filter change, including when LoadSettings restores a stored index
    ''' that differs from the current one.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_SL_InvoiceDecreaseType.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' RowCount is checked first so MoveFirst and MoveLast are never called on an empty
                ' grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
            Case Else
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click goes through the Edit handler, so the edit permission check in
        ' ShowEditForm still applies, but the btnEdit_Visible check used for F2 does not.
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub

#End Region

#Region "UcGridToolBar1 Events"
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
        ' Toggles the ucWhere2 overlay; BringToFront keeps it above the grid when it is shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhere Events"

    ''' <summary>
    ''' ucWhere1 stays visible after a search, while ucWhere2 is hidden afterwards. Both replace the
    ''' whole stored condition and do not add to it.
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

#End Region

#Region "ButtonItem Events"

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Adds every row index to the selection. Any exception is swallowed, and Finally
            ' always re-enables the button.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try

    End Sub

    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        ' The row checks only require that something is selected. The dialog receives this form
        ' and the category, not the selected row IDs.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(66001, True) Then
            Exit Sub
        End If
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Using frm As New AC_FrmBatchUpdateAccountTree_ForOtherParts
        With frm
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.SL_NewInvoiceDecreaseType
            .CalledForm_ = Me
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub

#End Region

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' The toolbar key combines the form name with the current user's RowID, so each user
            ' gets a separate key, while the report key is shared by all users.
            .UniqName = Me.Name + PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' A condition that matches every row, so the first load is unfiltered.
        WhereCondition_ = "and (1=1)"
        ' Runs before LoadSettings, so the first load uses the combo's initial index; restoring
        ' the saved index can then trigger a second load.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()

        ' Must run before DataSource is replaced, because afterwards the grid's current row
        ' belongs to the new table.
        Set_current_RowID()
        Dim SL_InvoiceDecreaseType__ As New ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType
        ' SelectedIndex is cast straight to the IsActive enum, so the combo items must stay in the
        ' same order as the enum values.
        dt_ = SL_InvoiceDecreaseType__.Select_All(CType(cboIsActive_SL_InvoiceDecreaseType.SelectedIndex, ERP_Common.Enums.IsActive), WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()
        ' Puts the cursor back on the remembered record by value. For example, if RowID 42 was
        ' current, row 42 is selected again after the reload even if its position in the grid
        ' changed.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' GetNumericValue is given -1 as the fallback, so an empty or non-numeric RowID cell
        ' yields -1.
        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns does not affect the table bound to the grid.
        ' Remove and Item fail on a missing column, so Select_All must return every column named
        ' here.
        Dim dt__ As DataTable = dt_.Copy
        With dt__.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowName").Caption = "نوع کسورات فاکتور"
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
        UcGridToolBar1.DataTableFastReport = dt__
        UcGridToolBar1.DataTableChart = dt__
    End Sub
    Private Sub ShowNewForm()

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(63008, True) Then
            Exit Sub
        End If

        ' Opened modeless with a reference to this form; Fill_Grid is Public, so the detail form
        ' can call it on this instance.
        Dim frm As New SL_FrmNewInvoiceDecreaseType
        With frm
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(64008, True) Then
            Exit Sub
        End If

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As New SL_FrmNewInvoiceDecreaseType
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditRecord_
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Unlike new, edit and delete, viewing has no permission check.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New SL_FrmNewInvoiceDecreaseType
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewRecord_
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            .Show()
        End With
    End Sub
    Private Sub DeleteRecord()

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(65008, True) Then
            Exit Sub
        End If

        ' Captured before the confirmation and used as the progress bar's maximum.
        Dim SelectedRecordCount As Integer = GridEX1.SelectedItems.Count

        If SelectedRecordCount = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim Result__ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DeletedRecordCount As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRecordCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            ' One transaction covers both the record and its account-tree link, so the two deletes
            ' are committed together.
            Dim Trn As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim SL_InvoiceDecreaseType__ As New ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType(Trn, cn)

            For Each R_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID__ As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(R_.GetRow.Cells("RowID").Value, -1), Int64)
                ' Each selected row's record is deleted first, then its account-tree link by
                ' category and RowID. On the first failure the grid moves to that row, and Exit
                ' Try skips Commit, leaving Result__ False so the stored error is shown.
                Dim Result_ As Boolean = SL_InvoiceDecreaseType__.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID__, -1), Int64))
                If Not Result_ Then
                    GridEX1.MoveTo(R_.GetRow)
                    Exit Try
                End If
                Dim AC_AccountTree_ForOtherParts__ As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(Trn, cn)
                Dim Result1_ As Boolean = AC_AccountTree_ForOtherParts__.Delete_(Enums.AC_Fix_AutoDocAccountTypeCategory.SL_NewInvoiceDecreaseType, RowID__)
                If Not Result1_ Then
                    GridEX1.MoveTo(R_.GetRow)
                    Exit Try
                End If
                DeletedRecordCount += 1
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint between rows while the loop runs on the
                ' UI thread.
                My.Application.DoEvents()
            Next
            Trn.Commit()
            Result__ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        ' Reached both after success and after an exception, so the connection is closed in either
        ' case.
        If cn.State = ConnectionState.Open Then cn.Close()

        If Result__ Then
            ' The grid is refreshed and the count reported only after a successful commit that
            ' touched at least one row.
            If DeletedRecordCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " + DeletedRecordCount.ToString + " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False

    End Sub
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        ' Uses the same permission code as editing, 64008.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(64008, True) Then
            Exit Sub
        End If
        Dim SelectedRecordCount As Integer = GridEX1.SelectedItems.Count

        If SelectedRecordCount = 0 Then Exit Sub
        Dim Msg_ As String = ""
        If IsActive__ Then
            Msg_ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            Msg_ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If WelmeviaLibrary.Msg.Question(Msg_, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim Result__ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim UpdatedRecordCount As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRecordCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim Trn As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim SharedSQL__ As New ERP_DatabaseLayer.SharedSQL.SharedSQL(Trn, cn)
            For Each R_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID__ As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(R_.GetRow.Cells("RowID").Value, -1), Int64)
                ' The update goes through SharedSQL with the table name, inside the same
                ' transaction for every row. Failure handling mirrors DeleteRecord: the first
                ' failed row becomes current and nothing is committed.
                Dim Result_ As Boolean = SharedSQL__.Update_IsActive("SL_InvoiceDecreaseType", RowID__, IsActive__)
                If Not Result_ Then
                    GridEX1.MoveTo(R_.GetRow)
                    Exit Try
                End If
                UpdatedRecordCount += 1
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            Trn.Commit()
            Result__ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()

        If Result__ Then
            If UpdatedRecordCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " + UpdatedRecordCount.ToString + " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
    Private Sub LoadSettings()
        Try
            ' Errors are swallowed so that an invalid stored index does not stop the form from
            ' loading; in that case the grid style is not applied either.
            cboIsActive_SL_InvoiceDecreaseType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_SL_InvoiceDecreaseType
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' Saved on close so the next opening of the form restores the same active filter; any
            ' save error is ignored.
            Settings_cboIsActive.Default.cboIsActive_SL_InvoiceDecreaseType = cboIsActive_SL_InvoiceDecreaseType.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub
End Class
