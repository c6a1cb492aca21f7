Imports ERP_Common
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General

''' <summary>
''' Lists top-level accounts and manages them. FormLoadEvents points the toolbar and the group
''' selector at the current company and financial year, then calls Fill_Grid. Fill_Grid loads rows
''' through AC_AccountTree.Select_All_Kol from three shared inputs: the active-status combo index,
''' the selected group's ReturnId and WhereCondition_. Every filter and search change leads back to
''' Fill_Grid. Toolbar buttons, keys and double-clicks open AC_FrmNewAccountTreeKol in new, edit or
''' view mode, and DeleteRecord deactivates the selected rows inside one SQL transaction. The
''' copy-from-earlier-year path copies each top-level account of a chosen year and then walks its
''' sub-accounts recursively, with both functions sharing one connection and transaction held in
''' form fields.
''' </summary>
Public Class AC_FrmSelectAccountTreeKol

#Region "Attributes"

    ''' <summary>
    ''' RowID of the grid's current row, captured by Set_current_RowID before each reload so that
    ''' Fill_Grid can put the cursor back on the same account; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long                                 'RowID of selected record in grid
    ''' <summary>
    ''' Rows last loaded by Fill_Grid and bound to GridEX1; SetFastReportDataTable works on a copy
    ''' of it, so the grid's own columns stay intact.
    ''' </summary>
    Private dt_ As DataTable                                      'DataTable for Grid Data
    ''' <summary>
    ''' Group preselected in the group selector. FormLoadEvents copies it into
    ''' ucfAC_AccountGroup.ID, so it must be set before the form loads; after that the grid filter
    ''' reads the selector's ReturnId, not this field.
    ''' </summary>
    Public AC_AccountGroup_ID_ As Long

    'table Transaction & Connection
    Dim tranInsertFromOtherFinancialYears_ As SqlTransaction
    ''' <summary>
    ''' These two are shared by Insert_From_Other_FinancialYears and its recursive helper, so every
    ''' account and sub-account insert of one copy joins the same transaction. Only the top-level
    ''' function opens, commits or rolls back, and closes them.
    ''' </summary>
    Dim cnInsertFromOtherFinancialYears_ As New SqlConnection(ERP_Common.PublicVariables.CnString)

#End Region


#Region "Properties"

    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Read once in FormLoadEvents, so it must be set before the form loads; changing it later has
    ''' no effect on the window state.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String
    ''' <summary>
    ''' Search condition handed to Select_All_Kol. FormLoadEvents resets it to an always-true
    ''' clause, and both where builders overwrite it with the clause they build, so whichever search
    ''' ran last replaces the other's condition instead of combining with it.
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


#Region "Properties Of Moved object Formating"

    ''' <summary>
    ''' Target positions for the filter controls, used only by the English branch of ApplyLanguage
    ''' when it switches the layout to left-to-right.
    ''' </summary>
    Dim ucWhere1_Left_Location As Point
    Dim ucWhere2_Left_Location As Point
    Dim cboIsActive_AC_AccountTree_Left_Location As Point
    Dim lblucfAC_AccountGroup_Left_Location As Point
    Dim ucfAC_AccountGroup_Left_Location As Point

#End Region


#Region "Form Events"

    ''' <summary>
    ''' Persists the active-status choice on close, so that LoadSettings can restore it the next
    ''' time the form opens.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' KeyPreview is set in the designer, so the form sees keys before the focused control. Escape
    ''' first hides the advanced search panel and closes the form only when that panel is already
    ''' hidden.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            ' Insert, F2 and F3 mirror the toolbar buttons and do nothing while the matching
            ' button is hidden.
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible = True Then UcGridToolBar1_Add_Click()

            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then UcGridToolBar1_Edit_Click()

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()

        End Select
    End Sub

    ''' <summary>
    ''' Any change of the combo reloads the grid. The index goes straight to Select_All_Kol; by the
    ''' designer's item order, 0 is active, 1 is inactive and 2 is all.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountTree.SelectedIndexChanged
        Fill_Grid()
    End Sub

#End Region


#Region "Grid Events"

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Home and End check for an empty grid before moving the cursor.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select
    End Sub

    ''' <summary>
    ''' A double-click behaves as Edit, including the access check inside ShowEditForm.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' These three guards make sure a real data row is current before its RowID cell is read.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_ As Long = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        ' Keys are compared upper-cased, so the casing of the layout's column key does not matter.
        ' Only the btnViewDetails column reacts: it opens the account tree form for this account
        ' non-modally, so several can be open at once.
        Select Case e.Column.Key.ToUpper
            Case "btnViewDetails".ToUpper
                Dim frm As New AC_FrmSelectAccountTree
                With frm
                    .ApplyLanguage()
                    .AC_AccountTree_ID_ = RowID_
                    .IsShowMaximized = False
                    .Show()
                    .Focus()
                End With

        End Select
    End Sub


#End Region


#Region "Toolbar Events"

    '<summary> انتخاب / اضافه کردن رکورد جدید </summary>
    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        ShowNewForm()
    End Sub

    '<summary> تغییر وضعیت به غیر فعال </summary>
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    '<summary> ویرایش رکورد جاری </summary>
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the advanced search panel and raises it above the grid and the other filters,
        ' which it overlaps in the designer layout.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Sets the shared condition, so this replaces any condition left by the advanced panel.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' After a search the advanced panel hides itself; its Close button hides it without
        ' reloading.
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub



    Private Sub btnInsertDataFromOtherFinancialYears_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertDataFromOtherFinancialYears.Click
        ' The access check runs before the picker opens, so a user without access never sees the
        ' dialog.
        If Functions.IsAccess(4001, True) = False Then Exit Sub

        Dim Frm As AC_FrmReturnFinancialYear_ID
        Dim WhereString_Company As String = ""
        Dim WhereString_FinancialYear As String = ""

        ' Limits the picker to financial years whose RowID is below the current one. For a current
        ' year RowID of 7 the clause is "AND (RowID < 7)". The company clause stays empty, so any
        ' company may be chosen.
        WhereString_FinancialYear &= "AND (RowID < " & ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & ")" & vbNewLine

        Frm = New AC_FrmReturnFinancialYear_ID
        With Frm
            .ApplyLanguage()
            .WhereCondition_Company = WhereString_Company
            .WhereCondition_FinancialYear = WhereString_FinancialYear
            .ShowDialog()
            ' The grid is refreshed only when a year was picked and the copy returned True; a
            ' cancelled picker or a failed copy leaves the grid unchanged.
            If .IsSelected Then
                If Insert_From_Other_FinancialYears(.GN_Company_ID, .AC_FinancialYear_ID) Then Fill_Grid()
            End If
        End With
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled during the loop so that a second click cannot start another
            ' pass. Finally re-enables it even if adding an index throws, and any such exception
            ' is dropped.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnAddViaExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel.Click
        ' Clicking the parent item opens its submenu, so the four Excel imports are reached from
        ' one button.
        btnAddViaExcel.Expanded = True
    End Sub

    Private Sub btnAddViaExcel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel1.Click
        ' All four imports check the same access code and open modally with this form as
        ' CalledForm_; this handler does not reload the grid when the dialog closes.
        If Functions.IsAccess(4002, True) = False Then Return
        Dim Frm As New AC_FrmTransferAccountKol_ViaExcel
        With Frm
            .CalledForm_ = Me
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub btnAddViaExcel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel2.Click
        If Functions.IsAccess(4002, True) = False Then Return

        Dim Frm As New AC_FrmTransferAccountMoeen_ViaExcel
        With Frm
            .CalledForm_ = Me
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub btnAddViaExcel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel3.Click
        If Functions.IsAccess(4002, True) = False Then Return

        Dim Frm As New AC_FrmTransferAccountTafsili1_ViaExcel
        With Frm
            .CalledForm_ = Me
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub btnAddViaExcel4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel4.Click
        If Functions.IsAccess(4002, True) = False Then Return

        Dim Frm As New AC_FrmTransferAccountTafsili2_ViaExcel
        With Frm
            .CalledForm_ = Me
            .ShowDialog()
            .Dispose()
        End With
    End Sub


#End Region


#Region "Fill_Grid & DataTable"

    ''' <summary>
    ''' Runs in a fixed order. Connection strings and the group selector's company and year filter
    ''' are set before the first Fill_Grid, because Select_All_Kol reads the selector's ReturnId.
    ''' The where builders and the toolbar are initialised once the grid has data. LoadSettings
    ''' comes last because changing the combo index reloads the grid again.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Appending the user's RowID gives each user a separate grid-layout key, while the
            ' report key stays the same for the whole form.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        Dim WhereClause As String

        With ucfAC_AccountGroup
            .ConnectionString = ERP_Common.PublicVariables.CnString
            WhereClause = ""
            ' Restricts the group list to the current company and financial year; with company 3
            ' and year 12 the clause reads "(GN_Company_ID = 3) and (AC_FinancialYear_ID = 12 )".
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            WhereClause &= "and (AC_FinancialYear_ID = " & ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & " ) " & vbNewLine
            .WhereClause = WhereClause
            .ID = AC_AccountGroup_ID_
        End With

        ' An always-true condition, so the first load is limited only by the combo and group
        ' filters.
        WhereCondition_ = "and (1=1)"

        ' The designer sets no selected index and settings have not been restored yet, so this
        ' first load uses the combo's unrestored index; LoadSettings below triggers a second load
        ' whenever the saved index differs.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' The single reload path, used by filters, searches, deletes and the year copy.
    ''' </summary>
    Sub Fill_Grid()
        ' Captured before the data source is replaced, while the old current row can still be
        ' read.
        Set_current_RowID()

        Dim Obj As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        ' The group filter is the selector's ReturnId, which the designer initialises to -1 while
        ' nothing is selected.
        dt_ = Obj.Select_All_Kol(cboIsActive_AC_AccountTree.SelectedIndex, ucfAC_AccountGroup.ReturnId, WhereCondition_)
        GridEX1.DataSource = dt_
        ' The report and chart table is rebuilt after each load, so it always matches the rows in
        ' the grid.
        SetFastReportDataTable()
        ' Moves the cursor back to the previously current account. If that account was filtered
        ' out or deactivated, or current_RowID is -1, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID)    'قرار گیری ردیف جاری
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The -1 fallback keeps current_RowID at "no row" when the cell has no numeric value.
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    '<summary> تنظیمات فضای کاری فرم گزارشگر ساخت دستی </summary>
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so dropping columns for reports does not remove them from the grid's
        ' bound table.
        Dim dt2 As DataTable = dt_.Copy()

        ' Every name here must exist in the table Select_All_Kol returns. Remove throws on a
        ' missing column and Item returns Nothing, and either exception escapes Fill_Grid.
        With dt2.Columns
            ' Ids, the sort key, user ids and the unique identifier are hidden from reports and
            ' charts. The remaining columns get Persian captions whatever the current language.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_FinancialYear_ID")
            .Remove("AC_AccountGroup_ID")
            .Remove("AC_AccountTree_ID")

            .Item("RowCode").Caption = "کد حساب"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام حساب"
            .Item("Count_SubItems").Caption = "تعداد زیر حسابها"
            .Item("AC_AccountGroup_ID_N").Caption = "گروه حساب"
            .Item("FullRowCode").Caption = "کد کامل حساب"
            .Item("FullRowName").Caption = "نام کامل حساب"
            .Item("RowLevel").Caption = "سطح حساب"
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

        ' The fast report and the chart share this trimmed table.
        UcGridToolBar1.DataTableFastReport = dt2
        UcGridToolBar1.DataTableChart = dt2
    End Sub

#End Region


#Region "Form Show"

    Private Sub ShowNewForm()
        ' A new account opens preset to the group chosen in the filter, or to -1 when no group is
        ' selected.
        If Functions.IsAccess(1002, True) = False Then Exit Sub

        Dim Frm As New AC_FrmNewAccountTreeKol
        With Frm
            .ApplyLanguage()
            .CalledForm_ = Me
            .AC_AccountGroup_ID_ = ucfAC_AccountGroup.ReturnId
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        If Functions.IsAccess(2002, True) = False Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        Dim Frm As New AC_FrmNewAccountTreeKol
        With Frm
            .ApplyLanguage()
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            ' Edit and view identify the record by the current row's RowID, with -1 as the
            ' fallback passed to GetNumericValue.
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' View mode opens without an IsAccess check, unlike new, edit and delete.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim Frm As New AC_FrmNewAccountTreeKol
        With Frm
            .ApplyLanguage()
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With

    End Sub

#End Region


#Region "Delete Record"
    '<summary> DELETE rows that selected (change IsActive to NO) </summary>
    Private Sub DeleteRecord()
        If Functions.IsAccess(3002, True) = False Then Exit Sub

        Dim SelectedRows As Integer
        SelectedRows = GridEX1.SelectedItems.Count
        ' With nothing selected the method returns before any connection is opened.
        If SelectedRows.Equals(0) Then Exit Sub

        Dim cn As SqlConnection, Tran As SqlTransaction
        cn = New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim rowCount As Integer = 0         'تعداد ردیفهای حذف شده
        Dim Rollbacked As Boolean = False   'اگر true شود باید ROLLBACK شود
        ' The connection and transaction open before the confirmation question. Answering No
        ' leaves through Finally, which commits the still-empty transaction and closes the
        ' connection.
        cn.Open()
        Tran = cn.BeginTransaction
        ' The data object is given the transaction, so every Delete_ in the loop joins it.
        Dim obj As New ERP_DatabaseLayer.Accounting.AC_AccountTree(Tran, cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRows
            .Minimum = 0
            .Value = 0
        End With

        Try
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case Language.Persian
                    If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = vbNo Then
                        Exit Sub
                    End If
                Case Language.English
                    If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = vbNo Then
                        Exit Sub
                    End If
                Case Language.Arabic
                    If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = vbNo Then
                        Exit Sub
                    End If
            End Select

            Dim SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem
            Dim RowID As Long
            ' All rows share one transaction. The first Delete_ that returns False stops the loop,
            ' marks a rollback and moves the grid to the failing row. With five rows selected and
            ' the third failing, rowCount is 2, both earlier deactivations are undone and no count
            ' message appears.
            For Each SelectedItem In GridEX1.SelectedItems

                RowID = GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)
                If obj.Delete_(GetNumericValue(RowID, -1)) = True Then
                    rowCount += 1
                Else
                    Rollbacked = True
                    GridEX1.MoveTo(SelectedItem.GetRow)
                    Exit For
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint; it also lets other UI events run while
                ' the transaction is still open.
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            Rollbacked = True
            Msg.Err(ex.Message, "خطا")
        Finally
            ' The grid reloads and the count message shows only when at least one row was
            ' deactivated. An exception caught above sets Rollbacked, so nothing is committed.
            If Rollbacked = False Then
                Tran.Commit()
                If rowCount > 0 Then
                    Fill_Grid()
                    Select Case ERP_Common.PublicVariables.CurrentLanguage
                        Case Language.Persian
                            Msg.Info("تعداد " & rowCount.ToString & " رکورد حذف گردید ", "توجه")
                        Case Language.English
                            Msg.Info(rowCount.ToString & " rows affected. ", "Attention")
                        Case Language.Arabic
                            Msg.Info(rowCount.ToString & " الصفوف المتأثرة ", "اهتمام")
                    End Select
                End If
            Else
                Tran.Rollback()
            End If

            ' This cleanup runs on every path, including the No answer and exceptions.
            cn.Close()
            cn = Nothing
            Tran = Nothing
            obj = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub

#End Region


#Region "Insert_From_OtherFinancialYear"

    ''' <summary>
    ''' Returns True only when the loop finishes without Exit Try or an exception. The transaction
    ''' is committed only then; an exception sets Rollbacked and rolls the copy back.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears(ByVal GN_Company_ID_ As Integer, ByVal AC_FinancialYear_ID_ As Integer) As Boolean
        Insert_From_Other_FinancialYears = False

        Dim dt As DataTable
        Dim Rollbacked As Boolean = False   'اگر true شود باید ROLLBACK شود

        ' Opens the shared connection field; the recursive helper reuses it and its transaction
        ' without opening its own.
        cnInsertFromOtherFinancialYears_.Open()
        tranInsertFromOtherFinancialYears_ = cnInsertFromOtherFinancialYears_.BeginTransaction
        Dim objAccountTree_New As New ERP_DatabaseLayer.Accounting.AC_AccountTree(tranInsertFromOtherFinancialYears_, cnInsertFromOtherFinancialYears_)
        Dim objAccountGroup_New As New ERP_DatabaseLayer.Accounting.AC_AccountGroup
        Try
        ' Reads every top-level account of the chosen company and year, passing
        ' IsActive.NotSelected instead of the combo index, through the transaction-bound object.
        dt = objAccountTree_New.Select_All_Kol(IsActive.NotSelected, GN_Company_ID_, AC_FinancialYear_ID_, "")

        With ProgressBarItem1
            .Visible = True
            ' The progress bar counts top-level accounts only; each account's whole subtree is
            ' copied within one step.
            .Maximum = dt.Rows.Count
            .Minimum = 0
            .Value = 0
        End With

            Dim AC_AccountGroup_ID_N_C_ As String       'کد گروه حساب
            Dim AC_AccountGroup_ID_N_N_ As String       'نام گروه حساب
            Dim RowID_ As Long

            Dim AC_AccountGroup_New_ID_ As Long

            Dim RowCode_ As String
            Dim RowName_ As String
            Dim RowDesc_ As String


            Dim AC_AccountTree_New_ID_ As Long
            Dim UniqueIdentifierValue_ As String

            For Each dr As DataRow In dt.Rows
                RowID_ = GetNumericValue(dr.Item("RowID"), -1)
                AC_AccountGroup_ID_N_C_ = GetStringValue(dr.Item("AC_AccountGroup_ID_C"), "")
                AC_AccountGroup_ID_N_N_ = GetStringValue(dr.Item("AC_AccountGroup_ID_N"), "")

                RowCode_ = GetStringValue(dr.Item("RowCode"), "")
                RowName_ = GetStringValue(dr.Item("RowName"), "")
                RowDesc_ = GetStringValue(dr.Item("RowDesc"), "")

                ' The group is matched in the target by the source group's code and name. If no
                ' match is found (result not above -1), the account and all its sub-accounts are
                ' skipped without failing the copy.
                AC_AccountGroup_New_ID_ = objAccountGroup_New.Get_RowID(AC_AccountGroup_ID_N_C_, AC_AccountGroup_ID_N_N_)
                If AC_AccountGroup_New_ID_ > -1 Then
                    ' An account whose code or name already exists is not inserted again.
                    ' Get_RowID below still looks it up by code and name, so its sub-accounts are
                    ' copied under that existing account.
                    If objAccountTree_New.IsUnique_RowCode_Kol(RowCode_.Trim, -1) = True Then
                        If objAccountTree_New.IsUnique_RowName_Kol(RowName_.Trim, -1) = True Then
                            UniqueIdentifierValue_ = Functions.Get_UniqueIdentifier.ToString
                            ' Top-level rows are inserted with -1 as the parent argument and a
                            ' fresh unique identifier; a False result rolls back everything copied
                            ' so far.
                            If objAccountTree_New.Insert_(AC_AccountGroup_New_ID_, -1, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
                                Rollbacked = True
                                Exit Try
                            End If
                        End If
                    End If
                    AC_AccountTree_New_ID_ = objAccountTree_New.Get_RowID(RowCode_, RowName_, -1)
                    ' Reads the source account's sub-accounts by its old RowID and attaches the
                    ' copies under the new RowID. A False from any depth rolls back the whole
                    ' copy.
                    If Insert_From_Other_FinancialYears_SubAccounts(GN_Company_ID_, AC_FinancialYear_ID_, RowID_, AC_AccountTree_New_ID_) = False Then
                        Rollbacked = True
                        Exit Try
                    End If
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            Insert_From_Other_FinancialYears = True

        Catch ex As Exception
            Rollbacked = True
        Finally
            If Rollbacked = False Then
                tranInsertFromOtherFinancialYears_.Commit()
            Else
                tranInsertFromOtherFinancialYears_.Rollback()
            End If

            cnInsertFromOtherFinancialYears_.Close()
            objAccountTree_New = Nothing
            objAccountGroup_New = Nothing
            dt = Nothing

            ProgressBarItem1.Visible = False
        End Try
    End Function

    ''' <summary>
    ''' Recursive and depth-first. It reads the children of AC_AccountTree_ID_ in the source year,
    ''' inserts each under New_AC_AccountTree_ID_, then recurses with that child's old and new
    ''' RowIDs. Example: source 10 has child 11, which has child 12; 11 is copied as N11, then the
    ''' call with (11, N11) copies 12 under N11. It returns True only when every child's subtree
    ''' finished.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears_SubAccounts(ByVal GN_Company_ID_ As Integer, ByVal AC_FinancialYear_ID_ As Integer, ByVal AC_AccountTree_ID_ As Long, ByVal New_AC_AccountTree_ID_ As Long) As Boolean
        Insert_From_Other_FinancialYears_SubAccounts = False

        Dim dt As DataTable
        Dim Rollbacked As Boolean = False   'اگر true شود باید ROLLBACK شود

        ' Bound to the shared transaction. Nothing is committed or rolled back here; the top-level
        ' caller decides from the return value.
        Dim objAccountTree_New As New ERP_DatabaseLayer.Accounting.AC_AccountTree(tranInsertFromOtherFinancialYears_, cnInsertFromOtherFinancialYears_)
        dt = objAccountTree_New.Select_All_SubAccounts(IsActive.NotSelected, GN_Company_ID_, AC_FinancialYear_ID_, AC_AccountTree_ID_, "")

        Try

            Dim RowID_ As Long
            Dim RowCode_ As String
            Dim RowName_ As String
            Dim RowDesc_ As String
            Dim HasAccountFloat_ As Boolean

            Dim New_RowID_ As Long
            Dim UniqueIdentifierValue_ As String
            For Each dr As DataRow In dt.Rows
                RowID_ = GetNumericValue(dr.Item("RowID"), -1)
                RowCode_ = GetStringValue(dr.Item("RowCode"), "")
                RowName_ = GetStringValue(dr.Item("RowName"), "")
                RowDesc_ = GetStringValue(dr.Item("RowDesc"), "")
                HasAccountFloat_ = GetBooleanValue(dr.Item("HasAccountFloat"), False)

                ' Unlike the top level, a child whose code or name already exists under the new
                ' parent is skipped together with all of its descendants.
                If objAccountTree_New.IsUnique_RowCode(RowCode_.Trim, -1, New_AC_AccountTree_ID_) = True Then
                    If objAccountTree_New.IsUnique_RowName(RowName_.Trim, -1, New_AC_AccountTree_ID_) = True Then
                        UniqueIdentifierValue_ = Functions.Get_UniqueIdentifier.ToString
                        ' Sub-accounts are inserted with -1 as the group and the new parent's
                        ' RowID.
                        If objAccountTree_New.Insert_(-1, New_AC_AccountTree_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
                            Rollbacked = True
                            Exit Try
                        Else
                            ' The new RowID is looked up by code, name and parent, because Insert_
                            ' reports only success or failure.
                            New_RowID_ = objAccountTree_New.Get_RowID(RowCode_, RowName_, New_AC_AccountTree_ID_)
                            ' HasAccountFloat is copied in a separate update. If that update
                            ' fails, the function returns False without setting Rollbacked, and
                            ' the caller's check turns the False into a rollback of the whole
                            ' copy.
                            If objAccountTree_New.Update_HasAccountFloat(New_RowID_, HasAccountFloat_) = False Then
                                Exit Try
                            End If

                            If Insert_From_Other_FinancialYears_SubAccounts(GN_Company_ID_, AC_FinancialYear_ID_, RowID_, New_RowID_) = False Then
                                Rollbacked = True
                                Exit Try
                            End If
                            My.Application.DoEvents()
                        End If
                    End If
                End If
            Next

            Insert_From_Other_FinancialYears_SubAccounts = True

        Catch ex As Exception

        Finally
            objAccountTree_New = Nothing
            dt = Nothing

        End Try
    End Function

#End Region


#Region "Load & Save Settings"

    Private Sub LoadSettings()
        Try
            ' Setting the saved index raises SelectedIndexChanged, and so reloads the grid,
            ' whenever it differs from the current index. Any error, such as a saved index outside
            ' the three items, is ignored and leaves the combo unchanged.
            cboIsActive_AC_AccountTree.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountTree

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' The setting is saved immediately rather than left pending, so it persists as soon as
            ' this runs.
            Settings_cboIsActive.Default.cboIsActive_AC_AccountTree = Me.cboIsActive_AC_AccountTree.SelectedIndex

            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub
#End Region


#Region "SetUserAccess"  'Check user Permission To Access Objects On Form
    Private Sub SetUserAccess()
    End Sub
#End Region


#Region "Language"

    ''' <summary>
    ''' Public, so callers can apply the language before showing the form. Grid captions are set by
    ''' column key, so the layout must contain those keys, and an exception silently skips every
    ''' assignment after it.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    ucfAC_AccountGroup.CurrentLanguage = MelriRia.Enums.Language.English
                    ' Only the English branch switches to left-to-right and moves and re-anchors
                    ' the filter controls; the Persian and Arabic branches keep the designer's
                    ' positions and anchors.
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.No 'Other Optyion Is =No
                    Me.Text = "General Account"
                    lblucfAC_AccountGroup.Text = "Account Groups"
                    btnSelectAll.Tooltip = "Select all records"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "Transferring data from other financial periods"
                    btnAddViaExcel.Tooltip = "Transferring data from other financial periods"
                    btnAddViaExcel1.Text = "All other account information transmission system via an Excel file"
                    btnAddViaExcel2.Text = "Transferring certain account information to other systems via Excel file"
                    btnAddViaExcel3.Text = "Detailed accounts data transfer to other systems via Excel Level 1"
                    btnAddViaExcel4.Text = "Detailed accounts data transfer to other systems via Excel Level 2"

                    'Grid columns
                    GridEX1.CurrentTable.Columns("RowCode").Caption = "Account code"
                    ' Only these five grid columns are translated; all other columns keep their
                    ' designer captions in every language.
                    GridEX1.CurrentTable.Columns("RowName").Caption = "Account name"
                    GridEX1.CurrentTable.Columns("AC_AccountGroup_ID_N").Caption = "Account Groups"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "Active"

                    ucfAC_AccountGroup.FieldCodeCaption = "Account group code"
                    ucfAC_AccountGroup.FieldDescCaption = "Account group name"

                    cboIsActive_AC_AccountTree.Items(0).Text = "Active"
                    cboIsActive_AC_AccountTree.Items(1).Text = "Inactive"
                    cboIsActive_AC_AccountTree.Items(2).Text = "All"

                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"

                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location
                    cboIsActive_AC_AccountTree.Location = cboIsActive_AC_AccountTree_Left_Location
                    lblucfAC_AccountGroup.Location = lblucfAC_AccountGroup_Left_Location
                    ucfAC_AccountGroup.Location = ucfAC_AccountGroup_Left_Location

                    ucWhere1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ucWhere2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    cboIsActive_AC_AccountTree.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblucfAC_AccountGroup.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ucfAC_AccountGroup.Anchor = AnchorStyles.Top Or AnchorStyles.Left

                    Exit Select

                Case Language.Persian
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucfAC_AccountGroup.CurrentLanguage = MelriRia.Enums.Language.Persian
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Me.Text = "حساب کل"
                    lblucfAC_AccountGroup.Text = "گروه حساب"
                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "انتقال اطلاعات از سایر دوره های مالی"
                    btnAddViaExcel.Tooltip = "انتقال اطلاعات از فایل اکسل"
                    btnAddViaExcel1.Text = "انتقال اطلاعات حسابهای کل سایر سیستمها از طریق فایل اکسل"
                    btnAddViaExcel2.Text = "انتقال اطلاعات حسابهای معین سایر سیستمها از طریق فایل اکسل"
                    btnAddViaExcel3.Text = "انتقال اطلاعات حسابهای تفصیلی سطح 1 سایر سیستمها از طریق فایل اکسل"
                    btnAddViaExcel4.Text = "انتقال اطلاعات حسابهای تفصیلی سطح 2 سایر سیستمها از طریق فایل اکسل"

                    'Grid columns
                    GridEX1.CurrentTable.Columns("RowCode").Caption = "کد حساب"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "نام حساب"
                    GridEX1.CurrentTable.Columns("AC_AccountGroup_ID_N").Caption = "گروه حساب"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "توضیحات"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"

                    ucfAC_AccountGroup.FieldCodeCaption = "کد گروه حساب"
                    ucfAC_AccountGroup.FieldDescCaption = "نام گروه حساب"

                    cboIsActive_AC_AccountTree.Items(0).Text = "فعال"
                    cboIsActive_AC_AccountTree.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountTree.Items(2).Text = "همه"

                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                    Exit Select

                Case Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucfAC_AccountGroup.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Me.Text = "الحساب العام"
                    lblucfAC_AccountGroup.Text = "المجموعات حساب"
                    btnSelectAll.Tooltip = "تحديد كافة السجلات"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "نقل البيانات من فترات مالية أخرى"
                    btnAddViaExcel.Tooltip = "نقل البيانات من فترات مالية أخرى"
                    btnAddViaExcel1.Text = "كل نظام نقل المعلومات عن طريق حساب أخرى في ملف إكسل"
                    btnAddViaExcel2.Text = "نقل معلومات الحساب معينة إلى أنظمة أخرى عبر ملف إكسل"
                    btnAddViaExcel3.Text = "حسابات مفصلة نقل البيانات إلى أنظمة أخرى عبر إكسل المستوى 1"
                    btnAddViaExcel4.Text = "حسابات مفصلة نقل البيانات إلى أنظمة أخرى عبر إكسل المستوى 2"

                    'Grid columns
                    GridEX1.CurrentTable.Columns("RowCode").Caption = "رمز الحساب"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "اسم الحساب"
                    GridEX1.CurrentTable.Columns("AC_AccountGroup_ID_N").Caption = "المجموعات حساب"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"

                    ucfAC_AccountGroup.FieldCodeCaption = "رمز مجموعة الحساب"
                    ucfAC_AccountGroup.FieldDescCaption = "اسم المجموعة حساب"

                    cboIsActive_AC_AccountTree.Items(0).Text = "فعال"
                    cboIsActive_AC_AccountTree.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountTree.Items(2).Text = "كل"

                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

                    Exit Select
            End Select
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
