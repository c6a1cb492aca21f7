' Lists floating-account groups in a Janus grid, filtered by an active-state combo and a search
' clause, and opens AC_FrmNewAccountFloatGroup to add, edit or view a group. Load runs a first
' Fill_Grid, then loads the search and toolbar controls, and lastly restores the saved combo
' index, whose change event reloads the grid. Fill_Grid saves the current RowID, rebinds dt_,
' builds a trimmed and captioned copy for reports and charts, and then finds that RowID again.
' Deleting the selected rows and copying groups from another financial year each open their own
' connection and one transaction, which is committed only when no step fails. A row's details
' button opens AC_FrmSelectAccountFloat filtered on that group.
Imports ERP_Common.PublicVariables

Public Class AC_FrmSelectAccountFloatGroup

    ''' <summary>
    ''' RowID of the row that was current before the last reload, so Fill_Grid can put the cursor
    ''' back on it; -1 means none.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Table last bound to GridEX1. SetFastReportDataTable copies it, so it must hold every column
    ''' that method names.
    ''' </summary>
    Dim dt_ As DataTable = New DataTable

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True

    ''' <summary>
    ''' Extra SQL passed to Select_All. FormLoadEvents overwrites it with "and (1=1)", so a value
    ''' set through WhereCondition before load is lost. Each search replaces it entirely.
    ''' </summary>
    Dim WhereCondition_ As String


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


    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape hides the search panel if it is open and closes the form only when the panel is
    ''' already hidden. Insert, F2 and F3 call the toolbar handlers only while the matching button
    ''' is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            If ucWhere2.Visible = True Then
                ucWhere2.Visible = False
            Else
                Me.Close()
            End If
        End If
        If e.KeyCode = Keys.Insert Then
            If Me.UcGridToolBar1.btnNew_Visible = True Then
                Call UcGridToolBar1_Add_Click()
            End If
        End If
        If e.KeyCode = Keys.F2 Then
            If Me.UcGridToolBar1.btnEdit_Visible = True Then
                Call UcGridToolBar1_Edit_Click()
            End If
        End If
        If e.KeyCode = Keys.F3 Then
            If Me.UcGridToolBar1.btnView_Visible = True Then
                Call UcGridToolBar1_View_Click()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also fires when LoadSettings restores a saved index that differs from the current one, which
    ''' gives the second load of the grid.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboIsActive_AC_AccountFloatGroup.SelectedIndexChanged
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
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Call UcGridToolBar1_Edit_Click()
    End Sub
    ''' <summary>
    ''' Acts only when a data row is current. A negative RowIndex means no data row is current.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_AccountFloatGroup_ID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        ' Both sides are upper-cased, so the column key matches regardless of its case.
        Select Case e.Column.Key.ToUpper
            Case "btnViewDetails".ToUpper
                ' Opened non-modal and not maximized. Its AC_AccountFloatGroup_ID_ is set before
                ' Show, so its load preselects this group in its group filter.
                Dim AC_Frim As New AC_FrmSelectAccountFloat
                With AC_Frim
                    .AC_AccountFloatGroup_ID_ = AC_AccountFloatGroup_ID_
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
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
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
    ''' The empty company condition leaves every company selectable, and the AND clause excludes the
    ''' current financial year. The grid reloads only when the copy returns True.
    ''' </summary>
    Private Sub btnInsertDataFromOtherFinancialYears_Click(sender As Object, e As System.EventArgs) Handles btnInsertDataFromOtherFinancialYears.Click

        Dim WhereCondition_Company As String = ""

        Dim WhereCondition_FinancialYear As String = ""
        WhereCondition_FinancialYear &= "AND (RowID <> " & ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & ")" & vbNewLine

        Dim AC_FrmReturnFinancialYear_ID As New AC_FrmReturnFinancialYear_ID
        With AC_FrmReturnFinancialYear_ID
            .WhereCondition_Company = WhereCondition_Company
            .WhereCondition_FinancialYear = WhereCondition_FinancialYear

            .ShowDialog()

            If .IsSelected Then
                If Insert_From_Other_FinancialYears(.GN_Company_ID, .AC_FinancialYear_ID) Then
                    Call Fill_Grid()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' The button is disabled during the loop and re-enabled in Finally. Errors are ignored, so
    ''' rows added before a failure stay selected.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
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


    ''' <summary>
    ''' Fill_Grid runs before the search and toolbar controls load, so the grid already holds data
    ''' then. LoadSettings runs last, so a restored combo index triggers another reload with the
    ''' saved filter.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The user RowID is part of the name, so grid layouts are kept per user. Reports share
            ' the form name.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' A neutral clause. Select_All receives it appended after its own conditions, so any
        ' clause stored here must begin with AND.
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()

        Call ucWhere1.UserControl_Load()
        Call ucWhere2.UserControl_Load()
        Call UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()
        Call LoadSettings()
    End Sub


    'Fill Grid
    Public Sub Fill_Grid()

        Call Set_current_RowID()

        Dim AC_AccountFloatGroup_ As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup
        ' SelectedIndex is cast straight to IsActive, so the combo items must stay in the enum's
        ' order. Before LoadSettings, the index can be -1.
        dt_ = AC_AccountFloatGroup_.Select_All(CType(cboIsActive_AC_AccountFloatGroup.SelectedIndex, ERP_Common.Enums.IsActive), WhereCondition_)
        ' A failed read returns a table with no columns: the grid keeps its rows.
        If dt_.Columns.Count = 0 Then Exit Sub
        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        ' Moves the cursor to the RowID saved by Set_current_RowID, so a search, delete or filter
        ' change keeps the user on the same record while it is still listed.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        ' A negative RowIndex means no data row is current, so -1 is kept.
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' The copy keeps column removal away from the grid-bound table. Every name below must
        ' exist: Remove throws for a missing column, and the indexer returns Nothing, so setting
        ' Caption fails.
        Dim dt As DataTable = dt_.Copy

        Dim DT_Columns As DataColumnCollection = dt.Columns

        DT_Columns.Remove("RowID")
        DT_Columns.Remove("GN_Company_ID")
        DT_Columns("RowCode").Caption = "کد گروه حساب شناور"
        DT_Columns.Remove("RowCodeSort")
        DT_Columns("RowName").Caption = "نام گروه حساب شناور"
        DT_Columns("IsActive").Caption = "فعال"
        DT_Columns("RowDesc").Caption = "توضیحات"
        DT_Columns.Remove("InsertedBy")
        DT_Columns.Remove("UpdatedBy")
        DT_Columns("FDateInsert").Caption = "تاریخ ثبت رکورد"
        DT_Columns("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
        DT_Columns("FTimeInsert").Caption = "زمان ثبت رکورد"
        DT_Columns("FTimeUpdate").Caption = "زمان ویرایش رکورد"
        DT_Columns("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
        DT_Columns("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
        DT_Columns("RowUpdateVersion").Caption = "نسخه رکورد"
        DT_Columns("InsertedBy_N").Caption = "کاربر ثبت کننده"
        DT_Columns("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
        DT_Columns.Remove("UniqueIdentifierValue")

        ' The same trimmed table feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub


    'Show Forms
    Private Sub ShowNewForm()
        ' Add, edit and delete each check their own access code. View only needs a current row.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(1005, True) Then
            Exit Sub
        End If

        Dim AC_Frmإ As New AC_FrmNewAccountFloatGroup
        With AC_Frmإ
            ' Only the caller's Name is passed, not the form instance.
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub
    Private Sub ShowEditForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(2005, True) Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        Dim AC_Frmإ As New AC_FrmNewAccountFloatGroup
        With AC_Frmإ
            .CalledFormName_ = Me.Name

            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit_
            ' -1 is the fallback when the RowID cell cannot be read as a number.
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        Dim AC_Frmإ As New AC_FrmNewAccountFloatGroup
        With AC_Frmإ
            .CalledFormName_ = Me.Name

            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View_
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .Show()
        End With
    End Sub


    'Delete Record
    ''' <summary>
    '''  حذف رکوردهای انتخاب شده 
    ''' </summary>
    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(3005, True) Then
            Exit Sub
        End If

        ' Only explicitly selected rows count. A current row that is not selected is not deleted.
        Dim SelectedRowCount As Integer = GridEX1.SelectedItems.Count
        If SelectedRowCount = 0 Then Exit Sub

        Dim _Cn As New SqlClient.SqlConnection(CnString)
        Dim DeletedRowCount As Integer = 0
        Dim HasError As Boolean = False

        _Cn.Open()
        ' The connection and transaction are opened before the user confirms.
        Dim _Tn As SqlClient.SqlTransaction = _Cn.BeginTransaction()
        Dim _AC_AccountFloatGroup As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(_Tn, _Cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRowCount : .Minimum = 0 : .Value = 0
        End With

        Try
            ' Exit Sub inside Try still runs Finally. Declining commits the empty transaction,
            ' closes the connection and hides the progress bar, with no message.
            If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
                Exit Sub
            End If

            For Each _SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim AC_AccountFloatGroup_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_SelectedItem.GetRow.Cells("RowID").Value, -1)

                ' The whole batch shares one transaction. The first failure moves the cursor to
                ' the failing row, stops the loop and causes Finally to roll back the deletes
                ' already made.
                If _AC_AccountFloatGroup.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_AccountFloatGroup_ID, -1)) Then
                    DeletedRowCount += 1
                Else
                    HasError = True
                    Call GridEX1.MoveTo(_SelectedItem.GetRow)
                    Exit For
                End If

                ' DoEvents repaints the progress bar, but it also lets other UI events run while
                ' the transaction is open.
                ProgressBarItem1.Value += 1 : Bar1.Refresh() : My.Application.DoEvents()
            Next
        Catch ex As Exception
            HasError = True
            ' After the message, Finally rolls back every delete in the batch.
            MsgBox(ex.Message)

        Finally
            If HasError = False Then
                _Tn.Commit()
                ' The grid reloads and the count is shown only when at least one row was deleted.
                If DeletedRowCount > 0 Then
                    Call Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & DeletedRowCount.ToString & " رکورد حذف گردید ")
                End If
            Else
                _Tn.Rollback()
            End If

            _Cn.Close() : _Cn = Nothing
            _Tn = Nothing : _AC_AccountFloatGroup = Nothing

            ProgressBarItem1.Visible = False
        End Try
    End Sub


    'Operations
    ''' <summary>
    ''' درج اطلاعات از سایر دوره های مالی
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears(ByVal GN_Company_ID_ As Integer, ByVal AC_FinancialYear_ID_ As Integer) As Boolean
        Dim HasSuccess As Boolean = False, HasError As Boolean = False
        Dim _Cn As New SqlClient.SqlConnection(CnString)
        _Cn.Open()
        Dim _Tn As SqlClient.SqlTransaction = _Cn.BeginTransaction()
        Dim _AC_AccountFloatGroup As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(_Tn, _Cn)

        Dim dt As DataTable = Nothing

        Try
            ' Reads every group of the source company and year, active or not, with no extra
            ' filter. With zero rows, the loop is skipped, the empty transaction commits and the
            ' function returns True.
            dt = _AC_AccountFloatGroup.Select_All(ERP_Common.Enums.IsActive.All, GN_Company_ID_, AC_FinancialYear_ID_, "")
            With ProgressBarItem1
                .Visible = True
                .Maximum = dt.Rows.Count : .Minimum = 0 : .Value = 0
            End With

            For Each dr As DataRow In dt.Rows
                Dim AC_AccountFloatGroup_Code As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr("RowCode"), String.Empty)
                Dim AC_AccountFloatGroup_Name As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr("RowName"), String.Empty)
                Dim AC_AccountFloatGroup_Desc As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr("RowDesc"), String.Empty)

                ' A row whose trimmed code or name is not unique is skipped without error. Only a
                ' failed insert counts as an error.
                If _AC_AccountFloatGroup.IsUnique_RowCode(AC_AccountFloatGroup_Code.Trim, -1) AndAlso _AC_AccountFloatGroup.IsUnique_RowName(AC_AccountFloatGroup_Name.Trim, -1) Then
                    ' Each inserted group gets a newly generated identifier rather than the source
                    ' row's value.
                    Dim AC_AccountFloatGroup_UniqueIdentifierValue As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    If Not _AC_AccountFloatGroup.Insert_(AC_AccountFloatGroup_Code, AC_AccountFloatGroup_Name, AC_AccountFloatGroup_Desc, AC_AccountFloatGroup_UniqueIdentifierValue) Then
                        ' Exit Try jumps to Finally with HasError set, so every insert made so far
                        ' rolls back and the function returns False.
                        HasError = True : Exit Try
                    End If
                End If

                ProgressBarItem1.Value += 1 : Bar1.Refresh() : My.Application.DoEvents()
            Next
            ' Reached only when the loop finishes, so True means each source row was either
            ' inserted or skipped.
            HasSuccess = True
        Catch ex As Exception
            HasError = True
            MsgBox(ex.Message)

        Finally
            If HasError = False Then
                _Tn.Commit()
            Else
                _Tn.Rollback()
            End If

            _Cn.Close() : _Cn = Nothing
            _Tn = Nothing : _AC_AccountFloatGroup = Nothing : dt = Nothing

            ProgressBarItem1.Visible = False
        End Try

        Return HasSuccess
    End Function


    'Settings
    Private Sub LoadSettings()
        Try
            ' If setting the index throws, the grid style call is skipped too, because the error
            ' is ignored.
            cboIsActive_AC_AccountFloatGroup.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountFloatGroup

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' Only the active-state choice is stored. The search condition is not kept between
            ' sessions.
            Settings_cboIsActive.Default.cboIsActive_AC_AccountFloatGroup = cboIsActive_AC_AccountFloatGroup.SelectedIndex

            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub


    'User Access
    Private Sub SetUserAccess()

    End Sub
End Class
