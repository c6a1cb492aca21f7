' A report form that fills a Janus grid from AC_Reports.Taraz_AccountFloat. The query is filtered
' by a date range or a document-number range, by the account-float group chosen in
' ucfAC_AccountFloatGroup, and by the SQL fragment held in WhereCondition_. FormLoadEvents
' prepares the toolbar and group picker, runs Fill_Grid once, then resets the fragment and loads
' the filter controls. Each search path (the two ucWhere controls and the two accounting pickers)
' ends in Fill_Grid. Fill_Grid remembers the selected RowID, reloads dt_, gives the toolbar a
' captioned copy plus a parameter table for printing and charting, then looks for the remembered
' row again. Drill-down buttons open other report forms for the selected row and pass the current
' date range to them.
Imports ERP_Common
Imports WelmeviaLibrary, WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer
Public Class AC_FrmReportTarazShenavar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RowID of the row that was selected before the last reload, or -1 for none. Set_current_RowID
    ''' writes it and Fill_Grid uses it to find the same row in the new data.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Result of the last Fill_Grid and the grid's data source. SetFastReportDataTable works on a
    ''' copy, so removing RowID there leaves the grid's own column in place.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Both dates are copied into UcFarsiDate1/2 only in FormLoadEvents, so a caller must set them
    ''' before Show for them to take effect.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first Fill_Grid at load passes the always-false fragment "and (0=1)" instead
    ''' of "and (1=1)".
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False

    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' SQL fragment starting with "and", passed as the last argument of Taraz_AccountFloat. It is
    ''' set by the ucWhere searches and by FormLoadEvents.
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
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating ucWhere2 panel if it is showing, and only closes the
        ' form when the panel is already hidden.
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' Home and End jump to the first or last row, but only when the grid has rows.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub
#Region "btnSearch_Click"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Unlike ucWhere1, this floating panel is hidden once the grid has been refilled.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        Dim frm As AC_FrmReportDaftarRozname
        Dim AC_AccountFloat_ID_C As String

        ' The three checks leave the handler when there are no rows, no current row, or a current
        ' row with negative RowIndex, none of which has a cell to read.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' This report receives the account code text from AC_AccountFloat_ID_C rather than RowID;
        ' a null or non-string cell becomes "".
        AC_AccountFloat_ID_C = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value, "")


        frm = New AC_FrmReportDaftarRozname

        ' Passes the dates, the document-number range and the filter mode so the journal report
        ' opens with matching criteria. IsLoadData_On_FormLoad_ = True makes it load data on open
        ' instead of using the always-false fragment.
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            .AC_AccountFloat_ID_C_Filter_ = AC_AccountFloat_ID_C
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnShowGradeshAccountFloatTafkikAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountFloatTafkikAccounts.Click
        Dim frm As AC_FrmReportGardeshAccountsInOneAccountFloat
        Dim AC_AccountFloat_ID As String

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The three grouped drill-downs pass the RowID of the selected row (-1 if it is not
        ' numeric) together with the date range only, and not the document-number filter.
        AC_AccountFloat_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)


        frm = New AC_FrmReportGardeshAccountsInOneAccountFloat

        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountFloat_ID_ = AC_AccountFloat_ID
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnShowGradeshAccountFloatsTafkikProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountFloatsTafkikProjects.Click
        Dim frm As AC_FrmReportGardeshProjectsInOneAccountFloat
        Dim AC_AccountFloat_ID As String

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        AC_AccountFloat_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)


        frm = New AC_FrmReportGardeshProjectsInOneAccountFloat

        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountFloat_ID_ = AC_AccountFloat_ID
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnShowGradeshAccountFloatsTafkikExpenseCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountFloatsTafkikExpenseCenters.Click
        Dim frm As AC_FrmReportGardeshExpenseCentersInOneAccountFloat
        Dim AC_AccountFloat_ID As String

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        AC_AccountFloat_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)


        frm = New AC_FrmReportGardeshExpenseCentersInOneAccountFloat

        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountFloat_ID_ = AC_AccountFloat_ID
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' One handler for both option buttons and the checkbox. It disables every filter input first
    ''' and then re-enables only the group that matches the chosen mode, so unchecking
    ''' chkFilter_FDateOrDocNo leaves all of them disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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
    ''' Whenever either accounting picker raises Action_Completed, the grid is reloaded from the
    ''' current controls and WhereCondition_.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        With UcGridToolBar1
            ' UniqName combines the form name with the current user's RowID, while UniqNameReport
            ' uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfAC_AccountFloatGroup
            .ConnectionString = PublicVariables.CnString
            Dim Str_ As String = ""
            ' Limits the group picker to rows of the current company.
            Str_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = Str_
        End With


        If IsLoadData_On_FormLoad_ Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        ' The dates must be in the controls before Fill_Grid runs, because Fill_Grid reads the
        ' controls rather than these fields.
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2


        Me.Fill_Grid()


        ' Reset after the first load so that later reloads that do not come from a ucWhere search,
        ' such as those from the accounting pickers, do not keep the always-false fragment.
        WhereCondition_ = "and (1=1)"
        ' The search and toolbar controls are loaded only after the first fill.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()

        ' Captured before dt_ is replaced, while the grid still points at the previously selected
        ' row.
        Call Set_current_RowID()

        Dim SearchDocType As ERP_Common.Enums.SearchDocs
        Dim DocNo_1, DocNo_2 As Int64
        Dim TarazObj As New ERP_DatabaseLayer.Accounting.AC_Reports

        ' Empty or non-numeric text becomes -1.
        DocNo_1 = WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        DocNo_2 = WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)


        ' Mode selection: with the checkbox off the mode is All_Docs. With it on, optDocNo gives
        ' Origin_Docs and optFDate gives None_Origin_Docs. For example, checkbox on with optFDate
        ' selected gives None_Origin_Docs.
        SearchDocType = ERP_Common.Enums.SearchDocs.All_Docs
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocType = ERP_Common.Enums.SearchDocs.Origin_Docs
            ElseIf optFDate.Checked = True Then
                SearchDocType = ERP_Common.Enums.SearchDocs.None_Origin_Docs
            End If
        End If

        ' Both the date range and the document-number range are always passed, and SearchDocType
        ' is the only input that varies with the filter mode. The group picker's ReturnId is
        ' converted with CLng.
        dt_ = TarazObj.Taraz_AccountFloat(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, SearchDocType _
                                          , CLng(ucfAC_AccountFloatGroup.ReturnId), WhereCondition_)


        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        ' Searches the RowID column for the remembered value so the previous selection is found
        ' again after the reload.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()

        ' Copy() duplicates both the structure and the rows, so the changes below stay out of the
        ' grid's table.
        Dim Grid_DataSource As DataTable = dt_.Copy()

        With Grid_DataSource.Columns
            ' The printed and charted table omits RowID and uses the Persian captions below as
            ' column headings.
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


        ' The same copy is used for both the fast report and the chart.
        UcGridToolBar1.DataTableFastReport = Grid_DataSource
        UcGridToolBar1.DataTableChart = Grid_DataSource
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds the criteria table printed with the report. When the checkbox is on it adds one row
    ''' with either the dates or the document numbers, and when it is off it adds one row of blanks.
    ''' With the checkbox on but neither option checked, it returns the columns with no row.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt1 As New DataTable
        Try

            With dt1
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"

                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "")
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "")
                End If


            End With


        Catch ex As Exception

        End Try

        Return dt1
    End Function
    Private Sub LoadSettings()
        Try
            ' Runs last in FormLoadEvents; any exception from styling is caught and ignored, so
            ' the form still opens.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub 'LoadSettings
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub 'SaveSettings
    Private Sub SetUserAccess()

    End Sub
End Class
