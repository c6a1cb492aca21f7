' Lists the current company's warehouses in a Janus grid and lets the user add, edit, view, delete
' or toggle the active flag of them, opening WH_FrmNewWarehouse for single records. Fill_Grid is
' the hub: the type picker, the active-status combo and both ucWhere panels feed it, through
' ucfWH_WarehouseType.ReturnId, the combo's SelectedIndex and WhereCondition_. After each rebind
' it copies the table for the toolbar's report and chart, then reselects the row that was current
' before. Bulk delete and activation run every selected row in one SQL transaction and refill the
' grid only after a commit. The combo's index is saved on close and restored on load.
Imports ERP_Common
Public Class WH_FrmSelectWarehouse

    ''' <summary>
    ''' RowID of the row that was current before the last reload. It is -1 when no data row was
    ''' current, and it is used to reselect that row afterwards.
    ''' </summary>
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Set by the caller before the form loads. It becomes the type picker's initial ID, and
    ''' through ReturnId it filters the list and is passed to new-record forms.
    ''' </summary>
    Public WH_WarehouseType_ID_ As Long = -1


#Region " Form Defualts Properties - Methods - Events "


    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' FormLoadEvents overwrites this with the default fragment, so a value set before load does
    ''' not survive. The ucWhere search events replace it later.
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
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape works in two steps: a first press hides an open search panel and a second press
    ''' closes the form. The other keys only run a toolbar action when that toolbar button is
    ''' visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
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

    ''' <summary>
    ''' Any change of the active-status choice reloads the grid, including the change LoadSettings
    ''' makes while the form loads.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_WH_Warehouse.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        With GridEX1
            Select Case e.KeyCode
                Case Keys.Home
                    If .RowCount > 0 Then .MoveFirst()
                Case Keys.End
                    If .RowCount > 0 Then .MoveLast()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' A double-click opens the record in edit mode, so it passes the same access check as F2.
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
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Unlike ucWhere1, this panel is a floating overlay, so it hides itself once the search has
    ''' run.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Adds each row index to the selection. The button stays disabled during the loop, and any
    ''' exception is swallowed so the button is always re-enabled.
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

#Region " User Defined Methods - Events "

    ''' <summary>
    ''' Order matters here. The type picker must be configured before Fill_Grid reads its ReturnId.
    ''' LoadSettings runs last, so restoring the combo index can trigger a second Fill_Grid when the
    ''' saved index differs.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            ' Joins the form name and the current user's RowID, so this value differs for each
            ' user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        Set_ucf_Properties_ucfWH_WarehouseType()

        ' This is the default fragment. It starts with "and", so it is shaped to follow an
        ' existing condition, and 1=1 holds for every row, so nothing is filtered out.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits the picker to warehouse types of the current company, for example "(GN_Company_ID =
    ''' 3)" when that company's RowID is 3.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_WarehouseType()
        Dim str_wc As String
        With ucfWH_WarehouseType
            .ConnectionString = PublicVariables.CnString
            str_wc = ""
            str_wc &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = str_wc
            .ID = WH_WarehouseType_ID_
        End With

    End Sub

    ''' <summary>
    ''' The current RowID is captured before rebinding, because a new DataSource resets the grid's
    ''' position. Find then moves back to the row with the same RowID.
    ''' </summary>
    Public Sub Fill_Grid()
        Me.Set_current_RowID()
        Dim obj As New ERP_DatabaseLayer.Warehouse.WH_Warehouse

        dt_ = obj.Select_All(ucfWH_WarehouseType.ReturnId, cboIsActive_WH_Warehouse.SelectedIndex, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, , 1)
    End Sub

    Private Sub Set_current_RowID()
        Me.current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Me.current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)

    End Sub

    ''' <summary>
    ''' Works on a copy, so removing columns for the report leaves the grid's bound table unchanged.
    ''' DataColumnCollection.Remove throws when a column is missing, and Item returns Nothing for an
    ''' unknown name. So Select_All's table must contain every column named here.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("WH_WarehouseType_ID")

            .Item("RowName").Caption = "نام انبار"
            .Item("WH_WarehouseType_ID_N").Caption = "نوع انبار"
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

    ''' <summary>
    ''' No RowID or mode is set here, so the child form gets only the currently selected warehouse
    ''' type. CalledForm_ hands it a reference back to this form.
    ''' </summary>
    Private Sub ShowNewForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(55002, True) Then Exit Sub

        Dim frm As New WH_FrmNewWarehouse
        With frm
            .CalledForm_ = Me
            .WH_WarehouseType_ID_ = ucfWH_WarehouseType.ReturnId
            .Show()
        End With

    End Sub
    ''' <summary>
    ''' Needs a data row to be current, because the RowID to edit is read from the current row's
    ''' "RowID" cell.
    ''' </summary>
    Private Sub ShowEditForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(56002, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New WH_FrmNewWarehouse
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditForm
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With

    End Sub
    ''' <summary>
    ''' Follows the same row checks as ShowEditForm but performs no access check before opening in
    ''' view mode.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New WH_FrmNewWarehouse
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewForm
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' All selected rows are deleted inside one transaction. The first Delete_ that returns False
    ''' moves the grid to that row and leaves through Exit Try before Commit. Is_Success then stays
    ''' False and the error message is shown. Closing a SqlConnection with an uncommitted
    ''' transaction rolls it back, so nothing is deleted.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(57002, True) Then Exit Sub

        Dim selected_count As Integer = GridEX1.SelectedItems.Count
        If selected_count = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim Is_Success As Boolean = False

        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim delete_count As Integer = 0

        Dim tr As SqlClient.SqlTransaction
        Dim obj As ERP_DatabaseLayer.Warehouse.WH_Warehouse

        ' The bar counts processed rows, for example maximum 5 when five rows are selected,
        ' advancing one step per deleted row.
        With ProgressBarItem1
            .Visible = True
            .Maximum = selected_count
            .Minimum = 0
            .Value = 0
        End With

        Try


            cn.Open()

            tr = cn.BeginTransaction
            obj = New ERP_DatabaseLayer.Warehouse.WH_Warehouse(tr, cn)

            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim Row_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value)

                If obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row_ID)) Then
                    delete_count += 1
                Else
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Lets the progress bar repaint during the loop. It also processes other pending
                ' UI messages while the transaction is open.
                My.Application.DoEvents()
            Next


            tr.Commit()
            Is_Success = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' Runs on both the success and failure paths, since the Finally block is empty.
        If cn.State = ConnectionState.Open Then cn.Close()

        ' On success the loop finished without an early exit, so every selected row was deleted
        ' and delete_count equals the selection count.
        If Is_Success Then
            If delete_count > 0 Then
                Me.Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & delete_count.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Follows the same single-transaction, all-or-nothing pattern as DeleteRecord, but sets the
    ''' flag through SharedSQL on table "WH_Warehouse". It checks the same access code as
    ''' ShowEditForm.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(56002, True) Then Exit Sub

        Dim selected_count As Integer = GridEX1.SelectedItems.Count
        If selected_count = 0 Then Exit Sub
        Dim msg__ As String = ""
        If IsActive__ Then
            msg__ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            msg__ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If WelmeviaLibrary.Msg.Question(msg__, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim Is_Success As Boolean = False

        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim update_count As Integer = 0

        Dim tr As SqlClient.SqlTransaction
        Dim obj As ERP_DatabaseLayer.SharedSQL.SharedSQL

        With ProgressBarItem1
            .Visible = True
            .Maximum = selected_count
            .Minimum = 0
            .Value = 0
        End With

        Try


            cn.Open()

            tr = cn.BeginTransaction
            obj = New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr, cn)

            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim Row_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value)

                ' A False result stops the loop before Commit, just as a failed delete does.
                If obj.Update_IsActive("WH_Warehouse", Row_ID, IsActive__) Then
                    update_count += 1
                Else
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            tr.Commit()
            Is_Success = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        If Is_Success Then
            If update_count > 0 Then
                Me.Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & update_count.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex raises SelectedIndexChanged and so reloads the grid. Errors are
    ''' swallowed, for instance an index out of range for the combo.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_WH_Warehouse.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_WH_Warehouse
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs from FormClosed, so the chosen active-status filter is restored the next time this form
    ''' loads.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_WH_Warehouse = cboIsActive_WH_Warehouse.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()

    End Sub



#End Region

End Class
