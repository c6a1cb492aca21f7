''' <summary>
''' Lists guaranty type records in a Janus grid and sends toolbar, keyboard and double-click actions
''' either to a shared new/edit/view form or to a delete that runs in one transaction. On load the
''' grid is filled with the filter "and (1=1)". Then the two where-controls and the toolbar are
''' initialized and the saved active-state combo index is restored. Each refill remembers the
''' current row's RowID before rebinding and finds that row again afterwards. Each fill also gives
''' the toolbar a trimmed, captioned copy of the data for reports and charts. The combo index is
''' written back to user settings when the form closes.
''' </summary>
Public Class TR_FrmSelectGuarantyType

    ''' <summary>
    ''' When True, which is the default, FormLoadEvents maximizes the window.
    ''' </summary>
    Property IsShowMaximized As Boolean = True
    ''' <summary>
    ''' Passed as the filter to Select_All on every fill. It starts as "and (1=1)" on load, and each
    ''' search from either where-control overwrites it.
    ''' </summary>
    Property WhereCondition As String

    '===============================================================================
#Region "Contains"

    ''' <summary>
    ''' RowID of the row that was current before the last refill, or -1 when there was none.
    ''' Fill_Grid searches for it after rebinding.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest Select_All result. It is bound to the grid and is the source of the report and chart
    ''' copy.
    ''' </summary>
    Dim dt_ As New DataTable


#End Region

    '===============================================================================
#Region "Form"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' The first Escape only hides the search panel if it is open, so closing the form
                ' needs a second Escape.
                If Me.ucWhere2.Visible Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                ' Each shortcut fires only while its toolbar button is visible, so hiding a button
                ' also disables its key.
                If Me.UcGridToolBar1.btnNew_Visible = True Then Me.UcGridToolBar1_Add_Click()
            Case Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible = True Then Me.UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If Me.UcGridToolBar1.btnView_Visible = True Then Me.UcGridToolBar1_View_Click()

        End Select
    End Sub
    '----------------------------------------------------------------------------
    Private Sub cboIsActive_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboIsActive_TR_GuarantyType.SelectedIndexChanged
        ' Any change of the active-state filter reloads the grid. This also happens when
        ' LoadSettings restores the saved index.
        Fill_Grid()
    End Sub
    '----------------------------------------------------------------------------
    Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The row-count guards keep Home and End from moving on an empty grid.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click goes through ShowEditForm, so the edit permission check still applies.
        Me.UcGridToolBar1_Edit_Click()
    End Sub

#End Region

    '===============================================================================
#Region "Events"

    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        Me.ShowNewForm()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Me.DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        Me.ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Me.ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition = WhereClasue
        Me.Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' Unlike ucWhere1's handler, this one hides its panel after refilling.
        WhereCondition = WhereClasue
        Me.Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub
    '----------------------------------------------------------------------------
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Try
            Me.btnSelectAll.Enabled = False
            ' Every row index is added to the selection, so selection-based actions such as
            ' DeleteRecord cover all rows.
            For i As Integer = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            ' The button is re-enabled in Finally, so it works again even after a failed pass.
            Me.btnSelectAll.Enabled = True
        End Try

    End Sub
    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(sender As Object, e As EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        ' The 14001 permission is checked first. The batch dialog then opens only if the grid has
        ' rows, something is selected and there is a real current row.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(14001, True) Then Exit Sub
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If Me.GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As New AC_FrmBatchUpdateAccountTree_ForOtherParts
        With frm
            ' The dialog is told the TR_GuarantyType category and gets this form as CalledForm_.
            ' It runs modally.
            .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.TR_GuarantyType
            .CalledForm_ = Me
            .ShowDialog()
        End With
    End Sub

#End Region

    '===============================================================================
#Region "Methods"

    Private Sub FormLoadEvents()
        If Me.IsShowMaximized Then Me.WindowState = FormWindowState.Maximized
        With Me.UcGridToolBar1
            ' The toolbar's UniqName joins the form name with the current user's RowID, so it
            ' differs per user. UniqNameReport uses the form name alone.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        ' Neutral filter, so the first fill is limited only by the active-state combo.
        Me.WhereCondition = "and (1=1)"
        Me.Fill_Grid()
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        ' This runs after the first fill. Restoring a different combo index fires
        ' SelectedIndexChanged, which reloads the grid a second time.
        LoadSettings()


    End Sub
    ''' <summary>
    ''' Remembers the current RowID, then queries with the combo index cast to IsActive plus
    ''' WhereCondition. It rebinds, rebuilds the report tables, and finally finds the remembered
    ''' row. Example: if RowID 7 was current before the reload, Find searches the RowID column for 7
    ''' afterwards.
    ''' </summary>
    Sub Fill_Grid()
        '------------------------------------------------
        Set_current_RowID()
        '------------------------------------------------
        Dim Obj As New ERP_DatabaseLayer.Treasury.TR_GuarantyType
        '------------------------------------------------
        dt_ = Obj.Select_All(CType(Me.cboIsActive_TR_GuarantyType.SelectedIndex, ERP_Common.Enums.IsActive), Me.WhereCondition)
        Me.GridEX1.DataSource = dt_
        SetFastReportDataTable()
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        ' Set to -1 first, so every early return leaves "no row". GetNumericValue also gets -1 as
        ' its fallback value.
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Return
        If IsNothing(Me.GridEX1.CurrentRow) Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing columns leaves the table bound to the grid untouched.
        Dim dt2 As DataTable = dt_.Copy()
        With dt2.Columns
            ' Each named column must exist in Select_All's result. Otherwise Remove throws, or
            ' Item returns Nothing and setting Caption fails.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_Fix_GuarantyTypeCategory_ID")
            .Item("TR_Fix_GuarantyTypeCategory_ID_N").Caption = "گروه نوع تضمین"
            .Item("RowName").Caption = "نوع تضمین"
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
        ' The same trimmed table feeds both the fast report and the chart.
        Me.UcGridToolBar1.DataTableFastReport = dt2
        Me.UcGridToolBar1.DataTableChart = dt2
    End Sub
    Private Sub ShowNewForm()
        ' Needs the 11004 permission. Only the caller's name is passed, so the form opens in its
        ' default mode.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(11004, True) Then Exit Sub
        Dim frm As New TR_FrmNewGuarantyType
        With frm
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub
    Private Sub ShowEditForm()
        ' Needs the 12004 permission and a current row. A non-numeric RowID cell reaches the form
        ' as -1.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(12004, True) Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        Dim frm As New TR_FrmNewGuarantyType
        With frm
            .CalledFormName_ = Me.Name
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        ' View mode has no permission check and needs only a current row.
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        Dim frm As New TR_FrmNewGuarantyType
        With frm
            .CalledFormName_ = Me.Name
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    Private Sub DeleteRecord()
        ' Needs the 13004 permission, at least one selected row, and the user's confirmation.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(13004, True) Then Exit Sub

        Dim cnt As Integer = Me.GridEX1.SelectedItems.Count
        If cnt = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim cntDeleted As Integer = 0
        Dim IsErrorExists As Boolean = False
        cn.Open()
        ' All deletes share one connection and transaction, so nothing is committed unless every
        ' selected record and its account-tree entry are deleted.
        Dim MySqlTransaction As SqlClient.SqlTransaction = cn.BeginTransaction()
        Dim Obj As New ERP_DatabaseLayer.Treasury.TR_GuarantyType(MySqlTransaction, cn)
        ' The progress bar runs from 0 to the selection count and advances once per fully deleted
        ' record.
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = cnt
            .Minimum = 0
            .Value = 0
        End With
        Try
            Dim selectedItem As Janus.Windows.GridEX.GridEXSelectedItem
            Dim id_ As Int64
            For Each selectedItem In Me.GridEX1.SelectedItems
                id_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectedItem.GetRow().Cells("RowID").Value, -1)
                ' When Delete_ returns False, the grid moves to the failing row and Exit Sub
                ' leaves. Finally still runs: the connection closes without Commit, IsErrorExists
                ' blocks the refresh, and the bar is hidden.
                If Obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(id_, -1)) = True Then
                    cntDeleted += 1
                Else
                    IsErrorExists = True
                    Me.GridEX1.MoveTo(selectedItem.GetRow())
                    Exit Sub
                End If
                '-----------------------------------------------

                Dim Obj2 As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(MySqlTransaction, cn)
                If Obj2.Delete_(ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.TR_GuarantyType, id_) = False Then
                    IsErrorExists = True
                    Me.GridEX1.MoveTo(selectedItem.GetRow())
                    Exit Sub
                End If

                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during long batches.
                My.Application.DoEvents()
            Next
            ' Reached only after every selected item passed both deletes.
            MySqlTransaction.Commit()

        Catch ex As Exception
            IsErrorExists = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            ' The grid reloads and the count is shown only when nothing failed and at least one
            ' record was deleted. Example: three selected rows that all succeed give cntDeleted =
            ' 3, and the message reports 3.
            If IsErrorExists = False AndAlso cntDeleted > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & cntDeleted.ToString() & " رکورد حذف گردید ")
            End If

            Me.ProgressBarItem1.Visible = False
        End Try

    End Sub
    '----------------------------------------------------------------------------
#End Region

    '===============================================================================
#Region "Settings"
    Private Sub LoadSettings()
        Try
            ' Errors are ignored, so a bad stored index leaves the combo as it was.
            Me.cboIsActive_TR_GuarantyType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_TR_GuarantyType
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' Runs on FormClosed, so the next load restores the last chosen active-state filter.
            Settings_cboIsActive.Default.cboIsActive_TR_GuarantyType = Me.cboIsActive_TR_GuarantyType.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub
#End Region

    '===============================================================================
#Region "Permissions"
    ''' <summary>
    ''' Called during load after the grid is filled. The body is empty.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub


#End Region

End Class
