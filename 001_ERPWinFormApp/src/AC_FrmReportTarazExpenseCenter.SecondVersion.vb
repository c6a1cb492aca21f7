' Shows a balance report of expense centers in a Janus GridEX, filtered by a Farsi date range or a
' document-number range, and lets the user drill into sub-levels or open related report forms for
' the current row. On load, FormLoadEvents picks the initial where condition, copies the date
' fields into the date controls, builds the level combo, runs one query and then wires the helper
' controls. Fill_Grid reads the filters and picks one of two AC_Reports queries by the chosen
' level. It binds the result, hands a captioned copy to the toolbar for reports and charts, and
' reselects the row that was current before. Drill-down creates a new instance of this same form
' and sets its public fields before Show, because FormLoadEvents reads them only at load.
Imports WelmeviaLibrary.FarsiDate

Imports Janus.Windows.GridEX
Imports ERP_Common
Imports ERP_Common.PublicVariables

Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.Enums
Imports ERP_Common.GlobalMessages

Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.Accounting

Public Class AC_FrmReportTarazExpenseCenter

#Region "Variables"
    ''' <summary>
    ''' RowID of the row that was current before a refresh, so Fill_Grid can find it again after
    ''' rebinding; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest query result bound to the grid; SetFastReportDataTable works on a copy of it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Kept parallel to the cboRowLevel items: element 0 stays 0 for the first entry, and
    ''' Fill_Combo appends one level number per row, e.g. levels 1, 2, 3 give {0, 1, 2, 3}.
    ''' </summary>
    Private RowLevel_Array(0) As Integer
#End Region

#Region "Properties"

    ''' <summary>
    ''' Parent expense center passed to Taraz_ExpenseCenter; stays -1 unless a caller such as
    ''' ShowTaraz_SubAccounts sets it to the clicked row's RowID.
    ''' </summary>
    Public AC_ExpenseCenter_ID_ As Int64 = -1
    ''' <summary>
    ''' Combo index applied by Fill_Combo at load, so it must be set before Show; left at -1 the
    ''' combo has no selection and Fill_Grid exits without querying.
    ''' </summary>
    Public cboRowLevel_SelectedIndex As Int64 = -1
    ''' <summary>
    ''' Both dates default to FarsiDate.strFarsiDate when the form is constructed and only reach the
    ''' date controls in FormLoadEvents.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first query runs with "and (0=1)", which matches no rows, so the grid opens
    ''' empty until the user searches.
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
    ''' SQL fragment beginning with "and", appended by the report queries; the where builders
    ''' replace it on each search.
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

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides the floating search panel if it is open, and closes the form only when it
    ''' is not.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

#End Region

#Region "GridEX Events"

    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ShowTaraz_SubAccounts()
    End Sub

#End Region

#Region "UcGridToolBar 1 Events"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not (Me.ucWhere2.Visible)
    End Sub
#End Region

#Region "ucWhereBuilder Events"

    ''' <summary>
    ''' ucWhere1 stays on screen, while ucWhere2 is the panel toggled from the toolbar, so only the
    ''' latter is hidden after searching.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition = WhereClasue
        Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

#End Region

#Region "Show Menu -btnShow... Events"

    Private Sub btnShowTarazSubLevels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowTarazSubLevels.Click
        ShowTaraz_SubAccounts()
    End Sub
    Private Sub btnShowDaftarRozname_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        ' A grid with no rows, no current row or a negative RowIndex is treated as having no data
        ' row to act on.
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' This report is filtered by the expense center code text, while the other buttons pass
        ' the numeric RowID.
        Dim ExpenseCenter_ID_C As String = Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")

        Dim frm As New AC_FrmReportDaftarRozname
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value

            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text

            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_ExpenseCenter_ID_C_Filter_ = ExpenseCenter_ID_C

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub btnShowGradeshExpenseCenterTafkikAccounts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowGradeshExpenseCenterTafkikAccounts.Click
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The numeric RowID, or -1 for an empty cell, is held in a String and turned back into a
        ' Long by CLng below.
        Dim ExpenseCenter_ID As String = Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New AC_FrmReportGardeshAccountsInOneExpenseCenter
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_ExpenseCenter_ID_ = CLng(ExpenseCenter_ID)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnShowGradeshExpenseCenterTafkikProjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowGradeshExpenseCenterTafkikProjects.Click
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim ExpenseCenter_ID As String = Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New AC_FrmReportGardeshProjectsInOneExpenseCenter
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_ExpenseCenter_ID_ = CLng(ExpenseCenter_ID)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnShowGradeshExpenseCenterTafkikAccountFloats_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowGradeshExpenseCenterTafkikAccountFloats.Click
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim ExpenseCenter_ID As String = Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New AC_FrmReportGardeshAccountFloatsInOneExpenseCenter
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_ExpenseCenter_ID_ = CLng(ExpenseCenter_ID)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "Filter Events"
    ''' <summary>
    ''' Handles both options and the checkbox: every filter control is disabled first, then only the
    ''' group for the checked option is re-enabled. With the checkbox off nothing is enabled and
    ''' Fill_Grid searches ByAll.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(sender As Object, e As EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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

        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True

            AC_ucFarsiDateAccounting1.Enabled = True
            UcFarsiDate1.Focus()

        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True

            txtDocNo1.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Both accounting helper controls refresh the grid when they raise Action_Completed.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub


#End Region

#Region "Functions"

    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Combines the form name with the current user's RowID, so the toolbar's name differs
            ' per user for the same form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' "and (0=1)" still runs the query and binds its column layout but returns no rows; the
        ' condition is reset to "and (1=1)" after the first fill so later refreshes return data.
        If IsLoadData_On_FormLoad_ = True Then WhereCondition_ = "and (1=1)" Else WhereCondition_ = "and (0=1)"

        ' Must come before Fill_Grid, which reads the dates from these controls and not from the
        ' fields.
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2

        ' Fill_Combo sets the combo's SelectedIndex; without it Fill_Grid would exit at its first
        ' check.
        Fill_Combo()

        Fill_Grid()

        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' No level chosen means no query, and the grid keeps its previous contents.
        If Me.cboRowLevel.SelectedIndex = -1 Then Exit Sub

        ' Captured before DataSource is replaced, since rebinding loses the current row.
        Set_current_RowID()

        Dim obj As New AC_Reports

        ' Text that is not numeric becomes -1 for either bound.
        Dim DocNumber1 As Int64 = Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNumber2 As Int64 = Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' Stays ByAll unless the checkbox is on; then ByDocNo wins if its option is checked,
        ' otherwise ByFDate if that option is checked.
        Dim chks_DateOrDocNo As SearchDocs = SearchDocs.ByAll
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked Then chks_DateOrDocNo = SearchDocs.ByDocNo Else If optFDate.Checked Then chks_DateOrDocNo = SearchDocs.ByFDate
        End If

        ' This local hides the public field of the same name and holds a level number, not an
        ' index. With RowLevel_Array {0, 1, 2, 3}, combo index 2 gives level 2 and runs
        ' Taraz_ExpenseCenter with AC_ExpenseCenter_ID_ as parent. Index 0 runs
        ' Taraz_ExpenseCenter_LastLevel, which takes no parent id.
        Dim cboRowLevel_SelectedIndex As Integer = RowLevel_Array(cboRowLevel.SelectedIndex)

        If cboRowLevel_SelectedIndex = 0 Then
            dt_ = obj.Taraz_ExpenseCenter_LastLevel(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNumber1, DocNumber2, chks_DateOrDocNo, WhereCondition_)
        Else
            dt_ = obj.Taraz_ExpenseCenter(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNumber1, DocNumber2, chks_DateOrDocNo, RowLevel_Array(cboRowLevel.SelectedIndex), AC_ExpenseCenter_ID_, WhereCondition_)
        End If

        Me.GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Moves the cursor back to the row whose RowID matches the one saved before the refresh.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Copy so that removing RowID and changing captions leave the grid's own table untouched;
        ' the query result must contain every column named here.
        Dim dt_FastReport As DataTable = dt_.Copy
        With dt_FastReport.Columns
            .Remove("RowID")
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکزهزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکزهزینه"

            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"

            .Item("RowLevel").Caption = "شماره سطح مرکزهزینه"
        End With

        UcGridToolBar1.DataTableFastReport = dt_FastReport
        UcGridToolBar1.DataTableChart = dt_FastReport
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds one parameter row describing the active filter, with blanks for the unused filter
    ''' kind. Any exception is swallowed and the table built so far is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try

            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("AccountLevel")
                .Columns.Add("AccountParent_C")
                .Columns.Add("AccountParent_N")

                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"
                .Columns.Item("AccountLevel").Caption = "سطح مرکز هزینه"
                .Columns.Item("AccountParent_C").Caption = "کد مرکزهزینه اصلی"
                .Columns.Item("AccountParent_N").Caption = "نام مرکزهزینه اصلی"

                ' If the checkbox is on but neither option is checked, no row is added and the
                ' report gets an empty parameter table.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", cboRowLevel.Text, txtAC_ExpenseCenter_ID_C.Text, txtAC_ExpenseCenter_ID_N.Text)

                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, cboRowLevel.Text, txtAC_ExpenseCenter_ID_C.Text, txtAC_ExpenseCenter_ID_N.Text)

                    End If
                Else
                    .Rows.Add("", "", "", "", cboRowLevel.Text, txtAC_ExpenseCenter_ID_C.Text, txtAC_ExpenseCenter_ID_N.Text)

                End If
            End With

        Catch ex As Exception
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Opens a child balance for the current row's expense center, limited to the next level down.
    ''' </summary>
    Private Sub ShowTaraz_SubAccounts()
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim ExpenseCenter_ID_C As String = Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")
        Dim ExpenseCenter_ID_N As String = Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_N").Value, "")
        Dim RowLevel As Int64 = Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowLevel").Value, -1)

        ' Level 0 and any level at or above the last entry of RowLevel_Array have nothing below
        ' them. With {0, 1, 2, 3}, a level 3 row stops here, and a level 2 row opens a child at
        ' combo index 3.
        If RowLevel = 0 Then Exit Sub
        If RowLevel >= RowLevel_Array(UBound(RowLevel_Array)) Then Exit Sub

        Dim frm As New AC_FrmReportTarazExpenseCenter
        With frm
            .Text = "تراز زیر مجموعه های مرکزهزینه انتخاب شده"
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value

            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text

            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .txtAC_ExpenseCenter_ID_C.Text = ExpenseCenter_ID_C
            .txtAC_ExpenseCenter_ID_N.Text = ExpenseCenter_ID_N

            .lblAC_ExpenseCenter_ID_C.Visible = True
            .lblAC_ExpenseCenter_ID_N.Visible = True
            .txtAC_ExpenseCenter_ID_C.Visible = True
            .txtAC_ExpenseCenter_ID_N.Visible = True

            .AC_ExpenseCenter_ID_ = RowID
            ' Index RowLevel + 1 holds level RowLevel + 1 only when Get_RowLevel returns the
            ' levels 1, 2, 3… in ascending order, so that index k holds level k.
            .cboRowLevel_SelectedIndex = RowLevel + 1
            ' Locks the child form to this level so its results stay tied to the parent passed in
            ' AC_ExpenseCenter_ID_.
            .cboRowLevel.Enabled = False

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True

            .Show()
            .Focus()
        End With
    End Sub

    Private Sub Fill_Combo()

        ' The first combo entry is the last-level choice, mapped to 0 so Fill_Grid runs the
        ' last-level query for it.
        RowLevel_Array(0) = 0
        cboRowLevel.Items.Add("سطح آخر")

        Dim dt As DataTable
        Dim obj As New AC_ExpenseCenter
        dt = obj.Get_RowLevel


        Dim RowLevel As Integer
        Dim RowLevel_str As String
        For i As Integer = 0 To dt.Rows.Count - 1
            ' A value that is not numeric is stored as level -1.
            RowLevel = Validating.GetNumericValue(dt.Rows(i).Item("RowLevel"), -1)
            RowLevel_str = ""
            RowLevel_str = "سطح " & RowLevel.ToString

            ' Grows the array by one per level row, keeping array index and combo item index
            ' aligned.
            ReDim Preserve RowLevel_Array(UBound(RowLevel_Array) + 1)
            RowLevel_Array(UBound(RowLevel_Array)) = RowLevel

            cboRowLevel.Items.Add(RowLevel_str)
        Next

        ' The public field is narrowed with CInt; the default -1 leaves the combo unselected.
        Me.cboRowLevel.SelectedIndex = CInt(cboRowLevel_SelectedIndex)

        obj = Nothing
        dt = Nothing
    End Sub

#Region "Settings"

    ''' <summary>
    ''' Applies the shared grid style; any failure is ignored so loading continues.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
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
