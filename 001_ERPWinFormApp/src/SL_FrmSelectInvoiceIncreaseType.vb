' Lists invoice increase types in a Janus grid and lets the user add, edit, view, delete and
' activate or deactivate them, and batch-update their linked account tree entries. Every reload
' goes through Fill_Grid, which keeps the current row by its RowID, queries with the active-state
' combo index and the stored where clause, and hands a captioned copy of the data to the toolbar's
' report and chart. Delete and active-state changes run all selected rows in one SQL transaction
' that is committed only if every row succeeds, and then reload the grid. The combo choice is
' saved on close and restored on load.
Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables

Public Class SL_FrmSelectInvoiceIncreaseType
#Region "Properties"
    ''' <summary>
    ''' RowID of the row that was current before the last reload; -1 when there was none, so the
    ''' search after a reload finds nothing.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String = ""

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to take effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' FormLoadEvents overwrites this with a no-op clause, so a value set before load is lost; the
    ''' search panels replace it later.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property

#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) _
  Handles MyBase.FormClosed

        SaveSettings()

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the search panel first and only closes the form on a second press while
        ' the panel is hidden. The other keys run toolbar actions only when the matching button is
        ' visible.
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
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

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboIsActive_SL_InvoiceIncreaseType.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) _
    Handles GridEX1.RowDoubleClick
        ' Double-click goes through the same path as the Edit button, including its permission
        ' check.
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

#End Region

#Region "Grid Events"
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
        ' Toggles the floating search panel and brings it to the front so the grid does not cover
        ' it.
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
        Me.ucWhere2.BringToFront()

    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The first search panel stays open after a search, unlike the second, which is hidden
        ' once its result is applied.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled during the loop and re-enabled in Finally. Any exception
            ' while selecting is ignored.
            btnSelectAll.Enabled = False

            Dim i As Integer
            For i = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click

        ' Needs the permission, at least one row and a selection. The dialog gets this form
        ' through CalledForm_ and is disposed once it closes.
        If ERP_DatabaseLayer.General.Functions.IsAccess(66001, True) = False Then
            Exit Sub
        End If

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New AC_FrmBatchUpdateAccountTree_ForOtherParts
            .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.SL_InvoiceIncreaseType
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

#Region "Functions"
    Private Sub FormLoadEvents()
        ' The order matters: the grid is filled before LoadSettings restores the combo index. If
        ' the restored index differs, setting it raises SelectedIndexChanged and the grid is
        ' filled again with that filter.
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        With Me.UcGridToolBar1
            ' The toolbar key includes the user's RowID, so it differs per user; the report key
            ' uses the form name only.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' An always-true condition that starts with "and", so the first query is not filtered
        ' beyond the active-state choice.
        WhereCondition_ = "and (1=1)"

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Public so it can be called from outside the form. It remembers the current RowID, replaces
    ''' the data source, refreshes the report table and then moves back to that RowID. If that row
    ''' is gone, or there was none (-1), no row is found.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim obj As New ERP_DatabaseLayer.Sale.SL_InvoiceIncreaseType
        dt_ = obj.Select_All(cboIsActive_SL_InvoiceIncreaseType.SelectedIndex, WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        ' Reset first so every early exit leaves -1. A non-numeric RowID cell also gives -1.
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()

        ' Works on a copy so the grid's table keeps all its columns. Remove throws if a named
        ' column is missing, and Item returns Nothing for a missing name, so a renamed column in
        ' Select_All breaks every reload.
        Dim dt_FastReport_ As DataTable = dt_.Copy

        With dt_FastReport_.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")

            .Item("RowName").Caption = "نوع اضافات فاکتور"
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

        ' Report and chart share the same copy.
        Me.UcGridToolBar1.DataTableFastReport = dt_FastReport_
        Me.UcGridToolBar1.DataTableChart = dt_FastReport_

    End Sub
    Private Sub ShowNewForm()
        ' Permission checked with this code before the entry form opens. The form is modeless and
        ' gets this form through CalledForm_.
        If ERP_DatabaseLayer.General.Functions.IsAccess(63007, True) = False Then     'SL_FrmNewInvoiceIncreaseType
            Exit Sub
        End If

        With New SL_FrmNewInvoiceIncreaseType
            .CalledForm_ = Me
            .Show()
        End With

    End Sub
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(64007, True) = False Then     'SL_FrmNewInvoiceIncreaseType
            Exit Sub
        End If

        ' Edit and view both need a real current row. RowID_ falls back to -1 if the cell is not
        ' numeric.
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New SL_FrmNewInvoiceIncreaseType
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New SL_FrmNewInvoiceIncreaseType
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewMode
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    Private Sub DeleteRecord()
        Dim RowID__ As Int64

        If ERP_DatabaseLayer.General.Functions.IsAccess(65007, True) = False Then     'SL_FrmNewInvoiceIncreaseType
            Exit Sub
        End If

        ' Works on the grid selection, not the current row, so nothing happens unless rows are
        ' selected.
        Dim selected_record As Integer = Me.GridEX1.SelectedItems.Count
        If selected_record = 0 Then
            Exit Sub
        End If

        Dim ans = Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        If ans = MsgBoxResult.No Then Exit Sub

        Dim res As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        ' One connection and one transaction cover every selected row, so the deletes are
        ' all-or-nothing.
        Dim cn = New SqlClient.SqlConnection(CnString)
        Dim RowsAffected As Integer = 0

        Me.ProgressBarItem1.Visible = True
        Me.ProgressBarItem1.Maximum = selected_record
        Me.ProgressBarItem1.Minimum = 0
        Me.ProgressBarItem1.Value = 0

        Try
            cn.Open()
            Dim trans As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim obj_SL_InvoiceIncreaseType As New ERP_DatabaseLayer.Sale.SL_InvoiceIncreaseType(trans, cn)
            ' Each row is removed as an increase type and then as its account tree entry for this
            ' category. If either call fails, Exit Try skips the commit and the grid moves to the
            ' failing row. For example, with 3 rows and a failure on the second, nothing is
            ' committed and the second row becomes current.
            For Each selected_row As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems
                RowID__ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selected_row.GetRow.Cells("RowID").Value, -1)

                If obj_SL_InvoiceIncreaseType.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID__, -1)) = False Then
                    GridEX1.MoveTo(selected_row.GetRow)
                    Exit Try
                End If

                Dim obj_AC_AccountTree_ForOtherParts As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(trans, cn)
                If obj_AC_AccountTree_ForOtherParts.Delete_(ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.SL_InvoiceIncreaseType, RowID__) = False Then
                    GridEX1.MoveTo(selected_row.GetRow)
                    Exit Try
                End If

                RowsAffected = RowsAffected + 1
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                ' Lets the progress bar repaint during a long loop. The user can also interact
                ' with the form while it runs.
                My.Application.DoEvents()
            Next
            trans.Commit()
            res = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        ' Closing the connection with an uncommitted transaction rolls it back, which undoes the
        ' rows already processed in a failed run.
        If cn.State = ConnectionState.Open Then cn.Close()

        If res = True Then
            ' If all rows succeed, res is True and RowsAffected equals the selection count. For
            ' example, 3 selected rows give a reload and a message showing 3.
            If RowsAffected > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & RowsAffected.ToString & " رکورد حذف گردید ")
            End If
        Else
            ' This is reached both on a failed row and on an exception caught above. The stored
            ' error is reported in both cases.
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Me.ProgressBarItem1.Visible = False
    End Sub
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)

        ' Uses the same permission code as editing.
        If ERP_DatabaseLayer.General.Functions.IsAccess(64007, True) = False Then     'SL_FrmNewInvoiceIncreaseType
            Exit Sub
        End If

        Dim selected_record As Integer = Me.GridEX1.SelectedItems.Count
        If selected_record = 0 Then
            Exit Sub
        End If

        Dim MSGStr As String = ""
        If IsActive__ = True Then
            MSGStr = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            MSGStr = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        Dim ans = Msg.Question(MSGStr, "تغییر وضعیت فعال")
        If ans = MsgBoxResult.No Then Exit Sub

        Dim res As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn = New SqlClient.SqlConnection(CnString)
        Dim RowsAffected As Integer = 0

        Me.ProgressBarItem1.Visible = True
        Me.ProgressBarItem1.Maximum = selected_record
        Me.ProgressBarItem1.Minimum = 0
        Me.ProgressBarItem1.Value = 0

        Try
            cn.Open()
            Dim trans As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim obj_SharedSQL As New ERP_DatabaseLayer.SharedSQL.SharedSQL(trans, cn)
            Dim RowID__ As Int64
            For Each selected_row As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems
                RowID__ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selected_row.GetRow.Cells("RowID").Value, -1)
                ' The table name is passed as a string, so it must match the table Select_All
                ' reads. Any failed row aborts the whole transaction, as in DeleteRecord.
                If obj_SharedSQL.Update_IsActive("SL_InvoiceIncreaseType", RowID__, IsActive__) Then
                    RowsAffected = RowsAffected + 1
                Else
                    GridEX1.MoveTo(selected_row.GetRow)
                    Exit Try
                End If
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            trans.Commit()
            res = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        ' As in DeleteRecord, closing without a commit rolls back the rows already changed.
        If cn.State = ConnectionState.Open Then cn.Close()

        If res = True Then
            If RowsAffected > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & RowsAffected.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Me.ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' Errors are ignored, so a bad saved index leaves the combo as designed.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Me.cboIsActive_SL_InvoiceIncreaseType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_SL_InvoiceIncreaseType
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stores the combo's index, not its text, so reordering the combo items changes what a saved
    ''' value means.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_SL_InvoiceIncreaseType = Me.cboIsActive_SL_InvoiceIncreaseType.SelectedIndex
            Settings_cboIsActive.Default.Save()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
