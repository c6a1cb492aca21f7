Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation

''' <summary>
''' Report form that shows, per floating account, debit and credit turnover and balances in GridEX1,
''' refilled through Fill_Grid whenever a filter or search changes, and hands the selected row to
''' drill-down forms.
''' </summary>
Public Class AC_FrmReportTarazShenavar

#Region "Properties"
    ''' <summary>
    ''' RowID of the grid row selected before a refill, so Fill_Grid can select the same row again
    ''' afterwards; -1 means no row was selected.
    ''' </summary>
    Private current_RowID As Int64
    ''' <summary>
    ''' Last result of Taraz_AccountFloat. It is both the grid's DataSource and the source that
    ''' SetFastReportDataTable copies for printing and charting.
    ''' </summary>
    Private dt_ As DataTable
    ''' <summary>
    ''' Set by the opening form before Show. FormLoadEvents copies these into
    ''' UcFarsiDate1/UcFarsiDate2 before the first Fill_Grid, so that first fill uses the caller's
    ''' range.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' Read only in FormLoadEvents. It picks whether the first fill runs with "and (1=1)" or "and
    ''' (0=1)" as the extra condition.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean

    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Extra condition fragment passed to Taraz_AccountFloat. It always starts with "and", whether
    ''' it comes from FormLoadEvents or from the search builders.
    ''' </summary>
    Private WhereCondition_ As String

    ''' <summary>
    ''' Positions assigned to the filter controls when ApplyLanguage switches to English. The
    ''' English case also re-anchors these controls to the left.
    ''' </summary>
    Private ucWhere1_Left_Location As Point
    Private ucWhere2_Left_Location As Point
    Private chkFilter_FDateOrDocNo_Left_Location As Point
    Private PanelEx1_Left_Location As Point
    Private AC_ucFarsiDateAccounting1_Left_Location As Point
    Private AC_ucDocNumberAccounting1_Left_Location As Point
    Private lblFDate1_Left_Location As Point
    Private lblDocNo1_Left_Location As Point
    Private UcFarsiDate1_Left_Location As Point
    Private txtDocNo1_Left_Location As Point
    Private lblFDate2_Left_Location As Point
    Private lblDocNo2_Left_Location As Point
    Private UcFarsiDate2_Left_Location As Point
    Private txtDocNo2_Left_Location As Point
    Private lblucfAC_AccountFloatGroup_Left_Location As Point
    Private ucfAC_AccountFloatGroup_Left_Location As Point

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes WhereCondition_. Fill_Grid reads the field directly, so a value set here applies
    ''' from the next fill on.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property

#End Region

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is turned on in the designer, so Escape reaches the form even while a child
        ' control has focus. The first Escape hides an open ucWhere2 and only a second one closes
        ' the form.
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' ucWhere2 overlaps the top of GridEX1, so it is brought to the front each time it is
        ' toggled.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere1.Search_Click
        ' The builder's clause replaces any earlier condition rather than being added to it;
        ' Fill_Grid then reloads the grid with it.
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The panel is hidden only after the refill, so Escape or Close is not needed once the
        ' search has run.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        ' All three guards are needed before CurrentRow.Cells can be read: an empty grid, no
        ' current row, or a negative RowIndex for a non-data row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The journal form is filtered by the account's code string, not by RowID, with an empty
        ' string when the cell holds nothing.
        Dim AC_AccountFloat_ID_C As String = GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value, "")

        Dim frm As AC_FrmReportDaftarRozname
        frm = New AC_FrmReportDaftarRozname
        With frm

            ' The journal form gets the whole filter state (dates, document numbers, the filter
            ' checkbox and which option is on), so it opens with the same selection as this
            ' screen. It is shown modeless, so this form stays usable.
            .ApplyLanguage()
            .FarsiDate_1 = Me.UcFarsiDate1.Value
            .FarsiDate_2 = Me.UcFarsiDate2.Value
            .txtDocNo1.Text = Me.txtDocNo1.Text
            .txtDocNo2.Text = Me.txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = Me.chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = Me.optFDate.Checked
            .optDocNo.Checked = Me.optDocNo.Checked
            .AC_AccountFloat_ID_C_Filter_ = AC_AccountFloat_ID_C
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()

        End With
    End Sub

    Private Sub btnShowGradeshAccountFloatTafkikAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountFloatTafkikAccounts.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' RowID is read with -1 passed as the fallback. It goes through CStr and back through
        ' CLng, so a missing value reaches the child form as -1.
        Dim AC_AccountFloat_ID_ As String = CStr(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))

        Dim frm As AC_FrmReportGardeshAccountsInOneAccountFloat
        frm = New AC_FrmReportGardeshAccountsInOneAccountFloat
        With frm

            ' Unlike the journal drill-down, only the date range is passed on. The document-number
            ' range and the filter checkbox state are not forwarded to this child form.
            .FarsiDate_1 = Me.UcFarsiDate1.Value
            .FarsiDate_2 = Me.UcFarsiDate2.Value
            .AC_AccountFloat_ID_ = CLng(AC_AccountFloat_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()

        End With
    End Sub
    Private Sub btnShowGradeshAccountFloatsTafkikProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountFloatsTafkikProjects.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Same drill-down pattern as the accounts breakdown: RowID with -1 as the fallback, and
        ' only the two date values forwarded.
        Dim AC_AccountFloat_ID_ As String = CStr(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))

        Dim frm As AC_FrmReportGardeshProjectsInOneAccountFloat
        frm = New AC_FrmReportGardeshProjectsInOneAccountFloat
        With frm

            .FarsiDate_1 = Me.UcFarsiDate1.Value
            .FarsiDate_2 = Me.UcFarsiDate2.Value
            .AC_AccountFloat_ID_ = CLng(AC_AccountFloat_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()

        End With
    End Sub
    Private Sub btnShowGradeshAccountFloatsTafkikExpenseCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountFloatsTafkikExpenseCenters.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Same drill-down pattern again: RowID with -1 as the fallback, and only the date range
        ' forwarded to the cost-center turnover form.
        Dim AC_AccountFloat_ID_ As String = CStr(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))

        Dim frm As AC_FrmReportGardeshExpenseCentersInOneAccountFloat
        frm = New AC_FrmReportGardeshExpenseCentersInOneAccountFloat
        With frm

            .FarsiDate_1 = Me.UcFarsiDate1.Value
            .FarsiDate_2 = Me.UcFarsiDate2.Value
            .AC_AccountFloat_ID_ = CLng(AC_AccountFloat_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()

        End With
    End Sub
    ''' <summary>
    ''' One handler serves both radio-style options and the filter checkbox. It first disables every
    ''' date and number control, then enables only the group matching the checked option, and only
    ''' while the filter checkbox is on. With the filter off, both groups stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False : txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False : lblDocNo2.Enabled = False
        lblFDate1.Enabled = False : lblFDate2.Enabled = False
        AC_ucFarsiDateAccounting1.Enabled = False
        AC_ucDocNumberAccounting1.Enabled = False

        If Me.optFDate.Checked And Me.chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True : lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True
            ' Focus moves to the first input of the group just enabled, so the user can type a
            ' value right away.
            UcFarsiDate1.Focus()
        ElseIf Me.optDocNo.Checked And Me.chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True : txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True : lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True
            txtDocNo1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Both helper controls raise Action_Completed after they fill their linked range boxes
    ''' (txtDocNo1/2 and UcFarsiDate1/2, wired in the designer). The grid then reloads with the new
    ''' range.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then Me.WindowState = Windows.Forms.FormWindowState.Maximized

        With UcGridToolBar1
            ' The grid toolbar's key is the form name plus the current user's RowID, so it differs
            ' per user. The report key is the form name alone, so it is the same for every user.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        With ucfAC_AccountFloatGroup
            .ConnectionString = CnString
            ' Limits the group lookup to the current company's rows through its GN_Company_ID
            ' column.
            .WhereClause = "" & _
            "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
        End With

        ' When loading is not requested, the false predicate (0=1) goes to Taraz_AccountFloat for
        ' the first fill. The grid is still bound to the result table's columns, so it ends up
        ' with columns but no rows.
        If IsLoadData_On_FormLoad_ = True Then
            Me.WhereCondition_ = "and (1=1)"
        Else
            Me.WhereCondition_ = "and (0=1)"
        End If
        ' Must run before Fill_Grid, which reads the date controls. Without it, the first fill
        ' would use the designer's blank "    /  /" value.
        Me.UcFarsiDate1.Value = Me.FarsiDate_1
        Me.UcFarsiDate2.Value = Me.FarsiDate_2

        Fill_Grid()

        'Set after fill grid
        Me.WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        ' LoadSettings runs last, after the first Fill_Grid has bound data, so the style it
        ' applies is set on the bound grid.
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' The selection is captured before DataSource is replaced, because rebinding drops the
        ' current row.
        Set_current_RowID()
        Dim AC_Reports As New AC_Reports
        Dim DocNo1 As Int64
        Dim DocNo2 As Int64
        ' Empty or non-numeric text falls back to -1. Example: with txtDocNo1 "10" and txtDocNo2
        ' empty, DocNo1 is 10 and DocNo2 is -1.
        DocNo1 = CLng(GetNumericValue(Me.txtDocNo1.Text, -1D))
        DocNo2 = CLng(GetNumericValue(Me.txtDocNo2.Text, -1D))
        ' The default mode applies when the filter checkbox is off. Both ranges and the group id
        ' are always passed; SearchDoc tells the report which range to apply.
        Dim SearchDoc As Enums.SearchDocs = Enums.SearchDocs.ByFDateOrByDocNo

        ' Example: filter on and optDocNo checked gives ByDocNo; filter on and optFDate checked
        ' gives ByFarsiDate; filter off keeps ByFDateOrByDocNo whatever option is checked.
        If Me.chkFilter_FDateOrDocNo.Checked = True Then
            If Me.optDocNo.Checked = True Then
                SearchDoc = Enums.SearchDocs.ByDocNo
            ElseIf Me.optFDate.Checked = True Then
                SearchDoc = Enums.SearchDocs.ByFarsiDate
            End If
        End If
        ' ReturnId is -1 in the designer until a group is picked, so -1 is passed when no group is
        ' chosen.
        Me.dt_ = AC_Reports.Taraz_AccountFloat(Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, DocNo1, DocNo2, _
                                          SearchDoc, CLng(ucfAC_AccountFloatGroup.ReturnId), Me.WhereCondition_)

        GridEX1.DataSource = Me.dt_
        SetFastReportDataTable()
        ' Selects the row whose RowID matches the one saved before the refill. When current_RowID
        ' is -1 or that row is gone, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        ' current_RowID stays -1 when any guard exits, and Fill_Grid then finds nothing to
        ' reselect.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub
    Private Sub SetFastReportDataTable()
        Dim dt_Report As DataTable
        ' Works on a copy so that removing RowID and changing captions for the report leave the
        ' grid's table untouched. Remove and the column lookups throw if the report returns a
        ' table without these column names.
        dt_Report = Me.dt_.Copy

        With dt_Report.Columns
            .Remove("RowID")
            .Item("AC_AccountFloatGroup_ID_C").Caption = "کد گروه شناور"
            .Item("AC_AccountFloatGroup_ID_N").Caption = "نام گروه شناور"
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"

        End With

        ' The report and the chart share the same copy, so both show the same columns and
        ' captions.
        UcGridToolBar1.DataTableFastReport = dt_Report
        UcGridToolBar1.DataTableChart = dt_Report

        ' ReportParameters is built again on every refill, so the printed header always matches
        ' the current filter state.
        UcGridToolBar1.DataTableFastReportParams = Me.ReportParameters
    End Sub
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                ' Only the active range is filled in and the other pair is left as empty strings.
                ' Example: filter on with optFDate checked gives one row (date1, date2, "", "").
                ' With the filter on and neither option checked, no row is added.
                If Me.chkFilter_FDateOrDocNo.Checked = True Then
                    If Me.optFDate.Checked = True Then
                        .Rows.Add(Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, "", "")
                    ElseIf Me.optDocNo.Checked = True Then
                        .Rows.Add("", "", Me.txtDocNo1.Text, Me.txtDocNo2.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "")
                End If
            End With
        Catch ex As Exception
        End Try

        Return dt
    End Function

    Private Sub LoadSettings()
        Try

            ' Applies the shared grid style. Any exception is swallowed so that a styling failure
            ' does not stop the form from loading.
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
    ''' Public, so an opening form can call it before Show. It sets the language of the helper
    ''' controls, the captions, the grid column headers and the reading direction. Any exception,
    ''' such as a missing grid column, is swallowed and leaves the remaining changes for that
    ''' language unapplied.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case CurrentLanguage
                Case Enums.Language.Persian

                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucfAC_AccountFloatGroup.CurrentLanguage = MelriRia.Enums.Language.Persian

                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "تراز حسابهای شناور"
                    chkFilter_FDateOrDocNo.Text = "فیلتر"
                    optFDate.Text = "تاریخ" : optDocNo.Text = "شماره"

                    'LABELS
                    lblFDate1.Text = "از تاریخ" : lblFDate2.Text = "تا تاریخ"
                    lblDocNo1.Text = "از شماره" : lblDocNo2.Text = "تا شماره"
                    lblucfAC_AccountFloatGroup.Text = "گروه حساب شناور"
                    ucfAC_AccountFloatGroup.FieldCodeCaption = "کد گروه شناور"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "نام گروه شناور"

                    'GridCaption
                    With GridEX1.CurrentTable.Columns

                        .Item("AC_AccountFloatGroup_ID_C").Caption = "کد گروه"
                        .Item("AC_AccountFloatGroup_ID_N").Caption = "نام گروه"
                        .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
                        .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
                        .Item("SumBed").Caption = "گردش بدهکار"
                        .Item("SumBes").Caption = "گردش بستانکار"
                        .Item("MonBed").Caption = "مانده بدهکار"
                        .Item("MonBes").Caption = "مانده بستانکار"

                    End With
                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                    ' The date and number helper controls localize themselves, so they are called
                    ' after this form's own texts are set.
                    Me.AC_ucFarsiDateAccounting1.ApplyLanguage()
                    Me.AC_ucDocNumberAccounting1.ApplyLanguage()

                Case Enums.Language.English

                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    ucfAC_AccountFloatGroup.CurrentLanguage = MelriRia.Enums.Language.English

                    ' Only English switches to left-to-right. Persian and Arabic keep the
                    ' right-to-left layout and the right-anchored positions from the designer.
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Account float Balance"
                    chkFilter_FDateOrDocNo.Text = "Filter"
                    optFDate.Text = "Date" : optDocNo.Text = "No."

                    'LABELS
                    lblFDate1.Text = "From" : lblFDate2.Text = "To"
                    lblDocNo1.Text = "From" : lblDocNo2.Text = "To"
                    lblucfAC_AccountFloatGroup.Text = "Group"
                    ucfAC_AccountFloatGroup.FieldCodeCaption = "Group code"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "Group name"

                    'GridCaption
                    With GridEX1.CurrentTable.Columns

                        .Item("AC_AccountFloatGroup_ID_C").Caption = "Group code"
                        .Item("AC_AccountFloatGroup_ID_N").Caption = "Group name"
                        .Item("AC_AccountFloat_ID_C").Caption = "Account float code"
                        .Item("AC_AccountFloat_ID_N").Caption = "Account float name"
                        .Item("SumBed").Caption = "Debtor circulating"
                        .Item("SumBes").Caption = "Creditor circulating"
                        .Item("MonBed").Caption = "Debtor Balances"
                        .Item("MonBes").Caption = "Creditor Balances"

                    End With
                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"


                    ' English moves every filter control and both search builders to its stored
                    ' left-side position.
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
                    lblucfAC_AccountFloatGroup.Location = lblucfAC_AccountFloatGroup_Left_Location
                    ucfAC_AccountFloatGroup.Location = ucfAC_AccountFloatGroup_Left_Location

                    'Location changes so Anchor didnot Work
                    ucWhere1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ucWhere2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    chkFilter_FDateOrDocNo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    PanelEx1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    AC_ucFarsiDateAccounting1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    AC_ucDocNumberAccounting1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblFDate1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblDocNo1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    UcFarsiDate1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtDocNo1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblFDate2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblDocNo2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    UcFarsiDate2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtDocNo2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblucfAC_AccountFloatGroup.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ucfAC_AccountFloatGroup.Anchor = AnchorStyles.Top Or AnchorStyles.Left

                    Me.AC_ucFarsiDateAccounting1.ApplyLanguage()
                    Me.AC_ucDocNumberAccounting1.ApplyLanguage()

                Case Enums.Language.Arabic

                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucfAC_AccountFloatGroup.CurrentLanguage = MelriRia.Enums.Language.Arabic

                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "حساب تعويم الميزان"
                    chkFilter_FDateOrDocNo.Text = "فلتر"
                    optFDate.Text = "موعد" : optDocNo.Text = "رقم"

                    'LABELS
                    lblFDate1.Text = "من" : lblFDate2.Text = "إلى"
                    lblDocNo1.Text = "من" : lblDocNo2.Text = "إلى"
                    lblucfAC_AccountFloatGroup.Text = "مجموعة"
                    ucfAC_AccountFloatGroup.FieldCodeCaption = "رمز المجموعة"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "اسم المجموعة"

                    'GridCaption
                    With GridEX1.CurrentTable.Columns

                        .Item("AC_AccountFloatGroup_ID_C").Caption = "رمز المجموعة"
                        .Item("AC_AccountFloatGroup_ID_N").Caption = "اسم المجموعة"
                        .Item("AC_AccountFloat_ID_C").Caption = "رمز تعويم حساب"
                        .Item("AC_AccountFloat_ID_N").Caption = "اسم تعويم حساب"
                        .Item("SumBed").Caption = "تداول المدين"
                        .Item("SumBes").Caption = "تداول الدائن"
                        .Item("MonBed").Caption = "الأرصدة المدين"
                        .Item("MonBes").Caption = "الأرصدة الدائن"

                    End With
                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

                    Me.AC_ucFarsiDateAccounting1.ApplyLanguage()
                    Me.AC_ucDocNumberAccounting1.ApplyLanguage()

                ' Any other language value leaves the current texts, layout and direction
                ' unchanged.
                Case Else

            End Select

        Catch ex As Exception
        End Try
    End Sub

End Class
