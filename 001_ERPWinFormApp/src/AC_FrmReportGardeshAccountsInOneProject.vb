''' <summary>
''' A report form that lists each account's turnover and balance within one project and sends the
''' same rows to the toolbar's print and chart output. On load it copies the preset dates and
''' project into its controls, runs Fill_Grid once, and only then loads the search and toolbar
''' controls. Fill_Grid is the single path to data: it reads the date, document-number and project
''' controls plus WhereCondition_, queries the database layer, binds the grid and refreshes the
''' report tables. The search panels, the two accounting helper controls and the load sequence all
''' change the filter state and then call Fill_Grid.
''' </summary>
Public Class AC_FrmReportGardeshAccountsInOneProject

    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Callers may overwrite these two public dates before showing the form, as
    ''' btnShowDaftarRozname_Click does for the form it opens; FormLoadEvents copies them into the
    ''' date pickers.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first Fill_Grid on load runs with the always-false condition "and (0=1)", so
    ''' the form opens with an empty grid until the user searches.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Project preset by the caller; FormLoadEvents assigns it to the project search control after
    ''' that control is loaded.
    ''' </summary>
    Public AC_Project_ID_ As Long = -1
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' SQL fragment that begins with "and", passed to the query as it stands; the search panels
    ''' replace it with their own clause text.
    ''' </summary>
    Private WhereCondition_ As String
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

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Escape first hides the floating search panel if it is open, so a second Escape is needed
        ' to close the form.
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
            Case Keys.Home
                ' The RowCount check stops MoveFirst/MoveLast from being called on an empty grid.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.[End]
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub
#End Region

#Region "SearchUserControl"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' The toolbar's search button only toggles ucWhere2; filtering happens when that panel
        ' raises Search_Click.
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' ucWhere2 is a pop-up panel, so it hides itself after applying its clause, while ucWhere1
        ' stays in place.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

    Private Sub btnShowDaftarRozname_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        ' All three guards are needed: an empty grid, no current row, or a negative RowIndex
        ' leaves no data row to read codes from.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Empty cells become "", which the new form receives as its account and project filters.
        Dim AC_AccountTree_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")
        Dim AC_Project_ID_C_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, "")

        ' The new form receives this form's date and document-number filters and mode, so it shows
        ' the same period limited to the selected row's account and project; it opens
        ' non-maximized and loads its data at once.
        Dim Frm As New AC_FrmReportDaftarRozname
        With Frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_AccountTree_ID_C_Filter_ = AC_AccountTree_ID_C
            .AC_Project_ID_C_Filter_ = AC_Project_ID_C_
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub AC_ucProjectLastLevelSearch1_SelectedProject_Changed() Handles AC_ucProjectLastLevelSearch1.SelectedProject_Changed
        Try
            ' Moves focus to the next control after a project is picked; any failure of SendKeys
            ' is ignored.
            SendKeys.Send("{TAB}")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the checkbox and both option buttons: everything is disabled first, then only the
    ''' group for the chosen mode is enabled. For example, with the checkbox cleared, neither the
    ''' dates nor the document numbers can be edited, whichever option is selected.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged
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
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

#Region "Form Functions"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        With Me.UcGridToolBar1
            ' Adding the current user's RowID gives each user a separate toolbar key, while the
            ' report name stays shared by all users.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        With Me.AC_ucProjectLastLevelSearch1
            ' The control is loaded before its ID is set, so the preset project is applied to a
            ' ready control.
            .UserControl_Load()
            .ID = AC_Project_ID_
        End With

        If IsLoadData_On_FormLoad_ = True Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If
        Me.UcFarsiDate1.Value = FarsiDate_1
        Me.UcFarsiDate2.Value = FarsiDate_2

        Fill_Grid()

        ' Reset after the first fill so later refreshes that do not come from a search panel show
        ' all rows.
        WhereCondition_ = "and (1=1)"
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        Dim Command As New ERP_DatabaseLayer.Accounting.AC_Reports
        ' A non-numeric or empty text box turns into -1 here.
        Dim DocNo1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' Both is used unless the filter checkbox is ticked; for example, with optDocNo selected
        ' but the box cleared, the mode stays Both, so the document numbers do not act as a
        ' filter.
        Dim DateOrDocNoMode As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.Both

        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                DateOrDocNoMode = ERP_Common.Enums.SearchDocs.ByDocNo
            ElseIf optFDate.Checked = True Then
                DateOrDocNoMode = ERP_Common.Enums.SearchDocs.ByDate
            End If
        End If

        ' The project filter is passed as the search control's FullRowCode, not as AC_Project_ID_.
        dt_ = Command.GardeshAccountsInOneProject(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, DateOrDocNoMode, AC_ucProjectLastLevelSearch1.FullRowCode, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()
    End Sub
    Private Sub Set_current_RowID()
    End Sub
    Private Sub SetFastReportDataTable()
        ' A copy is captioned so the grid's own table keeps its column headers; the query result
        ' must contain all eight named columns or the caption lines fail.
        Dim dt__ As DataTable = dt_.Copy
        With dt__.Columns
            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
        End With
        UcGridToolBar1.DataTableFastReport = dt__
        UcGridToolBar1.DataTableChart = dt__
        ' The parameter table is rebuilt on each fill so printed headers match the current
        ' filters.
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    Private Function ReportParameters() As DataTable
        ' This local table shadows the form-level dt_, so the grid data is not touched here.
        Dim dt_ As New DataTable
        Try
            With dt_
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
                .Columns("AccountParent_C").Caption = "کد پروژه"
                .Columns("AccountParent_N").Caption = "نام پروژه"
                ' Only the fields for the active mode are filled and the others are left empty.
                ' With the box ticked but neither option set, no row is added; any exception is
                ' swallowed and the table is returned as it stands.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", AC_ucProjectLastLevelSearch1.FullRowCode, AC_ucProjectLastLevelSearch1.FullRowName)
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, AC_ucProjectLastLevelSearch1.FullRowCode, AC_ucProjectLastLevelSearch1.FullRowName)
                    End If
                Else
                    .Rows.Add("", "", "", "", AC_ucProjectLastLevelSearch1.FullRowCode, AC_ucProjectLastLevelSearch1.FullRowName)
                End If
            End With
        Catch ex As Exception
        End Try
        Return dt_
    End Function
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style after the data is bound; a failure leaves the default
            ' look and does not stop the form from loading.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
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
#End Region

End Class
