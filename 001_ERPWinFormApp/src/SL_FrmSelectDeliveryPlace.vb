' Lists sales delivery places in a Janus grid, filtered by the active-status combo and by a SQL
' fragment from one of two where-builder controls, and opens new, edit or view forms, deletes
' rows, or switches active status for the selected rows. Every reload goes through Fill_Grid: it
' remembers the focused RowID, reloads from SL_DeliveryPlace.Select_All, rebinds the grid, hands a
' trimmed and captioned copy to the toolbar for reports and charts, and then focuses the old row
' again. Batch deletes and status changes run inside one SQL transaction and stop at the first
' failing row. The combo choice is saved on close and restored at the end of loading.
Imports ERP_Common

''' <summary>
''' انتخاب مرکز تحویل فروش
''' </summary>
Public Class SL_FrmSelectDeliveryPlace

    ''' <summary>
    ''' RowID of the focused row, taken just before a reload so Fill_Grid can find that row again;
    ''' -1 means nothing was focused.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest result of Select_All; the grid binds to it directly and SetFastReportDataTable works
    ''' from a copy of it.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Passed as the second argument to Select_All; FormLoadEvents resets it to "and (1=1)", so a
    ''' value set through the property before loading is replaced.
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

    Private Sub ThisForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the popup search panel if it is open and closes the form only when it is
    ''' not; Insert, F2 and F3 run the toolbar actions only while the matching button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Escape


                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case System.Windows.Forms.Keys.Insert
                If (UcGridToolBar1.btnNew_Visible) Then
                    UcGridToolBar1_Add_Click()
                End If

            Case System.Windows.Forms.Keys.F2
                If (UcGridToolBar1.btnEdit_Visible) Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case System.Windows.Forms.Keys.F3
                If (UcGridToolBar1.btnView_Visible) Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub


    ''' <summary>
    ''' Any change of the active filter reloads the grid, including the change made when
    ''' LoadSettings restores the saved index.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboIsActive_SL_DeliveryPlace.SelectedIndexChanged
        Fill_Grid()

    End Sub

#Region "GridEX Events"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Home
                If (GridEX1.RowCount > 0) Then
                    GridEX1.MoveFirst()
                End If

            Case System.Windows.Forms.Keys.End
                If (GridEX1.RowCount > 0) Then
                    GridEX1.MoveLast()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Double-click goes through the same path as the Edit button, so the edit permission check
    ''' still applies.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()

    End Sub

    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub
#End Region

#Region "UcGridToolBar Events - UcWhereBuilder Events"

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
        ' Toggles the popup search panel; BringToFront keeps it drawn above the grid when it
        ' reappears.
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click

        ' The inline where builder leaves its panel in place after a search, while ucWhere2 below
        ' is hidden once its filter is applied.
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

#Region "Bar1 Events"
    ''' <summary>
    ''' Adds every row index to the selection; the button is disabled during the loop and re-enabled
    ''' in Finally even if an exception is swallowed.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAll.Click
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
        ' True activates and False deactivates all selected rows through the shared
        ' Update_IsActive routine.
        Update_IsActive(True)
    End Sub

    Private Sub btnUpdate_IsActive_2_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Order matters: the grid is filled before the where builders and toolbar load, and
    ''' LoadSettings runs last, so restoring a different combo index triggers a second Fill_Grid.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' Appending the current user's RowID gives each user a separate toolbar identity for
            ' this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString

        End With


        ' A condition that is always true, so the first load applies no extra filter beyond the
        ' active-status choice.
        WhereCondition_ = "and (1=1)"

        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    Public Sub Fill_Grid()

        Set_current_RowID()

        Dim ws_ As New ERP_DatabaseLayer.Sale.SL_DeliveryPlace
        ' The combo's SelectedIndex is passed as is; how each index maps to an active filter is
        ' decided inside Select_All.
        dt_ = ws_.Select_All(cboIsActive_SL_DeliveryPlace.SelectedIndex, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Re-finds the row captured by Set_current_RowID; when that was -1 or the record is no
        ' longer in the result, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Starts from -1 and leaves it there when there is no current row or the current row is not a
    ''' data row; a non-numeric RowID cell also yields -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()


        ' A copy is taken so removing columns does not touch the DataTable bound to the grid.
        ' DataColumnCollection.Remove throws when a column is absent and Item returns Nothing, so
        ' Select_All must return every column named here.
        Dim FastReportDataTable As DataTable = dt_.Copy

        With FastReportDataTable.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowName").Caption = "نام مکان تحویل"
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

        UcGridToolBar1.DataTableFastReport = FastReportDataTable
        UcGridToolBar1.DataTableChart = FastReportDataTable
    End Sub

    Private Sub ShowNewForm()
        ' Permission codes: 63006 here for new, 64006 for edit and for active-status changes,
        ' 65006 for delete; viewing has no check.
        If ERP_DatabaseLayer.General.Functions.IsAccess(63006, True) = False Then Exit Sub
        With New SL_FrmNewDeliveryPlace

            ' The child form receives this form as CalledForm_ and is shown modeless, so this list
            ' stays usable while it is open.
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()

        If ERP_DatabaseLayer.General.Functions.IsAccess(64006, True) = False Then Exit Sub

        ' The grid must have a focused data row; a group or header row gives a negative RowIndex
        ' and is refused.
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        With New SL_FrmNewDeliveryPlace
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
        With New SL_FrmNewDeliveryPlace
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewMode
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With


    End Sub

    ''' <summary>
    ''' All selected rows are deleted in one transaction. If Delete_ returns False, Exit Try skips
    ''' the commit, the grid moves to the failing row, and closing the connection rolls back the
    ''' uncommitted deletes. Example: five rows selected, the third fails; two deletes are counted
    ''' but undone, and the error message is shown instead of a count.
    ''' </summary>
    Private Sub DeleteRecord()

        If ERP_DatabaseLayer.General.Functions.IsAccess(65006, True) = False Then Exit Sub


        Dim SelectedItemsCount As Integer = GridEX1.SelectedItems.Count
        If SelectedItemsCount = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim TransactionSuccessfull As Boolean = False
        ' Clearing the shared error holder first means MsgErr below reports only what happened
        ' during this run.
        PublicVariables.Err_.ClearErr()

        Dim cntn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim recordsDeleted As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            cntn.Open()
            Dim tr As System.Data.SqlClient.SqlTransaction = cntn.BeginTransaction
            Dim ws As New ERP_DatabaseLayer.Sale.SL_DeliveryPlace(tr, cntn)
            For Each SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)

                If ws.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID_, -1)) Then
                    recordsDeleted = recordsDeleted + 1
                Else
                    GridEX1.MoveTo(SelectedItem.GetRow)
                    Exit Try

                End If

                ProgressBarItem1.Value += 1
                ' Refresh and DoEvents let the progress bar repaint inside the loop on the UI
                ' thread.
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            tr.Commit()
            TransactionSuccessfull = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        If cntn.State = ConnectionState.Open Then cntn.Close()
        ' Reload and the count message happen only after a commit; any failure shows the stored
        ' error, and the progress bar is hidden in both cases.
        If (TransactionSuccessfull) Then
            If recordsDeleted > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & recordsDeleted.ToString & " رکورد حذف گردید ")
            End If


        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub

    ''' <summary>
    ''' Mirrors DeleteRecord, but writes through SharedSQL.Update_IsActive with the table name
    ''' "SL_DeliveryPlace" and uses the edit permission; the confirmation text depends on the
    ''' requested state.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)

        If ERP_DatabaseLayer.General.Functions.IsAccess(64006, True) = False Then Exit Sub

        Dim SelectedItemsCount As Integer = GridEX1.SelectedItems.Count
        If SelectedItemsCount = 0 Then Exit Sub

        Dim Str_ As String = ""

        If IsActive__ Then
            Str_ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            Str_ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If WelmeviaLibrary.Msg.Question(Str_, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim TransactionSuccessfull As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cntn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim recordsUpdated As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            cntn.Open()
            Dim tr As System.Data.SqlClient.SqlTransaction = cntn.BeginTransaction
            Dim ws As New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr, cntn)
            For Each SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)

                If ws.Update_IsActive("SL_DeliveryPlace", RowID_, IsActive__) Then
                    recordsUpdated = recordsUpdated + 1
                Else
                    GridEX1.MoveTo(SelectedItem.GetRow)
                    ' Leaving the Try here skips the commit, so rows already updated in this run
                    ' are rolled back when the connection closes.
                    Exit Try

                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            tr.Commit()
            TransactionSuccessfull = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        If cntn.State = ConnectionState.Open Then cntn.Close()

        If (TransactionSuccessfull) Then
            If recordsUpdated > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & recordsUpdated.ToString & " رکورد بروزرسانی گردید ")
            End If

        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False


    End Sub
#End Region

    Private Sub LoadSettings()
        Try

            ' Restores the combo index saved by SaveSettings; exceptions are swallowed, so a bad
            ' stored index or a grid styling failure leaves the form as loaded.
            cboIsActive_SL_DeliveryPlace.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_SL_DeliveryPlace
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub SaveSettings()
        Try
            ' Runs on FormClosed and persists only the active-filter choice, not the where
            ' condition.
            Settings_cboIsActive.Default.cboIsActive_SL_DeliveryPlace = cboIsActive_SL_DeliveryPlace.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

   
End Class
