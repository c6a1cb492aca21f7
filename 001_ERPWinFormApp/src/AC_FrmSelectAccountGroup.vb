Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General.Functions
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.Accounting


''' <summary>
''' Lists the account groups of the current financial year in a Janus grid and opens the add, edit,
''' view and detail forms for the selected row. It also deletes selected rows and copies groups from
''' an earlier year, each inside its own SQL transaction.
''' </summary>
Public Class AC_FrmSelectAccountGroup

#Region "Variables"

    ''' <summary>
    ''' RowID of the grid row that was current before the last reload, so Fill_Grid can put the
    ''' cursor back on it; -1 when there was no usable current row.
    ''' </summary>
    Private current_RowID As Int64
    ''' <summary>
    ''' The table last loaded from AC_AccountGroup and bound to the grid; SetFastReportDataTable
    ''' works on a copy of it, so the grid keeps every column.
    ''' </summary>
    Private dt_ As DataTable

    ''' <summary>
    ''' When set before the form loads, FormLoadEvents opens the window maximized; setting it
    ''' afterwards has no effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Private IsShowMaximized_ As Boolean

    ''' <summary>
    ''' SQL fragment that starts with "and" and is handed to AC_AccountGroup.Select_All; each search
    ''' replaces it whole instead of adding to it.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    Private WhereCondition_ As String

    Private ucWhere1_Left_Location As Point
    Private ucWhere2_Left_Location As Point
    Private cboIsActive_AC_AccountGroup_Left_Location As Point

#End Region

#Region "ThisFrom"

    ''' <summary>
    ''' Saves the active filter choice on every close, however the form was closed.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so the form sees these keys before the grid; Insert, F2 and F3 run only
    ''' when the matching toolbar button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first closes the advanced search panel if it is open, and closes the form
                ' only on a second press.
                If ucWhere2.Visible = True Then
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
    ''' Any change of the active filter, including the one LoadSettings makes at startup, reloads
    ''' the grid from the database.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountGroup.SelectedIndexChanged
        Fill_Grid()
    End Sub

#End Region

#Region "Menu,Tooolbar Bar And Buttons Events"

    ''' <summary>
    ''' Home and End jump to the first or last row; the RowCount check avoids moving in an empty
    ''' grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select

    End Sub

    ''' <summary>
    ''' A double click uses the edit path, so the same access check applies as for the toolbar Edit
    ''' button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    ''' <summary>
    ''' Handles buttons inside grid cells; the three guards make sure a real data row is current
    ''' before its RowID is read.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) = True Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim Selected_RowID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)

        Select Case e.Column.Key.ToUpper

            ' The column key is compared in upper case, so "btnViewDetails" matches whatever case
            ' the layout gives the key.
            Case "btnViewDetails".ToUpper

                '----------------------------------------- show AC_AccountTreeKol List
                With New AC_FrmSelectAccountTreeKol
                    .ApplyLanguage()
                    .AC_AccountGroup_ID_ = Selected_RowID
                    .IsShowMaximized = False
                    .Show()
                    .Focus()
                End With

        End Select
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
    ''' Toggles the advanced search panel and brings it to the front, because it overlaps the grid.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' The inline search box replaces the current filter and reloads at once.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' The advanced panel does the same as the inline box and then hides itself.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnInsertDataFromOtherFinancialYears_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertDataFromOtherFinancialYears.Click

        ' Stops here when the permission check fails; the true argument is passed on to IsAccess
        ' unchanged.
        If IsAccess(4001, True) = False Then Return

        Dim WhereCondition_Company As String = ""
        Dim WhereCondition_FinancialYear As String = ""

        ' Only financial years with a lower RowID than the current one can be picked; for example,
        ' if the current year's RowID is 7, the text becomes "AND (RowID < 7)" followed by a line
        ' break. The company filter is left empty.
        WhereCondition_FinancialYear &= "AND (RowID < " & CurrentFinancialYearInfo_.RowID.ToString & ")" & vbCrLf

        ' The picker is modal, so IsSelected and the chosen company and year are read only after
        ' the user closes it.
        With New AC_FrmReturnFinancialYear_ID
            .ApplyLanguage()
            .WhereCondition_Company = WhereCondition_Company
            .WhereCondition_FinancialYear = WhereCondition_FinancialYear
            .ShowDialog()

            If .IsSelected = True Then

                ' The grid is reloaded only when the copy reports success.
                If Insert_From_Other_FinancialYears(.GN_Company_ID, .AC_FinancialYear_ID) = True Then
                    Fill_Grid()
                End If


            End If
        End With

    End Sub

    ''' <summary>
    ''' Adds every row index to the grid's selection one by one, for example before a bulk delete.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click

        Try

            ' The button stays disabled during the loop so it cannot be pressed again, and Finally
            ' always enables it again, even when adding a row throws.
            btnSelectAll.Enabled = False

            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next

        Catch ex As Exception
            Exit Try
        Finally

            btnSelectAll.Enabled = True

        End Try

    End Sub

#End Region

#Region "Grid Methods"

    ''' <summary>
    ''' Startup order matters: the filter must be set before the first Fill_Grid, the user controls
    ''' load after the grid has data, and LoadSettings comes last, so restoring the saved filter
    ''' reloads the grid a second time whenever the index changes.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Grid layout settings are kept per user; for example, user RowID 12 gets
            ' "AC_FrmSelectAccountGroup12". Report settings use only the form name, so all users
            ' share them.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' A condition that is always true, so the first load applies no search filter.
        WhereCondition_ = "and (1=1)"

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Public so that code outside this form can reload the list. It remembers the current row,
    ''' loads the table for the chosen active filter and search condition, rebinds the grid,
    ''' rebuilds the report table and then moves back to the remembered RowID.
    ''' </summary>
    Public Sub Fill_Grid()

        Set_current_RowID()

        Dim obj As New AC_AccountGroup
        ' SelectedIndex goes straight to the query: 0 for active, 1 for inactive and 2 for all, in
        ' the order of the combo items. The designer sets no index, so it can be -1 on the first
        ' load.
        dt_ = obj.Select_All(cboIsActive_AC_AccountGroup.SelectedIndex, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Puts the cursor back on the row with the remembered RowID after rebinding; when
        ' current_RowID is -1 no RowID is expected to match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Reads the RowID of the current row before the grid is rebound, because the old row objects
    ''' are gone after rebinding.
    ''' </summary>
    Private Sub Set_current_RowID()

        current_RowID = -1

        If GridEX1.RowCount < 0 Then
            Return
        End If

        If IsNothing(GridEX1.CurrentRow) = True Then
            Return
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Return
        End If

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)

    End Sub

    ''' <summary>
    ''' Builds the table handed to the toolbar's fast report and chart. It hides key and audit-ID
    ''' columns and gives the rest Persian captions. Every column named here must exist in
    ''' Select_All's result: Remove throws on a missing name, and Item returns Nothing for it.
    ''' </summary>
    Private Sub SetFastReportDataTable()

        ' A copy is needed because removing columns from dt_ itself would also take them out of
        ' the grid.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns

            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_FinancialYear_ID")
            .Remove("AC_Fix_AccountType_ID")

            .Item("RowCode").Caption = "کد گروه حساب"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام گروه حساب"
            .Item("Count_SubItems").Caption = "تعداد حساب"
            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"
            .Item("AC_Fix_AccountType_ID_N").Caption = "نوع حساب"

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
    ''' New records need only the permission check; the new form gets a reference to this list in
    ''' CalledForm_.
    ''' </summary>
    Private Sub ShowNewForm()

        If ERP_DatabaseLayer.General.Functions.IsAccess(1001, True) = False Then Return
        With New AC_FrmNewAccountGroup
            .ApplyLanguage()
            .CalledForm_ = Me
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Opens the same entry form in ViewForEdit mode for the current row's RowID. It returns
    ''' quietly when the user lacks the right or no row is current.
    ''' </summary>
    Private Sub ShowEditForm()

        If ERP_DatabaseLayer.General.Functions.IsAccess(2001, True) = False Then Return
        If IsNothing(GridEX1.CurrentRow) = True Then Return
        With New AC_FrmNewAccountGroup
            .ApplyLanguage()
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ViewForEdit
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Read-only view of the current row; it needs only a current row and makes no permission
    ''' check.
    ''' </summary>
    Private Sub ShowViewForm()

        If IsNothing(GridEX1.CurrentRow) = True Then Return
        With New AC_FrmNewAccountGroup
            .ApplyLanguage()
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ViewOnly
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Deletes every selected row inside one transaction and keeps all the deletes or none of them.
    ''' Progress is shown on the bar and counted in cnt_Delete.
    ''' </summary>
    Private Sub DeleteRecord()

        If ERP_DatabaseLayer.General.Functions.IsAccess(3001, True) = False Then Return

        Dim cnt As Integer = GridEX1.SelectedItems.Count
        If cnt = 0 Then Return
        ' The connection and the transaction are opened before the user is asked to confirm.
        ' Answering No exits inside Try, so Finally still commits the empty transaction and closes
        ' the connection.
        Dim cn As New SqlClient.SqlConnection(CnString)

        Dim cnt_Delete As Integer = 0
        Dim IsRollBack As Boolean = False
        cn.Open()

        Dim tr As SqlClient.SqlTransaction
        tr = cn.BeginTransaction
        ' The data object works on the shared connection and transaction, so every Delete_ below
        ' belongs to the same transaction.
        Dim obj As New AC_AccountGroup(tr, cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = cnt
            .Minimum = 0
            .Value = 0
        End With

        Try
            Select Case CurrentLanguage
                Case Language.فارسی
                    If Question("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تایید حذف") = MsgBoxResult.No Then Exit Sub
                Case Language.انگلیسی
                    If Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub
                Case Language.عربی
                    If Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub
            End Select

            Dim gdRow As Janus.Windows.GridEX.GridEXSelectedItem
            For Each gdRow In GridEX1.SelectedItems

                Dim RowID_Current As Int64 = GetNumericValue(gdRow.GetRow().Cells("RowID").Value)

                ' On the first failed delete the whole batch is rolled back and the grid moves to
                ' the failing row. For example, if the third of five selected rows fails, no row
                ' is deleted and the cursor lands on the third row.
                If obj.Delete_(GetNumericValue(RowID_Current)) = True Then
                    cnt_Delete += 1
                Else
                    IsRollBack = True
                    GridEX1.MoveTo(gdRow.GetRow)
                    Exit Try
                End If

                With ProgressBarItem1
                    .Value += 1
                    Bar1.Refresh()
                    ' DoEvents lets the progress bar repaint while the loop keeps the UI thread
                    ' busy.
                    My.Application.DoEvents()
                End With
            Next

        Catch ex As Exception
            IsRollBack = True
            Msg.Err(ex.Message, "خطا")
        Finally

            ' The list is reloaded and a count message shown only after a commit that removed at
            ' least one row.
            If IsRollBack = False Then
                tr.Commit()
                If cnt_Delete > 0 Then
                    Fill_Grid()
                    Select Case CurrentLanguage
                        Case Language.فارسی
                            Info("تعداد " & cnt_Delete.ToString & " رکورد حذف گردید ", "توجه")
                        Case Language.انگلیسی
                            Info(cnt_Delete.ToString & " rows affected. ", "Attention")
                        Case Language.عربی
                            Info(cnt_Delete.ToString & " الصفوف المتأثرة ", "اهتمام")
                    End Select
                End If
            Else
                tr.Rollback()
            End If

            ' Finally always closes the connection and hides the progress bar, on success, failure
            ' or early exit.
            cn.Close()
            cn = Nothing
            tr = Nothing
            obj = Nothing
            ProgressBarItem1.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Copies the groups of the chosen company and financial year into the current context in one
    ''' transaction and returns True only when the loop finishes without a failed insert.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears(ByVal GN_Company_ID_ As Integer, ByVal AC_FinancialYear_ID_ As Integer) As Boolean

        Dim Result As Boolean = False
        Dim IsRollBack As Boolean = False
        Dim cn As New SqlClient.SqlConnection(CnString)
        cn.Open()
        Dim tr As SqlClient.SqlTransaction
        tr = cn.BeginTransaction

        Dim obj As New AC_AccountGroup(tr, cn)

        Dim dt As DataTable = Nothing
        Try
        ' Index 2 is the same value the combo passes for its All item, so both active and inactive
        ' groups are copied.
        dt = obj.Select_All(2, GN_Company_ID_, AC_FinancialYear_ID_, "")

        With ProgressBarItem1
            .Visible = True
            .Maximum = dt.Rows.Count
            .Minimum = 0
            .Value = 0
        End With

            For Each dr As DataRow In dt.Rows

                Dim AC_Fix_AccountType_ID_ As Integer = GetNumericValue(dr("AC_Fix_AccountType_ID"))
                Dim AC_Fix_AccountGroupType_ID_ As Integer = GetNumericValue(dr("AC_Fix_AccountGroupType_ID"))
                Dim RowCode As String = GetStringValue(dr("RowCode"))
                Dim RowName As String = GetStringValue(dr("RowName"))
                Dim RowDesc As String = GetStringValue(dr("RowDesc"))

                Dim UniqueIdentifierValue As String

                ' A group is inserted only if its trimmed code and its trimmed name are both still
                ' unique; rows that clash are skipped without a message, yet still move the
                ' progress bar forward.
                If obj.IsUnique_RowCode(RowCode.Trim, -1) = True AndAlso obj.IsUnique_RowName(RowName.Trim, -1) = True Then
                    ' Each copied group gets a fresh unique identifier instead of keeping the
                    ' source row's value.
                    UniqueIdentifierValue = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    ' One failed insert rolls back everything copied so far and leaves Result
                    ' False.
                    If obj.Insert_(AC_Fix_AccountType_ID_, RowCode, RowName, RowDesc, AC_Fix_AccountGroupType_ID_, UniqueIdentifierValue) = False Then
                        IsRollBack = True
                        Exit Try
                    End If
                End If


                With ProgressBarItem1
                    .Value += 1
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End With
            Next

            ' Reached only when every row was inserted or skipped without a failed insert.
            Result = True

        Catch ex As Exception
            IsRollBack = True
        Finally
            If IsRollBack = False Then
                tr.Commit()
            Else
                tr.Rollback()
            End If
            cn.Close()
            cn = Nothing
            tr = Nothing
            obj = Nothing
            dt = Nothing
            ProgressBarItem1.Visible = False
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Restores the saved active filter index and applies the shared grid style; any error is
    ''' ignored, so the form opens with its defaults.
    ''' </summary>
    Private Sub LoadSettings()


        Try

            ' Setting the index raises SelectedIndexChanged, which reloads the grid with the
            ' restored filter.
            cboIsActive_AC_AccountGroup.SelectedIndex = ERP_WinFormApp.Settings_cboIsActive.Default.cboIsActive_AC_AccountGroup

            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
            Exit Try
        End Try

    End Sub

    ''' <summary>
    ''' Stores the filter index in the application settings so the next form of this kind opens with
    ''' the same filter; save errors are ignored.
    ''' </summary>
    Private Sub SaveSettings()

        Try

            ERP_WinFormApp.Settings_cboIsActive.Default.cboIsActive_AC_AccountGroup = cboIsActive_AC_AccountGroup.SelectedIndex

            ERP_WinFormApp.Settings_cboIsActive.Default.Save()

        Catch ex As Exception
            Exit Try
        End Try

    End Sub

#End Region

#Region "Security Rules"

    Private Sub SetUserAccess()

    End Sub

#End Region

#Region "Language Rules"

    ''' <summary>
    ''' Public so that a form opening this one can call it before Show. It sets the captions of the
    ''' form, buttons, grid columns and filter items for Persian, English or Arabic, and passes the
    ''' language on to the toolbar and search controls.
    ''' </summary>
    Public Sub ApplyLanguage()

        Try

            Select Case CurrentLanguage

                Case Language.فارسی
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.فارسی
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.فارسی
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.فارسی
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "گروه حساب"
                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"

                    btnInsertDataFromOtherFinancialYears.Tooltip = "انتقال اطلاعات از سایر دوره های مالی"

                    GridEX1.CurrentTable.Columns("RowCode").Caption = "کد گروه"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "نام گروه"
                    GridEX1.CurrentTable.Columns("AC_Fix_AccountType_ID_N").Caption = "نوع حساب"
                    GridEX1.CurrentTable.Columns("AC_Fix_AccountGroupType_ID_N").Caption = "نوع گروه"

                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "توضیحات"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
                    cboIsActive_AC_AccountGroup.Items.Item(0).Text = "فعال"
                    cboIsActive_AC_AccountGroup.Items.Item(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountGroup.Items.Item(2).Text = "همه"

                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                ' English also switches to left-to-right layout and moves the search controls and
                ' the filter to the positions kept in the *_Left_Location fields, with new anchors
                ' so they follow the left edge.
                Case Language.انگلیسی
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.انگلیسی
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.انگلیسی
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.انگلیسی
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Account Groups"
                    btnSelectAll.Tooltip = "Select all records"

                    btnInsertDataFromOtherFinancialYears.Tooltip = "Transferring data from other financial periods"

                    GridEX1.CurrentTable.Columns("RowCode").Caption = "Group code"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "Group name"
                    GridEX1.CurrentTable.Columns("AC_Fix_AccountType_ID_N").Caption = "Type of Account"
                    GridEX1.CurrentTable.Columns("AC_Fix_AccountGroupType_ID_N").Caption = "Type of group"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "Active"
                    cboIsActive_AC_AccountGroup.Items.Item(0).Text = "Active"
                    cboIsActive_AC_AccountGroup.Items.Item(1).Text = "Inactive"
                    cboIsActive_AC_AccountGroup.Items.Item(2).Text = "All"

                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"

                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location
                    cboIsActive_AC_AccountGroup.Location = cboIsActive_AC_AccountGroup_Left_Location

                    ucWhere1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucWhere2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    cboIsActive_AC_AccountGroup.Anchor = AnchorStyles.Right Or AnchorStyles.Top
                Case Language.عربی
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.عربی
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.عربی
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.عربی
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "المجموعات حساب"
                    btnSelectAll.Tooltip = "تحديد كافة السجلات"

                    btnInsertDataFromOtherFinancialYears.Tooltip = "نقل البيانات من فترات مالية أخرى"

                    GridEX1.CurrentTable.Columns("RowCode").Caption = "رمز مجموعة"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "اسم المجموعة"
                    GridEX1.CurrentTable.Columns("AC_Fix_AccountType_ID_N").Caption = "نوع الحساب"
                    GridEX1.CurrentTable.Columns("AC_Fix_AccountGroupType_ID_N").Caption = "نوع المجموعة"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
                    cboIsActive_AC_AccountGroup.Items.Item(0).Text = "فعال"
                    cboIsActive_AC_AccountGroup.Items.Item(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountGroup.Items.Item(2).Text = "كل"

                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"
            End Select


        Catch ex As Exception
            Exit Try
        End Try

    End Sub

#End Region

End Class
