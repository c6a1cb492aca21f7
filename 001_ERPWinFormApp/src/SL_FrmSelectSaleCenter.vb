' Lists sale centers in a grid, filtered by an active-state choice and a search condition, and
' lets the user add, edit or view one in a detail form, delete the selected rows, or switch their
' active flag. Fill_Grid does the central work. It remembers the current row's RowID, reloads
' through Sale.SL_SaleCenter, rebinds the grid, rebuilds the captioned copy given to the toolbar,
' and moves the cursor back to the remembered row. Toolbar clicks, shortcut keys and double-clicks
' lead to the Show* and DeleteRecord methods, while the two search controls set WhereCondition_
' before refilling. Bulk delete and activation run all selected rows in one SQL transaction and
' refill the grid only after a commit.
Imports System.Windows.Forms
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer
Imports System.Data.SqlClient
Public Class SL_FrmSelectSaleCenter

    ''' <summary>
    ''' Starts at -1 and is reset to -1 whenever no current row can be read, so the search after a
    ''' refill then matches no row.
    ''' </summary>
    Private current_RowID As Int64 = -1   ' برای نگهداری آخرین سطر انتخاب شده در قبل از ری فرش
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True   ' در صورتی که با دابل کلیک فرم ویرایش اجرا شود این متغیر تنظیم شود که فرم جدید در حالت تمام صفحه نمایش داده نشود
    ''' <summary>
    ''' Fill_Grid passes this text unchanged to Select_All. FormLoadEvents seeds it with a condition
    ''' that is true for every row, and the search controls replace it.
    ''' </summary>
    Private WhereCondition_ As String = ""      ' متغیری که توسط کامپوننت جستجو تنظیم میشود

#Region "Variables and Properties"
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

#Region "Form EVENTS Rutins"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape closes in two steps: the first press hides an open ucWhere2 popup and a later press
    ''' closes the form. The other keys run a toolbar action only while its button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                If Me.ucWhere2.Visible Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                If Me.UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()

            Case Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()

            Case Keys.F3
                If Me.UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()

        End Select
    End Sub

    ''' <summary>
    ''' A change of the active-state choice reloads the grid at once, using the current
    ''' WhereCondition_.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_SL_SaleCenter.SelectedIndexChanged
        Fill_Grid()
    End Sub

#End Region

#Region "Grid EVENTS Rutins"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click goes through the edit path, so it needs the same access check as the Edit
    ''' button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub

#End Region

#Region "UcGridToolBar Events Rutins"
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
        ' Toggles the search popup, and BringToFront keeps it above the grid while it is shown.
        Me.ucWhere2.Visible = Not (ucWhere2.Visible)
        Me.ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhere Events Rutins"
    ''' <summary>
    ''' ucWhere1 stays on screen after a search. ucWhere2 is the popup and is hidden once its search
    ''' has run.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False   ' مخفی کردن کامپوننت جستجو
    End Sub
#End Region

#Region "Button Events Rutins"
    ''' <summary>
    ''' Adds every row index to the grid selection so bulk delete or activation can act on all
    ''' listed rows. The button is disabled during the loop, and any exception is ignored.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            Me.btnSelectAll.Enabled = False

            ' انتخاب همه رکوردها
            Dim i As Integer
            For i = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(i)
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

#Region "Main Rutins"
    ''' <summary>
    ''' Load order matters. The grid is filled before LoadSettings restores the saved combo index,
    ''' and if that index differs, the change event refills the grid with the restored filter.
    ''' </summary>
    Private Sub FormLoadEvents()

        If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized ' Maximized کردن فرم

        With UcGridToolBar1
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString()   ' برای هر کاربر منحصر به فرد است لذا تنظیمات فرم برای هر کاربر جداگانه نگهداری می شود
            .UniqNameReport = Me.Name   ' نام گزارش فست ریپورت
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        Me.ucWhere1.UserControl_Load()   ' اجرای رویدادهای مربوط به خود کامپوننت
        ucWhere2.UserControl_Load()   ' اجرای رویدادهای مربوط به خود کامپوننت
        UcGridToolBar1.UserControl_Load()  ' اجرای رویدادهای مربوط به خود کامپوننت

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' The current RowID must be captured before dt_ is replaced, because after rebinding the old
    ''' current row is gone. For example, if the cursor was on RowID 42, the refill reloads and then
    ''' searches the RowID column for 42, so the cursor stays on that record when it is still
    ''' listed.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim Obj As New Sale.SL_SaleCenter
        ' The combo's SelectedIndex is passed as a number, so it reads -1 when nothing is
        ' selected.
        dt_ = Obj.Select_All(Me.cboIsActive_SL_SaleCenter.SelectedIndex, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)  ' اشاره گر نگهداشته شود
    End Sub

    ''' <summary>
    ''' Each guard exits with current_RowID still at -1, so an empty grid or a missing current row
    ''' leads to no restored position.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy of dt_, so removing columns does not change the table bound to the grid.
    ''' Every column named here must exist in the Select_All result. Remove throws for a missing
    ''' name, and Item returns Nothing, which makes the Caption assignment fail.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        ' تنظیم هدر جهت چاپ ریپورت گرید
        Dim dt As DataTable = dt_.Copy

        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("RowCodeSort")


            .Item("RowCode").Caption = "کد مرکز فروش"
            .Item("RowName").Caption = "نام مرکز فروش"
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

        ' The report and the chart share this one trimmed, captioned table.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub

    ''' <summary>
    ''' Opens the detail form in its default mode, meaning a new record, and gives it this form as
    ''' CalledForm_.
    ''' </summary>
    Private Sub ShowNewForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(63005, True) = False Then Exit Sub

            With (New SL_FrmNewSaleCenter)
                .CalledForm_ = Me
                .Show()
            End With
    End Sub
    ''' <summary>
    ''' The edit form is opened only when there is a valid current row. Its RowID falls back to -1
    ''' if the cell is not numeric.
    ''' </summary>
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(64005, True) = False Then Exit Sub

        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

            With (New SL_FrmNewSaleCenter)
                .CalledForm_ = Me
                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
                .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
                .Show()
            End With
    End Sub
    ''' <summary>
    ''' Opens the same detail form in ViewMode for the current row, with the same row guards as
    ''' editing.
    ''' </summary>
    Private Sub ShowViewForm()
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With (New SL_FrmNewSaleCenter)
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewMode
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Deletes all selected rows in one transaction. The first row whose Delete_ returns False
    ''' moves the grid cursor to that row and jumps past Commit.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(65005, True) = False Then Exit Sub

        If Me.GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim sucssess_Trans As Boolean = False


        ERP_Common.PublicVariables.Err_.ClearErr()

        ' Connection and transaction are local to this call. Closing the connection in Finally
        ' without a commit rolls back any uncommitted deletes.
        Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Count_delete As Integer = 0

        ' The progress bar counts selected rows. DoEvents inside the loop lets the bar repaint,
        ' but it also lets other UI events run while the transaction is open.
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = Me.GridEX1.SelectedItems.Count
            .Minimum = 0
            .Value = 0
        End With

        Try

            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction
            Dim Obj As New Sale.SL_SaleCenter(tr, cn)

            For Each sel As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems()
                Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sel.GetRow.Cells("RowID").Value, -1)

                If Obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID_, -1)) Then
                    Count_delete += 1
                Else
                    ' Worked case: with three rows selected and the second failing, Count_delete
                    ' is 1 and the cursor sits on the second row. Nothing is committed, so the
                    ' grid is not refilled and the recorded error is shown instead.
                    Me.GridEX1.MoveTo(sel.GetRow)
                    GoTo Roolback
                End If

                With Me.ProgressBarItem1
                    .Value += 1
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End With
            Next

            tr.Commit()
            sucssess_Trans = True


' Both the GoTo on failure and normal completion end here. sucssess_Trans is True only when the
' loop finished and Commit ran.
Roolback:
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        ' The grid is refilled and a count is reported only after a commit with at least one row
        ' affected.
        If sucssess_Trans Then
            If Count_delete > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & Count_delete.ToString & " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' Follows the same transaction and progress pattern as DeleteRecord, but writes the active
    ''' flag through SharedSQL, which receives the table name. It checks the same access code as
    ''' editing.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        If ERP_DatabaseLayer.General.Functions.IsAccess(64005, True) = False Then Exit Sub

        If Me.GridEX1.SelectedItems.Count = 0 Then Exit Sub

        Dim Msg_str As String = ""
        If IsActive__ = True Then
            Msg_str = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            Msg_str = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If Msg.Question(Msg_str, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim sucssess_Trans As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Count_Update As Integer = 0

        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = Me.GridEX1.SelectedItems.Count
            .Minimum = 0
            .Value = 0
        End With

        Try

            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction
            Dim Obj As New SharedSQL.SharedSQL(tr, cn)

            For Each sel As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems()
                Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sel.GetRow.Cells("RowID").Value, -1)

                ' A False result stops the loop at that row, and none of the earlier updates are
                ' committed.
                If Obj.Update_IsActive("SL_SaleCenter", RowID_, IsActive__) Then
                    Count_Update += 1
                Else
                    Me.GridEX1.MoveTo(sel.GetRow)
                    GoTo Roolback
                End If

                With Me.ProgressBarItem1
                    .Value += 1
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End With
            Next

            tr.Commit()
            sucssess_Trans = True


Roolback:
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        If sucssess_Trans Then
            If Count_Update > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & Count_Update.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False
    End Sub

#End Region

#Region "Settings Rutins"
    ''' <summary>
    ''' Restores the saved combo index, which also triggers a refill when it changes. Any error,
    ''' such as a stored index out of range, is ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            Me.cboIsActive_SL_SaleCenter.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_SL_SaleCenter

            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on FormClosed, so the filter chosen last is saved to application settings for the next
    ''' time the form opens.
    ''' </summary>
    Private Sub SaveSettings()
        Try

            Settings_cboIsActive.Default.cboIsActive_SL_SaleCenter = Me.cboIsActive_SL_SaleCenter.SelectedIndex

            Settings_cboIsActive.Default.Save()

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Access"
    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
