' Shows, for one account chosen in a search control, a grid of rows with account and project codes
' and names, debit and credit turnover, and debit and credit balances. These rows come from
' `AC_Reports.GardeshProjectInOneAccountTree`. On load, `FormLoadEvents` sets up the toolbar, the
' account picker and an initial condition, then calls `Fill_Grid`. After that, the search panels,
' the accounting helper controls and the filter options all feed `WhereCondition_` and the date or
' document-number range back into `Fill_Grid`. Each fill binds the result to `GridEX1` and hands a
' captioned copy, plus a one-row parameter table, to the toolbar for printing and charting. A
' button opens `AC_FrmReportDaftarRozname` for the selected row's account and project, using this
' form's filter settings.
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Public Class AC_FrmReportGardeshProjectInOneAccount
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Holds the latest query result. It is replaced on every `Fill_Grid` and copied by
    ''' `SetFastReportDataTable`.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Both default to the current date. A caller must set them before the form loads, because they
    ''' are copied into the date controls only in `FormLoadEvents`.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first `Fill_Grid` passes "and (0=1)", a condition no row can meet, so the
    ''' form opens without data until a search or filter action refills it.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Copied into the account picker's `ID` at load. The query itself filters by the picker's
    ''' `FullRowCode`, not by this value directly.
    ''' </summary>
    Public AC_AccountTree_ID_ As Int64 = -1

    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Read only once, at load. The journal form opened from this one is given False so it opens in
    ''' a normal window.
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
    ''' A SQL fragment beginning with "and". Both search panels replace it whole rather than adding
    ''' to it, and `Fill_Grid` passes it through to the report query.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------
    Private Sub ThisForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The first Escape only hides the pop-up search panel `ucWhere2` if it is open; a further
        ' Escape closes the form.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    '--------------------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        ' `RowCount` is checked first so Home and End do nothing on an empty grid.
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

    '--------------------------------------------------------------------------------------------
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' `ucWhere1` is the embedded search panel. Its condition becomes the current one and the grid
    ''' is refilled at once.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same as `ucWhere1`, but this panel is a pop-up, so it is hidden after the search runs.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    '--------------------------------------------------------------------------------------------
    Private Sub btnShowDaftarRozname_Click(sender As Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        ' Does nothing when the grid is empty, has no current row, or the current row has a
        ' negative `RowIndex`, which is not a data row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Codes are read as text, with "" when the cell is empty, and used as the journal form's
        ' account and project filters.
        Dim AC_AccountTree_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")
        Dim AC_Project_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, "")

        Dim Report_Form As AC_FrmReportDaftarRozname = New AC_FrmReportDaftarRozname
        With Report_Form

            ' Passes the live date controls, not `FarsiDate_1` and `FarsiDate_2`, so the journal
            ' uses whatever range the user has edited here.
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value

            .txtDocNo1.Text = Me.txtDocNo1.Text
            .txtDocNo2.Text = Me.txtDocNo2.Text

            .chkFilter_FDateOrDocNo.Checked = Me.chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_AccountTree_ID_C_Filter_ = AC_AccountTree_ID_C
            .AC_Project_ID_C_Filter_ = AC_Project_ID_C
            .IsShowMaximized = False
            ' Makes the journal form load its data on open instead of starting with the (0=1)
            ' condition.
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()

        End With
    End Sub
    '--------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------
#Region "Filter Section Methods and Events"
    Private Sub AC_ucAccLastLevelSearch1_SelectedAccount_Changed() Handles AC_ucAccLastLevelSearch1.SelectedAccount_Changed
        Try
            ' Moves focus to the next control after an account is picked. Any exception from
            ' `SendKeys` is ignored.
            SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub

    '-------------------------
    Private Sub optFDate_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, optFDate.CheckedChanged, optDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        Me.AC_ucFarsiDateAccounting1.Enabled = False
        Me.AC_ucDocNumberAccounting1.Enabled = False

        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True

            Me.AC_ucFarsiDateAccounting1.Enabled = True

            UcFarsiDate1.Focus()

        Else
            If optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
                txtDocNo1.Enabled = True
                txtDocNo2.Enabled = True
                lblDocNo1.Enabled = True
                lblDocNo2.Enabled = True

                Me.AC_ucDocNumberAccounting1.Enabled = True

                txtDocNo1.Focus()
            End If
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Refills the grid with the current range once the helper control reports its action as
    ''' completed.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Appends the current user's `RowID` to the form name, so the toolbar keeps a separate
            ' identity for each user, while reports share the plain form name.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With AC_ucAccLastLevelSearch1
            ' The picker is loaded before its `ID` is set, so the preset account is applied to a
            ' ready control.
            .UserControl_Load()
            .ID = AC_AccountTree_ID_
        End With

        If IsLoadData_On_FormLoad_ = True Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2
        ' The first fill uses the (1=1) or (0=1) condition chosen above, so it must come after the
        ' date controls receive their initial values.
        Fill_Grid()
        ' Reset after the first fill, so later refreshes from dates, document numbers or helper
        ' controls are not stuck on the empty (0=1) result.
        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Runs the report with the current filters, binds the result, and refreshes the toolbar's
    ''' report data; every search and filter action ends here.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim Ac_Reports As New ERP_DatabaseLayer.Accounting.AC_Reports
        Dim stDocNo_1, stDocNo_2 As Int64
        ' Empty or non-numeric text becomes -1. For example, "120" and "" give a range of 120 to
        ' -1.
        stDocNo_1 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        stDocNo_2 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))

        ' Stays `All` unless the checkbox is ticked. Document number wins over date when its
        ' option is checked, and if neither option is checked the mode stays `All`.
        Dim SearchDocs As Enums.SearchDocs = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocs = Enums.SearchDocs.DocNo
            Else
                If optFDate.Checked = True Then
                    SearchDocs = Enums.SearchDocs.FDate
                End If
            End If
        End If
        ' Both dates and both document numbers are always passed. `SearchDocs` decides which pair
        ' the query uses.
        dt_ = Ac_Reports.GardeshProjectInOneAccountTree(UcFarsiDate1.Value, UcFarsiDate2.Value, stDocNo_1, stDocNo_2, SearchDocs, AC_ucAccLastLevelSearch1.FullRowCode, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
    End Sub

    Private Sub Set_current_RowID()
    End Sub

    '--------------------------------------------------------------------------------------------
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so the captions do not change the table bound to the grid. `Item`
        ' throws if the result lacks any of the listed columns.
        Dim dtFastReports As DataTable = dt_.Copy
        With dtFastReports.Columns

            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
        End With

        UcGridToolBar1.DataTableFastReport = dtFastReports
        ' The same captioned copy serves both the printed report and the chart.
        UcGridToolBar1.DataTableChart = dtFastReports


        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a single row describing the active filter for the report header, leaving fields of
    ''' the unused mode blank. If the checkbox is ticked but neither option is checked, no row is
    ''' added.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt

                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("AccountParent_C")
                .Columns.Add("AccountParent_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("AccountParent_C").Caption = "کد حساب"
                .Columns("AccountParent_N").Caption = "نام حساب"

                ' Mirrors the mode choice in `Fill_Grid`, so the printed header matches the query
                ' that was actually run.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", AC_ucAccLastLevelSearch1.FullRowCode, AC_ucAccLastLevelSearch1.FullRowName)
                    Else
                        If optDocNo.Checked = True Then
                            .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, AC_ucAccLastLevelSearch1.FullRowCode, AC_ucAccLastLevelSearch1.FullRowName)
                        End If
                    End If
                Else
                    .Rows.Add("", "", "", "", AC_ucAccLastLevelSearch1.FullRowCode, AC_ucAccLastLevelSearch1.FullRowName)
                End If

            End With
        Catch ex As Exception
        End Try
        Return dt
    End Function
    '--------------------------------------------------------------------------------------------
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style at load. A failure leaves the grid unstyled instead of
            ' stopping the form.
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

End Class
