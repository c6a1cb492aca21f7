' Shows, for one account tree node, the debit and credit turnover and balances of its floating
' accounts in a Janus grid. Fill_Grid reads the date range, the document number range, the filter
' mode and the chosen account. It passes them with WhereCondition_ to AC_Reports and keeps the
' result in dt_. It then binds dt_ to the grid and gives a captioned copy, plus a one-row
' parameter table, to the toolbar for reports and charts. The public fields are read only in
' FormLoadEvents, so callers set them before Show. A grid row can open AC_FrmReportDaftarRozname
' with the same filters.
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports WelmeviaLibrary

Public Class AC_FrmReportGardeshAccountFloatInOneAccount

    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Holds the last result of Fill_Grid; SetFastReportDataTable copies it for the toolbar.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Copied into UcFarsiDate1 and UcFarsiDate2 during Load; changing these later has no effect on
    ''' the controls.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' Chooses the first fill's condition: True gives "and (1=1)", False gives "and (0=1)", so the
    ''' form opens with an empty grid.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Given to the account search control as its ID during Load; -1 is the default.
    ''' </summary>
    Public AC_AccountTree_ID_ As Long = -1

#Region "Inputs Form Property"
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Every value this form assigns starts with "and", such as "and (1=1)". It is passed as the
    ''' last argument of the report query in Fill_Grid.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The first Escape only hides an open ucWhere2 panel; a second Escape closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The RowCount checks avoid moving the cursor on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub
#End Region

#Region "Search Command Button"
    ''' <summary>
    ''' The toolbar's search button only shows or hides the ucWhere2 panel; the search itself comes
    ''' from that panel's own event.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Same as ucWhere1, but the panel is hidden after the grid refills.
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

    ''' <summary>
    ''' Exits on an empty grid, on no current row, or on a negative RowIndex, so only a data row
    ''' opens the journal.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        If Me.GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If (IsNothing(GridEX1.CurrentRow) = True) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        ' Null cells become "", so the journal gets an empty filter instead of failing.
        Dim AC_AccountTree_ID_C_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")
        Dim AC_AccountFloat_ID_C_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value, "")
        Dim newFrm As AC_FrmReportDaftarRozname
        newFrm = New AC_FrmReportDaftarRozname()

        ' Copies this form's date, document number and filter-mode controls, so the journal opens
        ' with the same range. IsLoadData_On_FormLoad_ = True makes it load rows at once.
        With newFrm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_AccountTree_ID_C_Filter_ = AC_AccountTree_ID_C_
            .AC_AccountFloat_ID_C_Filter_ = AC_AccountFloat_ID_C_
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub AC_ucAccLastLevelSearch1_SelectedAccount_Changed() Handles AC_ucAccLastLevelSearch1.SelectedAccount_Changed
        Try
            ' Moves focus on after an account is picked; any SendKeys exception is ignored.
            SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Handles three controls. It disables both range groups first, then enables only the group
    ''' that matches the checked option, and only while the filter checkbox is checked. With the
    ''' checkbox cleared, both groups stay disabled.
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
    ''' Finishing either accounting helper control refills the grid with the current inputs.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

#Region "Load And Save GridEX_Settings and AccessForUsers"
    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' The search control is loaded and given its ID before Fill_Grid, because Fill_Grid reads
        ' its FullRowCode.
        With AC_ucAccLastLevelSearch1
            .UserControl_Load()
            .ID = AC_AccountTree_ID_
        End With
        ' "and (0=1)" is never true, so the first fill returns no rows unless loading was
        ' requested.
        If IsLoadData_On_FormLoad_ = True Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2
        Fill_Grid()
        ' Reset after the first fill, so later fills from the helper controls are not left empty.
        WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        Dim clsRep As New AC_Reports
        ' Text that is not numeric, including an empty box, becomes -1. For example, "abc" gives
        ' DocNo_1 = -1.
        Dim DocNo_1 As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim DocNo_2 As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        ' Stays All unless the filter checkbox is checked; then the checked option picks DocNumber
        ' or FDate. Both ranges are passed whatever the mode.
        Dim SearchDocs_ As Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.DocNumber
            ElseIf optFDate.Checked = True Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.FDate
            End If
        End If
        dt_ = clsRep.GardeshAccountFloatInOneAccountTree(UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                                         DocNo_1, DocNo_2, _
                                                         SearchDocs_, AC_ucAccLastLevelSearch1.FullRowCode, WhereCondition_)
        GridEX1.DataSource = dt_
        ' Run after each rebind so the report and chart data match the grid.
        SetFastReportDataTable()
    End Sub
    Private Sub Set_current_RowID()
    End Sub

    Private Sub SetFastReportDataTable()
        ' A copy, so that caption changes stay off the table bound to the grid. Each of the eight
        ' named columns must be in the query result, or setting its Caption fails.
        Dim dt_2Rep As DataTable = dt_.Copy()
        With dt_2Rep.Columns
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
        End With
        ' The same captioned copy feeds both the FastReport and the chart.
        UcGridToolBar1.DataTableFastReport = dt_2Rep
        UcGridToolBar1.DataTableChart = dt_2Rep

        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds a single row for the report header. The date columns are filled only in date mode and
    ''' the document columns only in number mode; both stay "" when the filter is off. The account
    ''' code and name are always filled.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        ' This local table has the same name as the form field dt_, so the grid's table is not
        ' touched.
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
                .Columns("AccountParent_C").Caption = "کد حساب"
                .Columns("AccountParent_N").Caption = "نام حساب"

                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                  "", "", _
                                    AC_ucAccLastLevelSearch1.FullRowCode, _
                                    AC_ucAccLastLevelSearch1.FullRowName)
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", _
                                  txtDocNo1.Text, txtDocNo2.Text, _
                                    AC_ucAccLastLevelSearch1.FullRowCode, _
                                    AC_ucAccLastLevelSearch1.FullRowName)
                    End If
                Else
                    .Rows.Add("", "", "", "", _
                                    AC_ucAccLastLevelSearch1.FullRowCode, _
                                    AC_ucAccLastLevelSearch1.FullRowName)
                End If
            End With
        Catch ex As Exception
        End Try
        Return dt_
    End Function
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style; a failure leaves the default look.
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
#End Region

End Class
