' Shows a journal report of accounting document rows in a grid. The rows are filtered by a date
' range or a document-number range, plus optional account, floating-account, project and
' expense-center codes that a caller sets before the form loads. Fill_Grid is the one refresh
' path: form load, both search panels and both accounting helper controls all end in it. It
' rebuilds the filter, rebinds the grid, gives a trimmed copy of the data to the toolbar's report
' and chart, and reselects the row that was current before. Double click, F2 and F3 open the
' selected row's document header form for editing or viewing.
Imports ERP_Common

Public Class AC_FrmReportDaftarRozname

    ''' <summary>
    ''' RowID of the grid row that was current when Fill_Grid started, or -1 when there was none; it
    ''' is used to put the selection back after the grid is rebound.
    ''' </summary>
    Private current_RowID As Long
    ''' <summary>
    ''' Result of the last query, bound directly to the grid; SetFastReportDataTable works on a copy
    ''' of it so the grid keeps every column.
    ''' </summary>
    Private dt_ As DataTable
    ''' <summary>
    ''' Copied into the first date picker by FormLoadEvents, so a caller can replace it between
    ''' constructing the form and showing it.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' Code filters set by the caller; an empty or all-blank value adds no condition in Fill_Grid.
    ''' Any single quote is doubled before it goes into the SQL literal.
    ''' </summary>
    Public AC_AccountTree_ID_C_Filter_ As String = ""
    Public AC_AccountFloat_ID_C_Filter_ As String = ""
    Public AC_Project_ID_C_Filter_ As String = ""
    Public AC_ExpenseCenter_ID_C_Filter_ As String = ""
    ''' <summary>
    ''' When False, the first fill at load uses an always-false condition, so the form opens with an
    ''' empty grid but with all its columns.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean

#Region "Properties :"
    Private IsShowMaximized_ As Boolean
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Extra SQL appended to the report query; it must begin with "and". FormLoadEvents overwrites
    ''' it during load, so a value set through the property before then does not survive.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region "Forme Event :"

    ''' <summary>
    ''' Positions used by ApplyLanguage to move the filter controls when the English, left-to-right
    ''' layout is chosen.
    ''' </summary>
    Dim ucWhere1_Left_Location As System.Drawing.Point
    Dim ucWhere2_Left_Location As System.Drawing.Point
    Dim chkFilter_FDateOrDocNo_Left_Location As System.Drawing.Point
    Dim PanelEx1_Left_Location As System.Drawing.Point
    Dim AC_ucFarsiDateAccounting1_Left_Location As System.Drawing.Point
    Dim AC_ucDocNumberAccounting1_Left_Location As System.Drawing.Point

    Dim lblFDate1_Left_Location As System.Drawing.Point
    Dim lblDocNo1_Left_Location As System.Drawing.Point
    Dim UcFarsiDate1_Left_Location As System.Drawing.Point
    Dim txtDocNo1_Left_Location As System.Drawing.Point
    Dim lblFDate2_Left_Location As System.Drawing.Point
    Dim lblDocNo2_Left_Location As System.Drawing.Point
    Dim UcFarsiDate2_Left_Location As System.Drawing.Point
    Dim txtDocNo2_Left_Location As System.Drawing.Point

    ''' <summary>
    ''' SaveSettings has no body, so closing the form currently stores nothing.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape closes the pop-up search panel first when it is open and only closes the form on a
    ''' later press. F2 and F3 do nothing while the toolbar hides the matching button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert

            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()

        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select
    End Sub

    ''' <summary>
    ''' Double click goes through the same path as the toolbar Edit button, so it is subject to the
    ''' same access and lock checks.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the pop-up search panel; BringToFront keeps it above the grid when it is shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' ucWhere1 is the panel that stays on the form; whatever clause it produces replaces the
    ''' current condition completely rather than adding to it.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same as ucWhere1, but the pop-up panel hides itself once the grid has been refilled.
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
    ''' Shared by both option buttons and the filter checkbox. Every date and number control is
    ''' disabled first, and then only the group for the checked option is enabled and focused, and
    ''' only while the filter checkbox is ticked. A radio switch raises this twice, once for each
    ''' button, and ends in the same state both times. Fill_Grid and ReportParameters check the same
    ''' pairs of flags, so the enabled group always matches the filter that is applied.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        AC_ucFarsiDateAccounting1.Enabled = False
        AC_ucDocNumberAccounting1.Enabled = False

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True
            UcFarsiDate1.Focus()

        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The accounting helper controls fill in the number or date boxes themselves; this only
    ''' triggers a refresh with the current WhereCondition_.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
#End Region

#Region "Custom Methods :"

    ''' <summary>
    ''' The order matters: the date pickers must hold FarsiDate_1/2 before Fill_Grid reads them. The
    ''' first fill must also happen before the user controls load and LoadSettings styles the grid,
    ''' so the grid already has its columns. The toolbar's unique name includes the current user's
    ''' RowID, so its key is different for each user, while the report key is the form name alone.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        If IsLoadData_On_FormLoad_ Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2
        Fill_Grid()
        ' Reset after the first fill, so later refreshes from the accounting helper controls
        ' return rows even when the form opened empty.
        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Builds the full filter from three sources: WhereCondition_ from the search panels, the
    ''' caller's code filters, and the date or number range. It sends them to Rozname_1 and rebinds
    ''' the grid. Public so that other forms can refresh this report.
    ''' </summary>
    Public Sub Fill_Grid()
        ' Must run before the rebind, because rebinding replaces the current row.
        Set_current_RowID()
        Dim _SearchDocs As Enums.SearchDocs '(FarsiDate ou Number)
        Dim _DocNo1 As Long
        Dim _DocNo2 As Long

        Dim AC_Reports_ As New ERP_DatabaseLayer.Accounting.AC_Reports
        Dim WhereCondition_Where As String = ""
        ' Appending "-" to both sides matches a code and its children but not longer codes that
        ' only share digits. For example, filter 101 gives LIKE '101-%', which matches "101" (as
        ' "101-") and "101-5" (as "101-5-") but not "1010" (as "1010-").
        If AC_AccountTree_ID_C_Filter_.Trim.Length > 0 Then
            WhereCondition_Where = "and ((AC_AccountTree_ID_C + '-') LIKE N'" & AC_AccountTree_ID_C_Filter_.Replace("'", "''") & "-%') "
        End If
        ' The floating account uses the filter as the whole LIKE pattern with nothing added, so it
        ' matches exactly unless the filter itself holds wildcard characters.
        If AC_AccountFloat_ID_C_Filter_.Trim.Length > 0 Then
            WhereCondition_Where = WhereCondition_Where & "and (AC_AccountFloat_ID_C  LIKE N'" & AC_AccountFloat_ID_C_Filter_.Replace("'", "''") & "') "

        End If
        If AC_Project_ID_C_Filter_.Trim.Length > 0 Then
            WhereCondition_Where = WhereCondition_Where + "and ((AC_Project_ID_C + '-') LIKE N'" & AC_Project_ID_C_Filter_.Replace("'", "''") & "-%') "

        End If
        If AC_ExpenseCenter_ID_C_Filter_.Trim.Length > 0 Then
            WhereCondition_Where = WhereCondition_Where + "and ((AC_ExpenseCenter_ID_C + '-') LIKE N'" & AC_ExpenseCenter_ID_C_Filter_.Replace("'", "''") & "-%') "

        End If


        ' Both numbers are read with -1 as the default value and are passed even when the date
        ' filter or no filter is active; the selected search mode tells Rozname_1 which range to
        ' use.
        _DocNo1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        _DocNo2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' Stays All when the checkbox is clear, and also when it is ticked but neither option is
        ' checked. The document-number option is tested first.
        _SearchDocs = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                _SearchDocs = Enums.SearchDocs.Number
            ElseIf optFDate.Checked Then
                _SearchDocs = Enums.SearchDocs.FarsiDate
            End If

        End If
        ' The two condition strings are joined with a newline, and each piece starts with "and",
        ' so both can follow the query's own WHERE terms.
        dt_ = AC_Reports_.Rozname_1(UcFarsiDate1.Value, UcFarsiDate2.Value, _DocNo1, _DocNo2, _SearchDocs, WhereCondition_ & vbNewLine & WhereCondition_Where)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Reselects the row whose RowID was remembered. If that row is gone after the refresh, or
        ' nothing was selected (-1), the selection is left where the rebind put it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Any early exit leaves current_RowID at -1, so Fill_Grid has nothing to reselect.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy, because removing columns from dt_ itself would also remove them from the
    ''' bound grid. Remove throws if a named column is missing, so the query must return all of
    ''' these columns even when it returns no rows. The captions here are Persian whatever language
    ''' ApplyLanguage chose.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt_2 As DataTable = dt_.Copy
        With dt_2.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_FinancialYear_ID")
            .Remove("AC_DocH_ID")
            .Remove("AC_AccountTree_ID")
            .Remove("AC_AccountFloat_ID")
            .Remove("AC_ExpenseCenter_ID")
            .Remove("AC_Project_ID")

            .Item("Tot").Caption = "مبلغ جزء"
            .Item("BedTot").Caption = "بدهکار"
            .Item("BesTot").Caption = "بستانکار"
            .Item("SortInDocH").Caption = "شماره ترتیب آرتیکل"
            .Remove("AC_Fix_AutoDoc_ID")
            .Remove("AutoDocID")
            .Item("RowDesc").Caption = "شرح آرتیکل"

            .Item("DocNo").Caption = "شماره سند"
            .Item("FDate").Caption = "تاریخ سند"
            .Item("DocH_RowDesc").Caption = "شرح سند"

            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"

            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه"

            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"

            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"

            .Remove("UniqueIdentifierValue")
            .Remove("GN_Fix_Systems_ID")
            .Remove("AutoDoc_Recognition")
        End With


        ' The same trimmed table feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt_2
        UcGridToolBar1.DataTableChart = dt_2
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Returns a single row describing the active filter for the report header. Only the pair of
    ''' the active mode is filled and the rest are empty strings, using the same conditions as
    ''' optFDate_CheckedChanged. For example, with the number filter on and 10 and 20 typed, the row
    ''' is ("", "", "10", "20"). The local dt_ hides the form's dt_ field.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt_ As New DataTable
        Try

            With dt_
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"

                If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
                    .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "")

                ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
                    .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text)

                Else
                    .Rows.Add("", "", "", "")

                End If
            End With

        Catch ex As Exception

        End Try
        Return dt_
    End Function

    ''' <summary>
    ''' Stops before opening anything when the access check for this function fails, when there is
    ''' no current row, or when the row's document header is locked. The header ID opens the form,
    ''' and the grid row's own RowID is passed as well. Show is not modal, so this form is not
    ''' refreshed when the editor closes.
    ''' </summary>
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(2008, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim _RowID_Doc As Long

        ' Read separately for the lock check; if the cell does not yield a number, the -1 default
        ' is what gets checked.
        _RowID_Doc = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AC_DocH_ID").Value, -1)
        If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.ACDocH, _RowID_Doc, True) Then Exit Sub

        Dim FrmNewDocH As New AC_FrmNewDocH
        With FrmNewDocH
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .FormMode_ = Enums.FrmNewEditModes.EditRow
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AC_DocH_ID").Value, -1)
            .RowID_DocD_ForFind_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Same as ShowEditForm but opens the header in view-only mode, without the access or lock
    ''' checks.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim FrmNewDocH As New AC_FrmNewDocH
        With FrmNewDocH
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .FormMode_ = Enums.FrmNewEditModes.ViewOnly
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AC_DocH_ID").Value, -1)
            .RowID_DocD_ForFind_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Any error while styling the grid is ignored, so a styling failure never stops the form from
    ''' loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()

        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

    ''' <summary>
    ''' Public and separate from load, so the caller decides when it runs. Grid captions are set
    ''' through CurrentTable, so the grid needs its columns first. An exception at any step is
    ''' caught, and the remaining steps of that language are skipped silently.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    '<<<<<<<<< Fill Form Text
                    Me.Text = "دفتر روزنامه"
                    chkFilter_FDateOrDocNo.Text = "فیلتر"
                    optFDate.Text = "تاریخ"
                    optDocNo.Text = "شماره"
                    lblFDate1.Text = "از تاریخ"
                    lblFDate2.Text = "تا تاریخ"
                    lblDocNo1.Text = "از شماره"
                    lblDocNo2.Text = "تا شماره"

                    '<<<<<<<<< Fill Grid Columns Text
                    GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ"
                    GridEX1.CurrentTable.Columns("DocNo").Caption = "شماره سند"
                    GridEX1.CurrentTable.Columns("DocH_RowDesc").Caption = "شرح سند"

                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_C").Caption = "کد حساب"
                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_N").Caption = "نام حساب"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "شرح آرتیکل"
                    GridEX1.CurrentTable.Columns("BedTot").Caption = "بدهکار"
                    GridEX1.CurrentTable.Columns("BesTot").Caption = "بستانکار"

                    GridEX1.CurrentTable.Columns("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
                    GridEX1.CurrentTable.Columns("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
                    GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
                    GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_C").Caption = "کد پروژه"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_N").Caption = "نام پروژه"

                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case Enums.Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    '<<<<<<<<< Fill Form Text
                    Me.Text = "Journal"
                    chkFilter_FDateOrDocNo.Text = "Filter"
                    optFDate.Text = "Date"
                    optDocNo.Text = "No."
                    lblFDate1.Text = "From"
                    lblFDate2.Text = "To"
                    lblDocNo1.Text = "From"
                    lblDocNo2.Text = "To"

                    '<<<<<<<<< Fill Grid Columns Text
                    GridEX1.CurrentTable.Columns("FDate").Caption = "Date"
                    GridEX1.CurrentTable.Columns("DocNo").Caption = "No."
                    GridEX1.CurrentTable.Columns("DocH_RowDesc").Caption = "Description of Document"

                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_C").Caption = "Account code"
                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_N").Caption = "Account name"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description of item"
                    GridEX1.CurrentTable.Columns("BedTot").Caption = "debtor"
                    GridEX1.CurrentTable.Columns("BesTot").Caption = "creditor"

                    GridEX1.CurrentTable.Columns("AC_AccountFloat_ID_C").Caption = "Account float code"
                    GridEX1.CurrentTable.Columns("AC_AccountFloat_ID_N").Caption = "Account float name"
                    GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_C").Caption = "Cost center code"
                    GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_N").Caption = "Cost center name"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_C").Caption = "Project code"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_N").Caption = "Project name"

                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"

                    ' Only the English case moves the filter controls to their left-hand positions
                    ' and anchors them left and top, mirroring the right-to-left layout. The
                    ' Persian and Arabic cases leave them where the designer put them.
                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location
                    chkFilter_FDateOrDocNo.Location = chkFilter_FDateOrDocNo_Left_Location
                    PanelEx1.Location = PanelEx1_Left_Location
                    AC_ucFarsiDateAccounting1.Location = AC_ucFarsiDateAccounting1_Left_Location
                    AC_ucDocNumberAccounting1.Location = AC_ucDocNumberAccounting1_Left_Location

                    lblFDate1.Location = lblFDate1_Left_Location
                    lblDocNo1.Location = lblDocNo1_Left_Location
                    UcFarsiDate1.Location = UcFarsiDate1_Left_Location
                    txtDocNo1.Location = txtDocNo1_Left_Location
                    lblFDate2.Location = lblFDate2_Left_Location
                    lblDocNo2.Location = lblDocNo2_Left_Location
                    UcFarsiDate2.Location = UcFarsiDate2_Left_Location
                    txtDocNo2.Location = txtDocNo2_Left_Location

                    ucWhere1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    ucWhere2.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    chkFilter_FDateOrDocNo.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    PanelEx1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    AC_ucFarsiDateAccounting1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    AC_ucDocNumberAccounting1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top

                    lblFDate1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    lblDocNo1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    UcFarsiDate1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    txtDocNo1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    lblFDate2.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    lblDocNo2.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    UcFarsiDate2.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                    txtDocNo2.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top


                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case Enums.Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    '<<<<<<<<< Fill Form Text
                    Me.Text = "دفتر اليومية"
                    chkFilter_FDateOrDocNo.Text = "فلتر"
                    optFDate.Text = "موعد"
                    optDocNo.Text = "رقم"
                    lblFDate1.Text = "من"
                    lblFDate2.Text = "إلى"
                    lblDocNo1.Text = "من"
                    lblDocNo2.Text = "إلى"

                    '<<<<<<<<< Fill Grid Columns Text
                    GridEX1.CurrentTable.Columns("FDate").Caption = "موعد"
                    GridEX1.CurrentTable.Columns("DocNo").Caption = "رقم"
                    GridEX1.CurrentTable.Columns("DocH_RowDesc").Caption = "وصف الوثيقة"

                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_C").Caption = "رمز الحساب"
                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_N").Caption = "اسم الحساب"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف البند"
                    GridEX1.CurrentTable.Columns("BedTot").Caption = "المدين"
                    GridEX1.CurrentTable.Columns("BesTot").Caption = "الدائن"

                    GridEX1.CurrentTable.Columns("AC_AccountFloat_ID_C").Caption = "رمز تعويم حساب"
                    GridEX1.CurrentTable.Columns("AC_AccountFloat_ID_N").Caption = "اسم تعويم حساب"
                    GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_C").Caption = "رمز مركز التكلفة"
                    GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_N").Caption = "اسم مركز التكلفة"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_C").Caption = "رمز المشروع"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_N").Caption = "اسم المشروع"

                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

            End Select
        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
