' Lists coding systems in a grid filtered by the active-state combo and by a WHERE fragment from
' the search controls, and opens the entry form to add, edit or view a record. Fill_Grid is the
' hub: load, filter changes, searches and every successful batch go through it. It remembers the
' current row's RowID, reloads dt_, rebuilds the report/chart copy and re-selects that row. Delete
' and activate/deactivate loop over the selected grid rows inside one SQL transaction that is
' committed only if every row succeeds. The combo's index is saved to user settings on close and
' restored on load.
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General

Public Class CM_FrmSelectCodingSystems

    ''' <summary>
    ''' RowID of the grid's current row, captured just before a reload so the same row can be found
    ''' again afterwards; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last returned by the data layer and bound to the grid; SetFastReportDataTable works on
    ''' a copy of it, never on this instance.
    ''' </summary>
    Private dt_ As New DataTable

    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' SQL fragment passed unchanged to Select_All; replaced wholesale by each search control's
    ''' Search_Click, never combined with earlier values.
    ''' </summary>
    Private WhereCondition_ As String = ""
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region "MainForm Evenets"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Form-level shortcuts. Each action fires only if the matching toolbar button is visible, so
    ''' hiding a button also disables its key.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                ' Escape first dismisses the floating search panel; only a second Escape, with the
                ' panel hidden, closes the form.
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
    ''' Any change of the active-state filter reloads the grid, including the change made by
    ''' LoadSettings during load.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_CM_CodingSystems.SelectedIndexChanged
        Call Fill_Grid()
    End Sub
    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select

    End Sub

    ''' <summary>
    ''' Double-click goes through the Edit handler, so the edit permission check still applies.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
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
        ' Toggles the floating search panel; BringToFront keeps it above the grid when shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' The docked search control only refreshes the grid, while the floating one at ucWhere2 also
    ''' hides itself after searching.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    ''' <summary>
    ''' Adds every row index to the selection so the bulk delete/update methods act on all loaded
    ''' rows. Exceptions are swallowed and the button is re-enabled in Finally in every case.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As System.EventArgs) Handles btnSelectAll.Click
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
    Private Sub btnUpdate_IsActive_1_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
    Private Sub btnUpdateIsDefault_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateIsDefault.Click
        Update_IsDefault()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Startup order matters: the toolbar needs its names and connection string before its own
    ''' UserControl_Load. The grid is filled before LoadSettings restores the combo index, which may
    ''' trigger a second Fill_Grid through SelectedIndexChanged.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' Appending the user's RowID gives each user a separate toolbar identity for this
            ' form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' Always-true starting fragment, so the first load returns every row allowed by the
        ' active-state filter.
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Reload sequence: remember the current RowID, query with the combo index and WhereCondition_,
    ''' rebind, rebuild the report table, then search for the remembered RowID to restore the
    ''' position.
    ''' </summary>
    Public Sub Fill_Grid()
        Call Set_current_RowID()
        Dim DA_CM_CodingSystems As New CommodityManagement.CM_CodingSystems
        ' The combo's SelectedIndex is cast straight to the IsActive enum, so item order in the
        ' combo must follow the enum's numeric values (index 0 becomes enum value 0, and so on).
        dt_ = DA_CM_CodingSystems.Select_All(CType(cboIsActive_CM_CodingSystems.SelectedIndex, IsActive), WhereCondition_)
        GridEX1.DataSource = dt_
        Call SetFastReportDataTable()
        ' Searches the RowID column for the value saved before the reload; with -1, or a RowID no
        ' longer present after a delete, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so any early exit leaves "no row" rather than a stale ID.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' GetNumericValue falls back to -1 when the cell is not numeric.
        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    ''' <summary>
    ''' Builds the table handed to the toolbar's report and chart features: internal columns are
    ''' removed and the rest get Persian captions.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        ' Copy duplicates structure and rows, so removing columns here does not affect the table
        ' bound to the grid.
        Dim dt As DataTable = Me.dt_.Copy()
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowName").Caption = "نام سیستم کدینگ کالا"
            .Item("IsDefault").Caption = "سیستم جاری"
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
        ' The same filtered copy serves both the report and the chart.
        Me.UcGridToolBar1.DataTableFastReport = dt
        Me.UcGridToolBar1.DataTableChart = dt
    End Sub

    ''' <summary>
    ''' نمایش فرم ورود اطلاعات جدید
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowNewForm()
        ' Each action checks its own access code through Functions.IsAccess before doing anything;
        ' when the check fails the method simply returns.
        If Not Functions.IsAccess(67004, True) Then Exit Sub
        Dim Obj As New CM_FrmNewCodingSystems
        With Obj
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' نمایش فرم ویرایش اطلاعات انتخاب شده در فرم
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowEditForm()
        ' Edit needs a real current row; RowIndex below zero rules out non-data rows such as a
        ' new-row placeholder.
        If Not Functions.IsAccess(68004, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Obj As New CM_FrmNewCodingSystems
        With Obj
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edite
            ' The entry form receives only the RowID and the mode, not the row's data.
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' نمایش فرم جهت مشاهده اطلاعات انتخاب شده در فرم
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowViewForm()
        ' View mode has no access check, unlike new, edit and delete.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Obj As New CM_FrmNewCodingSystems
        With Obj
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            .Show()
        End With
    End Sub

#Region "DeleteRecord Sub"
    ''' <summary>
    ''' حذف اطلاعات انتخاب شده
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteRecord()
        ' Deletes every selected row through CM_CodingSystems.Delete_ on one connection and
        ' transaction. The first failure stops the loop, leaving the transaction uncommitted, so
        ' the batch is all or nothing.
        Dim sqlcn As System.Data.SqlClient.SqlConnection
        Dim sqltrn As System.Data.SqlClient.SqlTransaction
        Dim NumOfDeletedRows As Int32 = 0
        Dim Ex As Exception = Nothing
        Dim Result As Boolean = False

        If Not Functions.IsAccess(69004, True) Then Exit Sub

        Dim rowscount_ As Integer = GridEX1.SelectedItems.Count

        If rowscount_ = 0 Then Exit Sub

        ' Nothing is touched unless the user confirms; answering No exits before any connection is
        ' opened.
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Call PublicVariables.Err_.ClearErr()

        sqlcn = New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)

        NumOfDeletedRows = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = rowscount_
            .Minimum = 0
            .Value = 0
        End With


        Try
            sqlcn.Open()
            sqltrn = sqlcn.BeginTransaction()

            ' The data-layer object is built with the shared transaction and connection so each
            ' Delete_ joins the same transaction.
            Dim CM_CodingSystems_ As New CommodityManagement.CM_CodingSystems(sqltrn, sqlcn)

            For Each item_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowIDValue As Int64 = CType(GetNumericValue(item_.GetRow.Cells("RowID").Value, -1), Int64)

                ' RowIDValue is already an Int64, so the second GetNumericValue returns the same
                ' number; a missing RowID reaches Delete_ as -1.
                If CM_CodingSystems_.Delete_(CType(GetNumericValue(RowIDValue, -1), Int64)) Then
                    NumOfDeletedRows += 1
                Else
                    ' On a false return the grid moves to the failing row so the user can see it,
                    ' and Exit Try skips both Commit and Result = True.
                    Call GridEX1.MoveTo(item_.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents repaints the progress bar between rows; other UI events can also run
                ' while the loop is in progress.
                My.Application.DoEvents()
            Next

            sqltrn.Commit()
            Result = True
        Catch ex1 As Exception
            Ex = ex1
        Finally
        End Try
        ' The connection is closed after success, failure or an exception alike; on failure this
        ' happens with the transaction still uncommitted.
        If sqlcn.State = ConnectionState.Open Then sqlcn.Close()

        ' A successful commit reloads the grid and reports the count. For example, three selected
        ' rows that all succeed give NumOfDeletedRows = 3.
        If Result Then
            If NumOfDeletedRows > 0 Then
                Call Fill_Grid()
                Call Msg.Info("تعداد " & NumOfDeletedRows.ToString & " رکورد حذف گردید ")
            End If
        Else
            ' An exception is shown with its message; a false return from the data layer instead
            ' shows whatever PublicVariables.Err_ holds, which was cleared before the batch
            ' started.
            If Ex IsNot Nothing Then MsgBox(Ex.Message, MsgBoxStyle.Critical) Else Call PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
#End Region

#Region "Update_IsActive Sub"
    ''' <summary>
    ''' تغییر وضعیت فعال اطلاعات انتخاب شده
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        ' Same all-or-nothing batch pattern as DeleteRecord, but it sets the active flag on each
        ' selected row through the generic SharedSQL.Update_IsActive. The table name is passed as
        ' a string.
        Dim sqlcn As System.Data.SqlClient.SqlConnection
        Dim sqltrn As System.Data.SqlClient.SqlTransaction
        Dim NumOfUpdatedRows As Int32 = 0
        Dim Ex As Exception = Nothing
        Dim Result As Boolean = False

        ' Uses the same access code as editing.
        If Not Functions.IsAccess(68004, True) Then Exit Sub

        Dim rowscount_ As Integer = GridEX1.SelectedItems.Count
        If rowscount_ = 0 Then Exit Sub

        Dim Msg_ As String = ""
        If IsActive__ Then
            Msg_ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            Msg_ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If Msg.Question(Msg_, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Call PublicVariables.Err_.ClearErr()

        sqlcn = New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)

        NumOfUpdatedRows = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = rowscount_
            .Minimum = 0
            .Value = 0
        End With


        Try
            sqlcn.Open()
            sqltrn = sqlcn.BeginTransaction()

            Dim SharedSQL_ As New SharedSQL.SharedSQL(sqltrn, sqlcn)

            For Each item_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowIDValue As Int64 = CType(GetNumericValue(item_.GetRow.Cells("RowID").Value, -1), Int64)

                ' The literal table name must match the database table behind this grid.
                If SharedSQL_.Update_IsActive("CM_CodingSystems", RowIDValue, IsActive__) Then
                    NumOfUpdatedRows += 1
                Else
                    Call GridEX1.MoveTo(item_.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            sqltrn.Commit()
            Result = True
        Catch ex1 As Exception
            Ex = ex1
        Finally
        End Try
        If sqlcn.State = ConnectionState.Open Then sqlcn.Close()

        If Result Then
            If NumOfUpdatedRows > 0 Then
                Call Fill_Grid()
                Call Msg.Info("تعداد " & NumOfUpdatedRows.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            If Ex IsNot Nothing Then MsgBox(Ex.Message, MsgBoxStyle.Critical) Else Call PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
#End Region

    ''' <summary>
    ''' Acts only on the grid's current row, not on the multi-row selection, and marks it as the
    ''' current coding system through Update_IsDefault in its own transaction.
    ''' </summary>
    Private Sub Update_IsDefault()
        If Not Functions.IsAccess(70001, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If Msg.Question("آیا سیستم کدینگ انتخاب شده سیستم کدینگ جاری گردد", "تعیین سیستم کدینگ جاری") = MsgBoxResult.No Then Exit Sub

        Dim sqlcn As System.Data.SqlClient.SqlConnection
        Dim sqltrn As System.Data.SqlClient.SqlTransaction
        Dim Ex As Exception = Nothing
        Dim Result As Boolean = False

        Call PublicVariables.Err_.ClearErr()

        sqlcn = New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            sqlcn.Open()
            sqltrn = sqlcn.BeginTransaction()
            Dim CM_CodingSystems_ As New CommodityManagement.CM_CodingSystems(sqltrn, sqlcn)
            Dim RowIDValue As Int64 = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            ' A false result exits the Try without committing, and the message is then taken from
            ' PublicVariables.Err_.
            If Not CM_CodingSystems_.Update_IsDefault(RowIDValue) Then Exit Try
            ' The progress bar is advanced but not set up or shown here; it keeps whatever state
            ' the last batch left.
            ProgressBarItem1.Value += 1
            Bar1.Refresh()
            My.Application.DoEvents()
            sqltrn.Commit()
            Result = True

        Catch ex1 As Exception
            Ex = ex1
        Finally
        End Try
        If sqlcn.State = ConnectionState.Open Then sqlcn.Close()

        ' On success the grid reloads so every row's IsDefault column shows the new current
        ' system.
        If Result = True Then
            Call Fill_Grid()
            Call Msg.Info("عملیات تعیین سیستم کدینگ جاری با موفقیت انجام شد")
        Else
            If Ex IsNot Nothing Then MsgBox(Ex.Message, MsgBoxStyle.Critical) Else Call PublicVariables.Err_.MsgErr()
        End If
    End Sub

#Region "LoadSettings-SaveSettings Sub"
    ''' <summary>
    ''' Restores the saved combo index and the shared grid style; any failure is ignored and the
    ''' form keeps its defaults.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_CM_CodingSystems.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_CM_CodingSystems
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Persists the active-state filter index when the form closes; any failure here is ignored.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_CM_CodingSystems = cboIsActive_CM_CodingSystems.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
