' Builds a read-only grid report of account groups with debit and credit turnovers and balances,
' fetched through AC_Reports.Taraz_AccountGroup and optionally limited by a date range or a
' document-number range. On load the form sets up the toolbar, seeds the date pickers and calls
' Fill_Grid, which rebuilds the grid and hands a captioned copy of the data plus a one-row
' parameter table to the toolbar for printing and charting. Later refreshes come from the two
' where-panels and the two accounting helper controls; each stores its own condition in
' WhereCondition_ or just calls Fill_Grid again. The selected row is kept across refreshes through
' current_RowID.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting

Public Class AC_FrmReportTarazAccountGroup

    ''' <summary>
    ''' RowID of the row selected before the last refresh, or -1 when none could be read; Fill_Grid
    ''' searches for it after rebinding.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Last table returned by the report query; it is the grid's data source and the source of the
    ''' copy passed to the toolbar.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Read only in FormLoadEvents, where they are copied into the date pickers, so they must be
    ''' set before the form loads.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first Fill_Grid runs with an always-false condition, so the form opens with
    ''' an empty grid.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False

    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra SQL fragment passed to the report query; every value this form assigns starts with
    ''' "and", so it is appended after an existing condition.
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




    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape

                ' Escape first hides the floating where-panel if it is shown; only a press while
                ' it is hidden closes the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

        End Select
    End Sub


    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.End
                ' Guarded so that Home and End do nothing on an empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating where-panel; ucWhere1 stays on the form while ucWhere2 is shown and
        ' hidden on demand.
        ucWhere2.Visible = Not ucWhere2.Visible

    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()

    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        ' Unlike ucWhere1, this panel hides itself once its search has refreshed the grid.
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub


    ''' <summary>
    ''' Shared by the filter check box and both option buttons: everything is disabled first, then
    ''' only the controls for the chosen mode are re-enabled. This happens only while the filter box
    ''' is checked, so unchecking it leaves both ranges disabled.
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
    ''' Both accounting helper controls only trigger a refresh; the grid is requeried from whatever
    ''' the date pickers and number boxes then contain.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If


        'Below Section Should Be After Me.WindowState = FormWindowState.Maximized 
        With UcGridToolBar1
            ' The user's RowID is appended so toolbar state is kept per user, while the report
            ' name uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With


        ' The initial condition is either neutral "(1=1)" or the always-false "(0=1)", so a form
        ' opened without IsLoadData_On_FormLoad_ shows no rows until the user searches.
        If (IsLoadData_On_FormLoad_ = True) Then WhereCondition_ = "and (1=1)" Else WhereCondition_ = "and (0=1)"
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2

        ''''''''''Filling_Grid
        Fill_Grid()

        ' Reset after the first fill so that later refreshes from the helper controls are not
        ' stuck on the empty-result condition.
        WhereCondition_ = "and (1=1)" 'ReSetting WhereCondition_ 

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        ' Settings are loaded last, after the grid has been bound once.
        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        ' Captured before rebinding, because assigning a new data source resets the current row.
        Set_current_RowID()

        Dim Obj1 As ERP_DatabaseLayer.Accounting.AC_Reports = New ERP_DatabaseLayer.Accounting.AC_Reports
        ' Non-numeric or empty text becomes -1; the query receives both numbers even when the
        ' filter is not by document number.
        Dim doctonum_d1 As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim doctonum_D2 As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        ' Stays None when the filter box is unchecked, and also when it is checked but neither
        ' option is selected.
        Dim SearchFDateOrDocNo As Enums.SearchDocs = Enums.SearchDocs.None
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked = True Then
                SearchFDateOrDocNo = Enums.SearchDocs.SearchByDocNo
            ElseIf optFDate.Checked = True Then
                SearchFDateOrDocNo = Enums.SearchDocs.SearchByFDate
            End If
        End If


        ' Dates, number range, filter mode and WhereCondition_ all go in one call; which range the
        ' query uses depends on SearchFDateOrDocNo.
        dt_ = Obj1.Taraz_AccountGroup(UcFarsiDate1.Value, UcFarsiDate2.Value, doctonum_d1, doctonum_D2, SearchFDateOrDocNo, WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Tries to reselect the row saved by Set_current_RowID, matching on the RowID column; for
        ' example, if row 42 was current before the refresh, it is selected again when it is still
        ' in the result.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Each early exit leaves current_RowID at -1, so no row is reselected after the refresh.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID cell also yields -1.
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing RowID and renaming captions does not change the table
        ' bound to the grid; the named columns must exist in the query result or an exception is
        ' thrown here.
        Dim dt2 = dt_.Copy

        With dt2.Columns
            .Remove("RowID")
            .Item("AC_AccountGroup_ID_C").Caption = "کد گروه حساب"
            .Item("AC_AccountGroup_ID_N").Caption = "نام گروه حساب"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
        End With
        ' The same captioned copy feeds both the printed report and the chart.
        UcGridToolBar1.DataTableFastReport = dt2
        UcGridToolBar1.DataTableChart = dt2
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Returns a one-row table of the active filter for the report header, with empty strings for
    ''' the range that is not in use. If the filter box is checked but no option is selected, no row
    ''' is added.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim ret As New DataTable
        Try
            With ret
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"


                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked = True Then
                        ' Dates are taken from the picker values as they are, not from the
                        ' FarsiDate_1 and FarsiDate_2 fields.
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "")

                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text)

                    End If
                Else
                    .Rows.Add("", "", "", "")
                End If
            End With

        Catch ex As Exception

        End Try
        Return ret
    End Function

    Private Sub LoadSettings()
        Try
            ' Errors from styling are swallowed so that a style failure cannot stop the form from
            ' loading.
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

#Region "Apply Language"
    ''' <summary>
    ''' Texts and direction of the form in the current language; GN_FormManager calls it before Show.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            ' The form's language enum is mapped onto the toolbar and where-panel enum, Persian
            ' becoming Pharsi. A language outside these three cases leaves all texts and the
            ' layout direction unchanged.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "تراز گروه حسابها"
                    chkFilter_FDateOrDocNo.Text = "فیلتر"
                    optFDate.Text = "تاریخ"
                    optDocNo.Text = "شماره"
                    lblFDate1.Text = "از تاریخ"
                    lblFDate2.Text = "تا تاریخ"
                    lblDocNo1.Text = "از شماره"
                    lblDocNo2.Text = "تا شماره"

                    ' The helper controls are told to apply their own texts after this form's
                    ' texts are set, in every branch.
                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case Enums.Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Trial Balance of Account Groups"
                    chkFilter_FDateOrDocNo.Text = "Filter"
                    optFDate.Text = "Date"
                    optDocNo.Text = "No."
                    lblFDate1.Text = "From"
                    lblFDate2.Text = "To"
                    lblDocNo1.Text = "From"
                    lblDocNo2.Text = "To"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case Enums.Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "ميزان مجموعات الحسابات"
                    chkFilter_FDateOrDocNo.Text = "فلتر"
                    optFDate.Text = "موعد"
                    optDocNo.Text = "رقم"
                    lblFDate1.Text = "من"
                    lblFDate2.Text = "إلى"
                    lblDocNo1.Text = "من"
                    lblDocNo2.Text = "إلى"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
