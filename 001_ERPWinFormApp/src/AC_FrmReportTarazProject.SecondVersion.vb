' Shows a per-project balance report in a Janus grid, with one row per project at a chosen level,
' and opens drill-down forms from the selected row. FormLoadEvents applies the public fields the
' caller set before Show, builds the level combo together with the parallel RowLevel_Array, and
' then runs Fill_Grid. Fill_Grid chooses a search mode from the filter controls and maps the combo
' index to a level through RowLevel_Array. It asks AC_Reports for either the last-level report or
' the level report and rebinds the grid and the toolbar's report tables. Drilling into a row opens
' another instance of this form, or a related report form, and copies the current date,
' document-number and project values into it before showing it.
Imports System.Windows.Forms
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports System.Data.SqlClient
Imports MelriRia

Public Class AC_FrmReportTarazProject

#Region "Private_Variables"

    ''' <summary>
    ''' RowID of the grid row selected before the last refresh; -1 means no row was selected.
    ''' Fill_Grid uses it to select the same row again after rebinding.
    ''' </summary>
    Private current_RowID As Int64 = -1

    ''' <summary>
    ''' The table currently bound to GridEX1. SetFastReportDataTable works on a copy of it, so the
    ''' grid keeps its RowID column.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Parallel to cboRowLevel.Items, where item i shows level RowLevel_Array(i). Index 0 always
    ''' holds 0, which Fill_Grid treats as "last level". Fill_Combo appends one entry per row
    ''' returned by Get_RowLevel.
    ''' </summary>
    Private RowLevel_Array(0) As Integer
#End Region


#Region "Public_Variables"

    ''' <summary>
    ''' Parent project passed to Taraz_Project when a level other than "last level" is chosen. It
    ''' stays -1 unless a drill-down form sets it.
    ''' </summary>
    Public AC_Project_ID_ As Long = -1
    ''' <summary>
    ''' Combo index applied by Fill_Combo. At -1 no level is selected, so Fill_Grid does nothing
    ''' until the user picks one.
    ''' </summary>
    Public cboRowLevel_SelectedIndex As Long = -1
    ''' <summary>
    ''' Initial values for the two date pickers, copied into them by FormLoadEvents. Set both before
    ''' Show to open the form on a given range.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first load queries with a condition that matches nothing, so the form opens
    ''' empty.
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

#Region "Form_Events"
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, _
                                ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                                Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) _
                                Handles Me.KeyDown
        ' Escape first hides the filter panel if it is open, and only a second press closes the
        ' form.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) _
                                Handles GridEX1.KeyDown

        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, _
                                    ByVal e As Janus.Windows.GridEX.RowActionEventArgs) _
                                    Handles GridEX1.RowDoubleClick
        ShowTaraz_SubAccounts()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) _
                Handles ucWhere1.Search_Click
        ' The clause from the filter control replaces the current condition and is kept for later
        ' refreshes.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region "Ribbon_Bar_Events"

#End Region

#Region "Filter_Events"

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) _
                    Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnShowTarazSubLevels_Click(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) _
                                        Handles btnShowTarazSubLevels.Click
        ShowTaraz_SubAccounts()
    End Sub
    Private Sub btnShowDaftarRozname_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) _
                                Handles btnShowDaftarRozname.Click
        ' These three guards let the button do nothing when no data row is selected.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        ' The sub-report is filtered by the project code (AC_Project_ID_C) rather than by RowID,
        ' and receives the date and document-number filters as they stand now.
        Dim AC_Project_ID_C As String = GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, ""), frm As AC_FrmReportDaftarRozname

        frm = New AC_FrmReportDaftarRozname()
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            .AC_Project_ID_C_Filter_ = AC_Project_ID_C
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub btnShowGradeshProjectTafkikAccounts_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                            Handles btnShowGradeshProjectTafkikAccounts.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The grid's RowID is passed to the sub-report as the project id. If the cell is empty, -1
        ' is passed as the fallback.
        Dim AC_Project_ID As String = _
                GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), frm As AC_FrmReportGardeshAccountsInOneProject

        frm = New AC_FrmReportGardeshAccountsInOneProject()
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_Project_ID_ = AC_Project_ID
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With

    End Sub
    Private Sub btnShowGradeshProjectTafkikExpenseCenters_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                            Handles btnShowGradeshProjectTafkikExpenseCenters.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_Project_ID As String = _
                GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), frm As AC_FrmReportGardeshExpenseCentersInOneProject

        frm = New AC_FrmReportGardeshExpenseCentersInOneProject()
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_Project_ID_ = AC_Project_ID
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With

    End Sub

    Private Sub btnShowGradeshProjectTafkikAccountFloats_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) _
                           Handles btnShowGradeshProjectTafkikAccountFloats.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_Project_ID As String = _
                GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), frm As AC_FrmReportGardeshAccountFloatsInOneProject

        frm = New AC_FrmReportGardeshAccountFloatsInOneProject()
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_Project_ID_ = AC_Project_ID
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Every control in both filter groups is disabled first. The date group or the document-number
    ''' group is then re-enabled only when the filter box is checked and its option is selected.
    ''' Unchecking the box leaves both groups disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, optFDate.CheckedChanged, optDocNo.CheckedChanged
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
    ''' The accounting filter controls request a refresh with the current filter values when their
    ''' action completes.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

#End Region


#Region "Methods"
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With Me.UcGridToolBar1
            ' The user's RowID is appended so that each user gets a separate toolbar key for this
            ' form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' "(0=1)" is false for every row, so the initial Fill_Grid returns an empty table unless
        ' the caller asked for data on load.
        If IsLoadData_On_FormLoad_ Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2

        ' Fill_Combo must run before Fill_Grid, because Fill_Grid reads the combo index and
        ' RowLevel_Array. Fill_Combo is not idempotent, since it appends items, so it runs only
        ' here.
        Fill_Combo()
        Fill_Grid()
        ' The condition is reset after the first fill so that later refreshes return rows even
        ' when the form opened empty.
        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the current filter controls, then selects again the row that was
    ''' current before the refresh, matched by RowID.
    ''' </summary>
    Public Sub Fill_Grid()
        If cboRowLevel.SelectedIndex = -1 Then Exit Sub

        Set_current_RowID()

        Dim _C As New AC_Reports, st_ As Enums.SearchDocs
        ' Non-numeric document numbers are passed as the -1 fallback.
        Dim DocNo_1 As Int64 = GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo_2 As Int64 = GetNumericValue(txtDocNo2.Text, -1)
        Dim RowLevel As Integer
        ' The mode is ALL_Dates_Docs unless the filter box is checked and one option is selected.
        ' If the box is checked with neither option selected, the mode stays ALL_Dates_Docs.
        st_ = Enums.SearchDocs.ALL_Dates_Docs
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                st_ = Enums.SearchDocs.SearchInDocNo
            ElseIf optFDate.Checked Then
                st_ = Enums.SearchDocs.SearchInFDate
            End If
        End If
        ' Example: with levels 1, 2, 3 returned by Get_RowLevel, the array is {0, 1, 2, 3}. Combo
        ' index 2 gives level 2 and calls Taraz_Project, while index 0 gives 0 and calls
        ' Taraz_Project_LastLevel, which takes no parent project.
        RowLevel = RowLevel_Array(cboRowLevel.SelectedIndex)
        If RowLevel = 0 Then
            dt_ = _C.Taraz_Project_LastLevel( _
                                   Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, _
                                   DocNo_1, DocNo_2, st_, WhereCondition_)
        Else
            dt_ = _C.Taraz_Project( _
                                   Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, _
                                   RowLevel_Array(cboRowLevel.SelectedIndex), AC_Project_ID_, _
                                   DocNo_1, DocNo_2, st_, WhereCondition_)

        End If
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' If current_RowID is -1 or no longer exists in the new table, no row with that RowID is
        ' found.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID)

    End Sub
    ''' <summary>
    ''' Clears the stored id first, so any failed guard leaves -1 for Fill_Grid.
    ''' </summary>
    Private Sub Set_current_RowID()

        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' The copy lets RowID be removed and captions changed without touching the table bound to
        ' the grid. The steps below expect every named column to be present in the report result.
        Dim dtFastReport As DataTable = dt_.Copy(), dc As DataColumnCollection

        dc = dtFastReport.Columns

        dc.Remove("RowID")

        dc("AC_Project_ID_C").Caption = "کد پروژه"
        dc("AC_Project_ID_N").Caption = "نام پروژه"
        dc("SumBed").Caption = "گردش بدهکار"
        dc("SumBes").Caption = "گردش بستانکار"
        dc("MonBed").Caption = "مانده بدهکار"
        dc("MonBes").Caption = "مانده بستانکار"
        dc("RowLevel").Caption = "شماره سطح پروژه"

        dc = Nothing
        ' The same captioned table feeds both the toolbar's report and its chart.
        UcGridToolBar1.DataTableFastReport = dtFastReport
        UcGridToolBar1.DataTableChart = dtFastReport

        UcGridToolBar1.DataTableFastReportParams = ReportParameters()


    End Sub

    ''' <summary>
    ''' Builds a one-row table of the filter values for report headers. The range that is not in use
    ''' is left blank. If the filter box is checked but neither option is selected, no row is added.
    ''' Any exception is swallowed, so the table can come back incomplete.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable()
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("AccountLevel")
                .Columns.Add("AccountParent_C")
                .Columns.Add("AccountParent_N")


                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("AccountLevel").Caption = "سطح پروژه"
                .Columns("AccountParent_C").Caption = "کد پروژه اصلی"
                .Columns("AccountParent_N").Caption = "نام پروژه اصلی"

                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", _
                                  cboRowLevel.Text, txtAC_Project_ID_C.Text, txtAC_Project_ID_N.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, _
                        cboRowLevel.Text, txtAC_Project_ID_C.Text, txtAC_Project_ID_N.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "", _
                    cboRowLevel.Text, txtAC_Project_ID_C.Text, txtAC_Project_ID_N.Text)
                End If
            End With


        Catch ex As Exception

        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Opens a new instance of this form, filtered to the children of the selected project, at the
    ''' next level down.
    ''' </summary>
    Private Sub ShowTaraz_SubAccounts()

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As AC_FrmReportTarazProject, _
            AC_Project_ID As Long = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), _
            AC_Project_ID_C As String = GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, ""), _
            AC_Project_ID_N As String = GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_N").Value, ""), _
            RowLevel As Long = GetNumericValue(GridEX1.CurrentRow.Cells("RowLevel").Value, -1)

        ' Rows from the "last level" report, or a RowLevel cell with no number, are not drilled
        ' into.
        If RowLevel = 0 Then Exit Sub
        ' The deepest level in RowLevel_Array has no sub-level. Example: with {0, 1, 2, 3}, a row
        ' at level 3 stops here.
        If RowLevel >= RowLevel_Array(UBound(RowLevel_Array)) Then Exit Sub


        frm = New AC_FrmReportTarazProject()
        With frm
            .Text = "تراز زیر پروژه های پروژه انتخاب شده"
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            .txtAC_Project_ID_C.Text = AC_Project_ID_C
            .txtAC_Project_ID_N.Text = AC_Project_ID_N
            .lblAC_Project_ID_C.Visible = True
            .lblAC_Project_ID_N.Visible = True
            .txtAC_Project_ID_C.Visible = True
            .txtAC_Project_ID_N.Visible = True

            .AC_Project_ID_ = AC_Project_ID
            ' The index is RowLevel + 1 because index 0 is "last level". It points at the next
            ' level only when Get_RowLevel returns 1, 2, 3… in order; for example, a row at level
            ' 2 gives index 3, which is level 3. The combo is locked so the child form stays at
            ' that level.
            .cboRowLevel_SelectedIndex = RowLevel + 1
            .cboRowLevel.Enabled = False

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Adds the fixed "last level" entry and then one entry per level from AC_Project.Get_RowLevel.
    ''' Combo items and array slots are appended in the same order so their indexes stay aligned. A
    ''' row with no number becomes level -1.
    ''' </summary>
    Private Sub Fill_Combo()
        RowLevel_Array(0) = 0
        cboRowLevel.Items.Add("سطح آخر")

        Dim AC_Proj As New AC_Project, DT As DataTable = AC_Proj.Get_RowLevel()
        Dim RowLevel As Integer, RowLevel_str As String
        For I As Integer = 0 To DT.Rows.Count - 1
            RowLevel = GetNumericValue(DT.Rows(I).Item("RowLevel"), -1)

            RowLevel_str = ""
            RowLevel_str = "سطح " & RowLevel.ToString()
            ReDim Preserve RowLevel_Array(UBound(RowLevel_Array) + 1)
            RowLevel_Array(UBound(RowLevel_Array)) = RowLevel
            cboRowLevel.Items.Add(RowLevel_str)
        Next
        ' Applies the index chosen by the caller. The default -1 leaves the combo with no
        ' selection.
        cboRowLevel.SelectedIndex = cboRowLevel_SelectedIndex
        AC_Proj = Nothing

        DT = Nothing

    End Sub

#Region "Save/Load Grid_Properties"

    ''' <summary>
    ''' Applies the shared grid style; any failure is ignored so the form still opens.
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

#End Region


    Private Sub SetUserAccess()


    End Sub

#End Region


End Class
