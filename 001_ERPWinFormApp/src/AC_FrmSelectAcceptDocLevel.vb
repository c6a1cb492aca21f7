Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting

''' <summary>
''' Lists approval levels for accounting vouchers in a grid and routes toolbar, keyboard and filter
''' actions to the record form or to a batched delete. Fill_Grid is the single reload path: it
''' remembers the current RowID, fetches rows through AC_AcceptDocLevel with WhereCondition_,
''' rebinds GridEX1, gives a trimmed copy to the report and chart buttons, then returns to the
''' remembered row. Both filter controls only replace WhereCondition_ and reload, so a filter stays
''' in force for every later reload. Create, edit and view open AC_FrmNewAcceptDocLevel without
''' waiting, while deletion runs all selected rows in one SQL transaction.
''' </summary>
Public Class AC_FrmSelectAcceptDocLevel

#Region "Variables..."

    ''' <summary>
    ''' Positions the two filter controls move to when the English layout is applied, where they are
    ''' also anchored top-left instead of top-right.
    ''' </summary>
    Private ucWhere1_Left_Location, ucWhere2_Left_Location As Point

    ''' <summary>
    ''' RowID of the row that was current before a reload, or -1 when there was none, used by
    ''' Fill_Grid to put the cursor back.
    ''' </summary>
    Private current_RowID As Int64
    ''' <summary>
    ''' Latest result of Select_All; the grid binds to it directly and the report table is built
    ''' from a copy of it.
    ''' </summary>
    Private dt_ As DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean
    Private WhereCondition_ As String

#End Region


#Region "Properties..."

    ''' <summary>
    ''' آیا این فرم با حالت تمام صفحه باز شود یا خیر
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
    ''' FormLoadEvents overwrites the backing field with the unfiltered condition, so a value set
    ''' before the form loads is replaced; after loading it is what Fill_Grid filters by.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#End Region


#Region "ThisForm Events..."

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close, including the Escape key path in ThisForm_KeyDown.
        SaveSettings()

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()

    End Sub
    ''' <summary>
    ''' KeyPreview is on, so these keys reach the form even while the grid has focus.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape closes the advanced search panel first and closes the form only on a
                ' second press.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                ' Shortcuts fire only when the matching toolbar button is visible, so hiding a
                ' button also disables its key.
                If UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()

            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()

        End Select

    End Sub

#End Region

#Region "GridEX1 Events..."

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The row count check keeps Home and End from moving in an empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through the edit path, so it still requires update access; without it
        ' nothing opens.
        UcGridToolBar1_Edit_Click()

    End Sub
#End Region

#Region "UcGridToolBar1 Events..."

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
        ' The panel overlaps the top of the grid, so it is brought to the front each time it is
        ' toggled.
        ucWhere2.BringToFront()

    End Sub

#End Region

#Region "ucWhere1 Event..."

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The clause is kept in the field, so later reloads, such as the one after a delete, keep
        ' this filter.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

#End Region

#Region "ucWhere2 Events..."

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The panel hides only after the reload has finished.
        ucWhere2.Visible = False

    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "btnSelectAll Event..."
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled during the loop so a second click cannot start another pass;
            ' any error is ignored and the button is re-enabled in Finally.
            btnSelectAll.Enabled = False


            For i As Integer = 0 To GridEX1.RowCount - 1
                ' Adds each row by index, e.g. three rows add 0, 1 and 2; the grid's multiple
                ' selection mode is what lets all of them stay selected for DeleteRecord.
                GridEX1.SelectedItems.Add(i)
            Next


        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
#End Region


#Region "Sub and Functions..."

#Region "General Sub and Functions..."

    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Form name plus the current user's RowID, e.g. user 5 gives
            ' "AC_FrmSelectAcceptDocLevel5", while the report key uses only the form name.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' The always-true (1=1) condition loads every row on first open.
        WhereCondition_ = "and (1=1)"
        ' The grid is filled before the three user controls run their load routines, all of which
        ' are bound to GridEX1.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, because the new binding loses the current row.
        Set_current_RowID()

        Dim Dal As New AC_AcceptDocLevel
        dt_ = Dal.Select_All(WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Searches the RowID column for the remembered value; after a first load it searches for
        ' -1.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        ' Leaves current_RowID at -1 when there is no current row or its index is negative.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)

    End Sub
    Private Sub SetFastReportDataTable()
        ' A copy is used so removing columns leaves the grid's own table untouched.
        Dim Dt As DataTable = dt_.Copy

        With Dt.Columns
            ' These columns must exist in Select_All's result, because DataColumnCollection.Remove
            ' throws when a name is missing.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            ' Captions are always set in Persian here, whatever the current language.
            .Item("RowName").Caption = "نام سطح تایید"
            .Item("AcceptLevel").Caption = "شماره سطح"
            .Item("RowDesc").Caption = "توضیحات"

            .Remove("UniqueIdentifierValue")

        End With

        UcGridToolBar1.DataTableFastReport = Dt
        ' The chart and the report get the same table instance.
        UcGridToolBar1.DataTableChart = Dt
    End Sub

    Private Sub ShowNewForm()
        ' Stops when the user lacks insert access.
        If Functions.IsAccess(AccessRoll.Ins_AcceptDocLevel, True) = False Then Exit Sub

        Dim Frm As New AC_FrmNewAcceptDocLevel
        With Frm
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            ' Show returns at once, so this list is not reloaded here after the new record is
            ' saved.
            .Show()
        End With

    End Sub

    Private Sub ShowEditForm()
        If Functions.IsAccess(AccessRoll.Upd_AcceptDocLevel, True) = False Then Exit Sub
        ' Edit needs both update access and a current row; the row's RowID picks the record to
        ' load.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        Dim Frm As New AC_FrmNewAcceptDocLevel
        With Frm
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' Viewing checks no access right and needs only a current row.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        Dim Frm As New AC_FrmNewAcceptDocLevel
        With Frm
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With

    End Sub

    Private Sub DeleteRecord()
        If Functions.IsAccess(AccessRoll.Del_AcceptDocLevel, True) = False Then Exit Sub

        Dim selected_cnt As Integer = GridEX1.SelectedItems.Count
        ' Nothing happens when no rows are selected, even after access was granted.
        If selected_cnt = 0 Then Exit Sub

        Select Case PublicVariables.CurrentLanguage
            Case Language.Persian
                If WelmeviaLibrary.Msg.Question("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تایید حذف") = MsgBoxResult.No Then Exit Sub

            Case Language.English
                If WelmeviaLibrary.Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub

            Case Language.Arabic
                If WelmeviaLibrary.Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub

        End Select

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Number_Of_AffectedRows As Integer = 0
        Dim RecordIDsHasRefrence As Boolean = False

        ' Every delete in the loop shares this connection and transaction, so the batch commits as
        ' a whole or not at all.
        cn.Open()
        Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim Dal As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel(tr, cn)

        With ProgressBarItem1
            .Visible = True
            ' The bar counts one step per selected row, e.g. 4 selected rows give a maximum of 4.
            .Maximum = selected_cnt
            .Minimum = 0
            .Value = 0
        End With

        Try
            For Each sel_item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim rowid As Int64 = GetNumericValue(sel_item.GetRow.Cells("RowID").Value)

                ' A False result stops the batch: the grid moves to that row and the jump passes
                ' over Commit, so the deletes already made in this run are not committed and are
                ' rolled back when the connection is closed.
                If Dal.Delete_(GetNumericValue(rowid)) Then
                    Number_Of_AffectedRows += 1
                Else
                    RecordIDsHasRefrence = True
                    GridEX1.MoveTo(sel_item.GetRow)
                    GoTo BeforeReturn
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Repaints the bar between deletes, because the loop runs on the UI thread.
                My.Application.DoEvents()
            Next

            ' Reached only when every selected row was deleted.
            tr.Commit()

BeforeReturn:
            ' Leaving the Try still runs Finally, which closes the connection and hides the
            ' progress bar.
            Exit Sub

        Catch ex As Exception
            Number_Of_AffectedRows = 0
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        Finally
            If cn.State = ConnectionState.Open Then cn.Close()


            ' Reloads the grid and shows the count only when at least one delete succeeded and
            ' none returned False; after a False result the grid and selection are left as they
            ' were.
            If RecordIDsHasRefrence = False AndAlso Number_Of_AffectedRows > 0 Then
                Fill_Grid()

                Select Case PublicVariables.CurrentLanguage
                    Case Language.Persian
                        WelmeviaLibrary.Msg.Info("تعداد " & Number_Of_AffectedRows.ToString & " رکورد حذف گردید ", "توجه")

                    Case Language.English
                        WelmeviaLibrary.Msg.Info(Number_Of_AffectedRows.ToString & " rows affected. ", "Attention")

                    Case Language.Arabic
                        WelmeviaLibrary.Msg.Info(Number_Of_AffectedRows.ToString & " الصفوف المتأثرة ", "اهتمام")

                End Select
            End If

            ProgressBarItem1.Visible = False

        End Try


    End Sub

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style; any error is ignored so the form still opens.
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Saves the Settings_cboIsActive defaults on close, ignoring errors.
            Settings_cboIsActive.Default.Save()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
        Try

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "ApplyLanguage Sub..."

    ''' <summary>
    ''' Public so callers can switch the form's texts before showing it; errors are swallowed, so a
    ''' missing grid column silently stops the rest of that branch.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Language.Persian
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Persian

                    With Me
                        .RightToLeft = Windows.Forms.RightToLeft.Yes
                        .Text = "سطوح تایید سند حسابداری"
                    End With

                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"

                    With GridEX1
                        ' These columns must exist in the grid's current table, or the caption
                        ' assignment fails.
                        .CurrentTable.Columns("RowName").Caption = "نام سطح تایید"
                        .CurrentTable.Columns("AcceptLevel").Caption = "شماره سطح"
                        .CurrentTable.Columns("RowDesc").Caption = "توضیحات"

                        .GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                        .RecordNavigatorText = "رکورد|از"
                    End With


                Case Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English

                    With Me
                        ' English is the only branch that turns off right-to-left and moves the
                        ' filter controls to the left side.
                        .RightToLeft = Windows.Forms.RightToLeft.No
                        .Text = "Verification of accounting documents"
                    End With

                    btnSelectAll.Tooltip = "Select all records"

                    With GridEX1
                        .CurrentTable.Columns("RowName").Caption = "Name of approved"
                        .CurrentTable.Columns("AcceptLevel").Caption = "Level number"
                        .CurrentTable.Columns("RowDesc").Caption = "Description"

                        .GroupByBoxInfoText = "Drag a column header here to group by that column."
                        .RecordNavigatorText = "Record|Of"
                    End With
                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location

                    ucWhere1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ucWhere2.Anchor = AnchorStyles.Top Or AnchorStyles.Left

                Case Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic

                    With Me
                        .RightToLeft = Windows.Forms.RightToLeft.Yes
                        .Text = "التحقق من وثائق المحاسبة"
                    End With

                    btnSelectAll.Tooltip = "تحديد كافة السجلات"

                    With GridEX1
                        .CurrentTable.Columns("RowName").Caption = "اسم وافق"
                        .CurrentTable.Columns("AcceptLevel").Caption = "رقم المستوى"
                        .CurrentTable.Columns("RowDesc").Caption = "وصف"

                        .GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                        .RecordNavigatorText = "سجل|من"
                    End With
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region

#End Region

End Class
