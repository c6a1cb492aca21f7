' Lists stock clerk records for the warehouse chosen in ucfWH_Warehouse in a GridEX grid, filtered
' by the active-state combo and a WHERE fragment from either search control, and opens
' WH_FrmNewStockClerk to add, edit or view one record. Fill_Grid is the hub: load, a combo change
' and both search controls call it, and it keeps the current RowID so the cursor returns to the
' same record after a reload. Bulk delete and bulk active-state changes walk the selected rows
' inside one SQL transaction and reload the grid only when that transaction commits. The combo
' choice is saved on close and restored on load.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Public Class WH_FrmSelectStockClerk

#Region "Property"
    ''' <summary>
    ''' RowID of the row under the cursor, captured just before each reload; -1 means no row, so the
    ''' Find after reloading matches nothing.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last table returned by Select_All; the grid binds to it directly, and the report and chart
    ''' get a trimmed copy instead.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Warehouse preselected in the lookup; it is read once while loading, so it must be set before
    ''' the form is shown.
    ''' </summary>
    Public WH_Warehouse_ID_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so changing it after load has no effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True

    ''' <summary>
    ''' Fragment passed to Select_All; each search control replaces it whole rather than adding to
    ''' it.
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
#End Region

#Region "General Form Functions"
    ''' <summary>
    ''' Stores the combo's index so the next opening starts with the same filter.
    ''' </summary>
    Private Sub ThisForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub
    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape closes the floating search panel first and closes the form only when that panel is
    ''' hidden; Insert, F2 and F3 act only while the matching toolbar button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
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
#End Region

#Region "WCE control Events & Functions"
    ''' <summary>
    ''' LoadSettings sets this index after the first Fill_Grid, so a restored value that differs
    ''' from the default triggers a second reload.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboIsActive_WH_StockClerk.SelectedIndexChanged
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
    ''' <summary>
    ''' Double-click goes through the same access check as the toolbar's edit button.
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
    ''' <summary>
    ''' Toggles the overlay search panel; BringToFront keeps it above the grid.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' The embedded search control stays visible after searching, while the overlay one below hides
    ''' itself.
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
    ''' Selects every row by index; the button is disabled during the loop and any error is ignored.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            Me.btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            Me.btnSelectAll.Enabled = True
        End Try
    End Sub
    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
#End Region

#Region "Form Functions"
    ''' <summary>
    ''' The warehouse lookup is configured before the first Fill_Grid because Select_All reads its
    ''' ReturnId; the toolbar's UniqName includes the user's RowID, so its stored layout is kept per
    ''' user.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        Me.Set_ucf_Properties_ucfWH_Warehouse()

        ' Overwrites any value assigned through WhereCondition before load; this condition filters
        ' nothing.
        WhereCondition_ = "and (1=1)"

        Fill_Grid()

        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        Me.LoadSettings()
    End Sub
#Region "ucFk Functions"
    ''' <summary>
    ''' Limits the lookup to the current company's warehouses and preselects WH_Warehouse_ID_.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String
            WhereClause = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            .WhereClause = WhereClause
            .ID = WH_Warehouse_ID_
        End With
    End Sub
#End Region
#Region "Fill DataGrid"
    ''' <summary>
    ''' The current RowID is captured before DataSource is replaced, because rebinding loses the
    ''' current row. The combo's SelectedIndex is cast straight to the IsActive enum, so the combo
    ''' items must follow the enum's order. After binding, Find moves the cursor back to that RowID.
    ''' </summary>
    Public Sub Fill_Grid()
        Me.Set_current_RowID()

        Dim Obj As New ERP_DatabaseLayer.Warehouse.WH_StockClerk()
        dt_ = Obj.Select_All(CLng(ucfWH_Warehouse.ReturnId), CType(cboIsActive_WH_StockClerk.SelectedIndex, ERP_Common.Enums.IsActive), WhereCondition_)
        GridEX1.DataSource = dt_

        Me.SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Leaves -1 when there is no current row or its index is negative; a non-numeric RowID cell
    ''' also yields -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub
    ''' <summary>
    ''' Works on a copy so removing key and audit columns does not touch the grid's table. Every
    ''' column named here must exist in the Select_All result, since Remove and Item throw on a
    ''' missing name.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy()
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("WH_Warehouse_ID")
            .Remove("GN_Person_ID")

            .Item("WH_Warehouse_ID_N").Caption = "نام انبار"
            .Item("GN_Person_ID_C").Caption = "کد انباردار"
            .Item("GN_Person_ID_N").Caption = "نام انباردار"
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
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub
#End Region
#Region "ShowForm"
    ''' <summary>
    ''' Checks access before opening anything; the new form gets the warehouse currently chosen in
    ''' the lookup and is shown modeless.
    ''' </summary>
    Private Sub ShowNewForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(55003, True) = False Then Exit Sub

        Dim Frm As New WH_FrmNewStockClerk()
        With Frm
            .CalledForm_ = Me
            .WH_Warehouse_ID_ = CLng(ucfWH_Warehouse.ReturnId)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Needs the edit access code and a current data row; the child form receives that row's RowID,
    ''' or -1 if the cell is not numeric.
    ''' </summary>
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(56003, True) = False Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Return


        Dim Frm As New WH_FrmNewStockClerk()
        With Frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' View skips the IsAccess check and needs only a current data row.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim Frm As New WH_FrmNewStockClerk()
        With Frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            .Show()
        End With
    End Sub
#End Region
#Region "Delete Item"
    ''' <summary>
    ''' Every deletion shares one transaction. When a Delete_ call returns False, the cursor moves
    ''' to that row and Exit Try jumps past Commit, so Successfull stays False and the stored error
    ''' is shown. For example, with five rows selected and the third failing, the cursor lands on
    ''' the third row, nothing is committed and the grid is not reloaded. An exception takes the
    ''' same path, with its message saved first.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(57003, True) = False Then Exit Sub

        Dim gridSelectedCount As Integer = GridEX1.SelectedItems.Count
        If gridSelectedCount = 0 Then Exit Sub


        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub


        Dim Successfull As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction


        Dim Count As Integer = 0
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = gridSelectedCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            Dim Obj As New ERP_DatabaseLayer.Warehouse.WH_StockClerk(Tr, Cn)
            For Each I As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim _RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(I.GetRow.Cells("RowID").Value, -1D)

                If Obj.Delete_(WelmeviaValidation.Validating.GetNumericValue(_RowID, -1D)) = True Then
                    Count = Count + 1
                Else
                    GridEX1.MoveTo(I.GetRow)
                    Exit Try
                End If
                ' The progress bar counts only successful rows, so its value matches Count.
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                ' DoEvents lets the bar repaint during the loop, but the form also keeps accepting
                ' input while it runs.
                My.Application.DoEvents()
            Next


            Tr.Commit()
            Successfull = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try
        ' The connection is closed on both the success path and the failure path.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        ' A reload and a count message happen only after a commit with at least one row changed.
        If Successfull Then
            If Count > 0 Then
                Me.Fill_Grid()
                Msg.Info("تعداد " & Count.ToString() & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        Me.ProgressBarItem1.Visible = False
    End Sub
#End Region
#Region "Update IsActive Item"
    ''' <summary>
    ''' Follows the same transaction and failure pattern as DeleteRecord, but calls
    ''' SharedSQL.Update_IsActive on table "WH_StockClerk". The first button passes True and the
    ''' second passes False, and both use the same access code as editing.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)

        If ERP_DatabaseLayer.General.Functions.IsAccess(56003, True) = False Then Exit Sub
        Dim gridSelectedCount As Integer = GridEX1.SelectedItems.Count
        If gridSelectedCount = 0 Then Exit Sub

        Dim Str1 As String = ""
        ' The confirmation text depends on which state is being set.
        If IsActive__ Then
            Str1 = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            Str1 = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If Msg.Question(Str1, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub


        Dim Successfull As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction

        Dim Count As Integer = 0
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = gridSelectedCount
            .Minimum = 0
            .Value = 0
        End With


        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            Dim Obj As New ERP_DatabaseLayer.SharedSQL.SharedSQL(Tr, Cn)
            For Each I As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim _RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(I.GetRow.Cells("RowID").Value, -1D)
                If Obj.Update_IsActive("WH_StockClerk", _RowID, IsActive__) Then
                    Count = Count + 1
                Else
                    ' The cursor is left on the row that failed, and Exit Try skips the commit.
                    GridEX1.MoveTo(I.GetRow)
                    Exit Try
                End If
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next


            Tr.Commit()
            Successfull = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()

        If Successfull Then
            If Count > 0 Then
                Me.Fill_Grid()
                Msg.Info("تعداد " & Count.ToString() & " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        Me.ProgressBarItem1.Visible = False
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Restores the combo index and the grid style; any error is ignored, so a bad stored value
    ''' does not stop the form from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Me.cboIsActive_WH_StockClerk.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_WH_StockClerk
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Errors while saving are ignored so that closing the form always completes.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_WH_StockClerk = Me.cboIsActive_WH_StockClerk.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub
End Class
