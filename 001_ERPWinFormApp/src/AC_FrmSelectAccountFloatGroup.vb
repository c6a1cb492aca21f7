Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General.Functions
Imports Janus.Windows.GridEX

''' <summary>
''' Lists floating-account groups from the database in a Janus grid. The active-status combo and two
''' where-builder controls decide which rows are loaded, and every change goes through Fill_Grid.
''' Toolbar buttons and shortcut keys open the add, edit and view form or the detail list, each
''' modeless. Bulk delete and the copy from another financial year each run inside one
''' SqlTransaction, with the progress bar showing how far they have got. ApplyLanguage is public so
''' callers can set Persian, English or Arabic captions before showing the form; the combo's index
''' is saved when the form closes and restored when it loads.
''' </summary>
Public Class AC_FrmSelectAccountFloatGroup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RowID of the row that was current before the last reload, kept so Fill_Grid can move back to
    ''' it; -1 means no row.
    ''' </summary>
    Private current_RowID As Int64
    ''' <summary>
    ''' Table currently bound to GridEX1. SetFastReportDataTable copies it for reports, so it must
    ''' be filled before that call.
    ''' </summary>
    Private dt_ As DataTable
    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Filter text from the where builders, passed to Select_All on every reload; FormLoadEvents
    ''' seeds it with a condition that matches every row.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
#Region "ThisFormEvents"
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' The designer sets KeyPreview, so these keys reach the form before the focused control.
    ''' Escape first hides the advanced search panel if it is open and closes the form only on a
    ''' second press; the other keys act only while the matching toolbar button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case System.Windows.Forms.Keys.Insert
                If UcGridToolBar1.btnNew_Visible = True Then UcGridToolBar1_Add_Click()
            Case System.Windows.Forms.Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then UcGridToolBar1_Edit_Click()
            Case System.Windows.Forms.Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()
        End Select
    End Sub
#End Region
#Region "PageEvents"
    ''' <summary>
    ''' Any change of Active/Inactive/All, including the one made by LoadSettings, reloads the grid
    ''' straight away.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountFloatGroup.SelectedIndexChanged
        Fill_Grid()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicking a row goes through the same access and CanEdit checks as the Edit button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
    ''' <summary>
    ''' The grid's column button opens the list of floating accounts belonging to the current group.
    ''' If the RowID cell can't be read as a number, -1 is passed.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim EditRowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Select Case e.Column.Key.ToUpper
            Case "btnViewDetails".ToUpper
                With New AC_FrmSelectAccountFloat
                    .ApplyLanguage()
                    .AC_AccountFloatGroup_ID_ = EditRowID
                    .IsShowMaximized = False
                    .Show()
                    .Focus()
                End With
        End Select
    End Sub
    ''' <summary>
    ''' Only other financial years are offered: with a current year RowID of 7 the filter becomes
    ''' "AND (RowID &lt;&gt; 7)". The grid reloads only when the user picked a year and the copy
    ''' returned True.
    ''' </summary>
    Private Sub btnInsertDataFromOtherFinancialYears_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertDataFromOtherFinancialYears.Click
        Dim WhereCondition_Company As String = ""
        Dim WhereCondition_FinancialYear As String = ""
        WhereCondition_FinancialYear = WhereCondition_FinancialYear & "AND (RowID <> " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & ")" & vbCrLf
        With New AC_FrmReturnFinancialYear_ID
            .ApplyLanguage()
            .WhereCondition_Company = WhereCondition_Company
            .WhereCondition_FinancialYear = WhereCondition_FinancialYear
            .ShowDialog()
            If .IsSelected = True AndAlso Insert_From_Other_FinancialYears(.GN_Company_ID, .AC_FinancialYear_ID) = True Then
                Fill_Grid()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Adds every row index to the grid's selection so DeleteRecord can act on all rows. The button
    ''' is disabled during the loop so it can't be clicked again, and is enabled again in Finally
    ''' even if an exception was swallowed.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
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
#End Region
#Region "UcGridToolBar1Events"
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
    ''' Toggles the larger search panel and brings it in front of the grid it overlaps.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' Both where builders replace the whole filter instead of adding to it, so a search in one
    ''' discards the condition built in the other.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region
#Region "Methods"
#Region "Basic Form Methods"
    ''' <summary>
    ''' Order matters here: the toolbar receives its names and connection string before its
    ''' UserControl_Load runs. The first Fill_Grid runs before LoadSettings restores the combo
    ''' index, so the grid can be loaded twice while the form opens. UniqName includes the user's
    ''' RowID, which keeps saved grid settings apart for each user.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        With UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Public, so it can be called from outside this form. The current RowID is saved before the
    ''' DataSource is replaced, because rebinding resets the position. Find then moves back to that
    ''' RowID. For example, if row 42 was current it is current again after the reload; if it was
    ''' deleted, or the saved value is -1, no row matches and the grid keeps its default position.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim objFloatGroup As New Accounting.AC_AccountFloatGroup
        ' The combo's SelectedIndex is the status argument: 0 Active, 1 Inactive, 2 All, in the
        ' order the items are listed.
        dt_ = objFloatGroup.Select_All(cboIsActive_AC_AccountFloatGroup.SelectedIndex, WhereCondition_)
        ' A failed read returns a table with no columns: the grid keeps its rows.
        If dt_.Columns.Count = 0 Then Exit Sub
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Reset to -1 first so that a grid with no current row can't leave an old RowID behind for
    ''' Find.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' Works on a copy so that dropping key and audit columns for the report and chart doesn't
    ''' change the table bound to the grid. Every name listed must exist in the result of
    ''' Select_All: Remove throws for a missing column, and Item returns Nothing, so setting its
    ''' Caption fails.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowCode").Caption = "کد گروه حساب شناور"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام گروه حساب شناور"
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
    ''' Opens the entry form modeless after the permission check; this method doesn't reload the
    ''' grid when that form closes.
    ''' </summary>
    Private Sub ShowNewForm()
        If IsAccess(1005, True) = False Then Exit Sub
        With New AC_FrmNewAccountFloatGroup
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Checks permission, then that a current row exists, then AC_AccountFloatGroup.CanEdit for
    ''' that RowID, and only after all of these opens the entry form in EditMode.
    ''' </summary>
    Private Sub ShowEditForm()
        If IsAccess(2005, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim EditRowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim objFloatGroup As New Accounting.AC_AccountFloatGroup

        If objFloatGroup.CanEdit(EditRowID, True) = False Then Exit Sub

        With New AC_FrmNewAccountFloatGroup
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.EditMode
            .RowID_ = EditRowID
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Has no permission check and no CanEdit check; the entry form is opened in ViewMode for the
    ''' current row.
    ''' </summary>
    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        With New AC_FrmNewAccountFloatGroup
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.ViewMode
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Before any connection is opened, every selected row is checked with CanDelete. The first row
    ''' that fails becomes the current row and nothing is deleted. The deletes then share one
    ''' transaction, so the result is all or nothing: with five rows selected, if the third Delete_
    ''' returns False the loop stops and the rollback also undoes the two earlier deletes.
    ''' </summary>
    Private Sub DeleteRecord()
        If IsAccess(3005, True) = False Then Exit Sub
        For Each r As GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(r.GetRow.Cells("RowID").Value, -1)
            Dim acagcCheck As New Accounting.AC_AccountFloatGroup
            If acagcCheck.CanDelete(RowID, True) = False Then GridEX1.MoveTo(r.GetRow) : Exit Sub
        Next
        ' Count is read after the checks; with nothing selected the method returns before opening
        ' a connection.
        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DeletedCount As Integer = 0
        Dim HaveError As Boolean = False
        cn.Open()
        Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim objFloatGroup As New Accounting.AC_AccountFloatGroup(tr, cn)
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Language.Farsi
                    ' Answering No leaves through the Finally block, which commits the still-empty
                    ' transaction, closes the connection and hides the progress bar.
                    If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
                Case Language.English
                    If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub
                Case Language.Arabic
                    If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub
            End Select
            ' Reads RowID again from each selected grid row; a value that isn't numeric becomes
            ' -1.
            For Each r As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(r.GetRow.Cells("RowID").Value, -1)
                If objFloatGroup.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) = True Then
                    DeletedCount = DeletedCount + 1
                Else
                    HaveError = True
                    GridEX1.MoveTo(r.GetRow)
                    Exit For
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint between deletes, because the loop runs on
                ' the UI thread.
                My.Application.DoEvents()
            Next
        Catch ex As Exception
            HaveError = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Rollback happens only when HaveError was set by a Delete_ call that returned False
            ' or by an exception.
            ' After a commit the grid is reloaded and a count is shown, and only when at least one
            ' row was deleted.
            If HaveError = False Then
                tr.Commit()
                If DeletedCount > 0 Then
                    Fill_Grid()
                    Select Case PublicVariables.CurrentLanguage
                        Case Enums.Language.Farsi
                            Msg.Info("تعداد " & DeletedCount.ToString & " رکورد حذف گردید ", "توجه")
                        Case Enums.Language.English
                            Msg.Info(DeletedCount.ToString & " rows affected. ", "Attention")
                        Case Enums.Language.Arabic
                            Msg.Info(DeletedCount.ToString & " الصفوف المتأثرة ", "اهتمام")
                    End Select
                End If
            Else
                tr.Rollback()
            End If
            cn.Close()
            cn = Nothing
            tr = Nothing
            objFloatGroup = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Copies the groups of the chosen company and year into the current data, through a single
    ''' transaction. Rows whose trimmed RowCode or RowName is already taken are skipped silently, so
    ''' with three source groups, one of them already coded here, two are inserted. Each inserted
    ''' row gets a new unique identifier. A failed Insert_ leaves by Exit Try before IsSucceed is
    ''' set, so the function returns False after a rollback.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears(ByVal GN_Company_ID_ As Integer, ByVal AC_FinancialYear_ID_ As Integer) As Boolean
        Dim IsSucceed As Boolean = False
        Dim HaveError As Boolean = False
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        cn.Open()
        Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim objFloatGroup As New Accounting.AC_AccountFloatGroup(tr, cn)
        Dim dt As DataTable = Nothing
        Try
        ' This overload reads the groups of the selected company and year with all statuses and no
        ' extra filter, using the same transaction-bound object that does the inserts.
        dt = objFloatGroup.Select_All(IsActive.All, GN_Company_ID_, AC_FinancialYear_ID_, "")
        With ProgressBarItem1
            .Visible = True
            .Maximum = dt.Rows.Count
            .Minimum = 0
            .Value = 0
        End With
            For Each dr As DataRow In dt.Rows
                Dim RowCode As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr("RowCode"), "")
                Dim RowName As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr("RowName"), "")
                Dim RowDesc As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr("RowDesc"), "")
                ' Uniqueness is tested with -1 as the row to exclude, because these are new rows
                ' with no RowID of their own yet.
                If objFloatGroup.IsUnique_RowCode(RowCode.Trim, -1) = True AndAlso objFloatGroup.IsUnique_RowName(RowName.Trim, -1) = True Then
                    Dim UniqueIdentifierValue As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    If objFloatGroup.Insert_(RowCode, RowName, RowDesc, UniqueIdentifierValue) = False Then
                        HaveError = True : Exit Try
                    End If
                End If
                ' The progress bar counts skipped rows too, so it reaches dt.Rows.Count when the
                ' loop ends.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            IsSucceed = True
        Catch ex As Exception
            HaveError = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If HaveError = False Then
                tr.Commit()
            Else
                tr.Rollback()
            End If
            cn.Close()
            cn = Nothing
            tr = Nothing
            objFloatGroup = Nothing
            dt = Nothing
            ProgressBarItem1.Visible = False
        End Try
        Return IsSucceed
    End Function
    ''' <summary>
    ''' Restores the Active/Inactive/All choice saved by SaveSettings; that assignment raises
    ''' SelectedIndexChanged and so reloads the grid. Any exception is swallowed, so the defaults
    ''' stay.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_AC_AccountFloatGroup.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountFloatGroup
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs from FormClosed and saves the combo's index, -1 included, for the next time the form
    ''' opens.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_AC_AccountFloatGroup = cboIsActive_AC_AccountFloatGroup.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub
#End Region
#Region "LanguageValidating"
    ''' <summary>
    ''' Sets the language of the toolbar and both where builders, and changes the form text,
    ''' tooltips, grid captions, combo items and navigator text to match
    ''' PublicVariables.CurrentLanguage. Only the English case switches to left-to-right and moves
    ''' and re-anchors the search controls and the combo. Other forms call it after construction and
    ''' before Show, as this file does with the forms it opens.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Account float groups"
                    btnSelectAll.Tooltip = "Select all records"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "Transferring data from other financial periods"
                    GridEX1.CurrentTable.Columns("RowCode").Caption = "Group code"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "Group name"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "Active"
                    ' Items are addressed by index, so these lines depend on the Active, Inactive,
                    ' All order set in the designer, which is also the order Fill_Grid's status
                    ' filter relies on.
                    cboIsActive_AC_AccountFloatGroup.Items(0).Text = "Active"
                    cboIsActive_AC_AccountFloatGroup.Items(1).Text = "Inactive"
                    cboIsActive_AC_AccountFloatGroup.Items(2).Text = "All"
                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    ' The pipe separates the two words the grid's record navigator shows around
                    ' its position and total.
                    GridEX1.RecordNavigatorText = "Record|Of"
                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location
                    cboIsActive_AC_AccountFloatGroup.Location = cboIsActive_AC_AccountFloatGroup_Left_Location
                    ucWhere1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucWhere2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    cboIsActive_AC_AccountFloatGroup.Anchor = AnchorStyles.Right Or AnchorStyles.Top
                Case Language.Farsi
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "گروه حساب شناور"
                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "انتقال اطلاعات از سایر دوره های مالی"
                    GridEX1.CurrentTable.Columns("RowCode").Caption = "کد گروه"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "نام گروه"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "توضیحات"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
                    cboIsActive_AC_AccountFloatGroup.Items(0).Text = "فعال"
                    cboIsActive_AC_AccountFloatGroup.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountFloatGroup.Items(2).Text = "همه"
                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"
                Case Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "مجموعات تعويم حساب"
                    btnSelectAll.Tooltip = "تحديد كافة السجلات"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "نقل البيانات من فترات مالية أخرى"
                    GridEX1.CurrentTable.Columns("RowCode").Caption = "رمز مجموعة"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "اسم المجموعة"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
                    cboIsActive_AC_AccountFloatGroup.Items(0).Text = "فعال"
                    cboIsActive_AC_AccountFloatGroup.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountFloatGroup.Items(2).Text = "كل"
                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"
            End Select
        Catch ex As Exception
        End Try
    End Sub
    Private ucWhere1_Left_Location As Point
    Private ucWhere2_Left_Location As Point
    Private cboIsActive_AC_AccountFloatGroup_Left_Location As Point
#End Region
#End Region

End Class
