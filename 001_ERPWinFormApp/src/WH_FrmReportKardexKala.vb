' Shows a stock card report for one good: rows from the warehouse report layer, filtered by
' warehouse, good, technical number, and either a date range or receipt/issue number ranges, plus
' a where clause from two search controls. Fill_Grid is the single path that queries and rebinds
' the grid. It remembers the selected RowID before the query and finds it again afterwards. It
' also hands a trimmed, captioned copy of the result and a one-row parameter table to the toolbar
' for printing and charting. The selected good lives in CM_Good_ID_, which both the query and the
' technical-number lookup's filter read.
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.Warehouse
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Public Class WH_FrmReportKardexKala

#Region "Properties"
    ''' <summary>
    ''' RowID of the grid row selected before the last refill, or -1 when none was remembered.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Result of the last KardexKala call and the grid's data source; it keeps RowID, which the
    ''' reselect step in Fill_Grid needs.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Selected good, or -1 when none is chosen; passed to the query and baked into the
    ''' technical-number lookup's where clause.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1
    ''' <summary>
    ''' Read only by FormLoadEvents, so it must be set before the form is shown.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' FormLoadEvents overwrites the backing field, so a value set before loading does not reach
    ''' the first fill; a value set afterwards applies at the next Fill_Grid.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region "Form Event Handler"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Insert and F2 are caught but do nothing; F3 opens the view only while the toolbar shows
        ' that button.
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first dismisses the floating search panel; only a second Escape closes
                ' the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert, Keys.F2

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    Call UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub
#End Region

#Region "GridEx Event Handler"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Guarded by RowCount so Home/End on an empty grid do not try to move.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Unlike F3, double-click does not check whether the view button is visible.
        Call UcGridToolBar1_View_Click()
    End Sub
#End Region

#Region "UcGridToolBar Event Handler"
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Call ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' ucWhere2 is the floating search panel toggled from the toolbar; ucWhere1 is the docked
        ' one.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
#End Region

#Region "ucWhere Event Handler"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere1.Search_Click
        ' Both search controls replace the whole stored condition, so the last search wins rather
        ' than combining with the previous one.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "Filter Sub"
    ''' <summary>
    ''' Shared by the filter checkbox and both option buttons. It disables every date and number
    ''' control, then re-enables just the group the checked option selects. With the checkbox
    ''' cleared, both groups stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, optFDate.CheckedChanged, optDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        txtDocNo3.Enabled = False
        txtDocNo4.Enabled = False

        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblDocNo3.Enabled = False
        lblDocNo4.Enabled = False

        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            txtDocNo3.Enabled = True
            txtDocNo4.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            lblDocNo3.Enabled = True
            lblDocNo4.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub
#End Region

#Region "Sub Form Sub"
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using frm As New CM_FrmReturnGood
            With frm
                ' Modal picker; the good is changed only when the user confirms a selection, so
                ' cancelling keeps the previous good.
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                If (.IsSelected = True) Then
                    CM_Good_ID_ = .ReturnRowID
                    Call ShowSelectedGood_Info()
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        ' Resetting to -1 also makes the technical-number lookup filter on CM_Good_ID = -1 once it
        ' is reconfigured below.
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""
        ' The chosen technical number belongs to the removed good, so it is cleared before the
        ' lookup's filter is rebuilt.
        Me.ucfCM_GoodTechnicalNoH.ID = -1
        Call Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub
#End Region

#Region "Form Logic"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        ' The lookups are configured before the first Fill_Grid, which reads their ReturnId
        ' values.
        Call Set_ucf_Properties_ucfWH_Warehouse()
        Call Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With UcGridToolBar1
            ' Appending the current user's RowID makes the toolbar's saved settings per user,
            ' while the report name stays per form.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        ' 0=1 is never true. The first fill, before any search, is therefore filtered by a
        ' condition no row can meet.
        WhereCondition_ = "and (0=1)"
        ' Both dates start at today's date string, so switching to the date filter defaults to a
        ' one-day range.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With Me.ucfWH_Warehouse
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim sWhere As String = ""
            ' Limits warehouses to the current company; the clause is rebuilt from the global
            ' company info each time this runs.
            sWhere &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = sWhere
        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With Me.ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim sWhere As String = ""
            sWhere &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            ' Technical numbers are limited to the selected good, so this must be rerun whenever
            ' CM_Good_ID_ changes. ShowSelectedGood_Info and the remove button both do that.
            sWhere &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = sWhere
        End With
    End Sub
    Public Sub Fill_Grid()
        ' Captured before rebinding, because replacing the data source resets the grid's current
        ' row.
        Call Set_current_RowID()

        Dim SearchDoc As ERP_Common.Enums.SearchDocs
        Dim DocNo1 As Int64
        Dim DocNo2 As Int64
        Dim DocNo3 As Int64
        Dim DocNo4 As Int64

        Dim objWH As New ERP_DatabaseLayer.Warehouse.WH_Reports

        ' Empty or non-numeric boxes become -1 through the fallback argument, e.g. a blank
        ' txtDocNo2 gives DocNo2 = -1.
        DocNo1 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        DocNo2 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        DocNo3 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo3.Text, -1))
        DocNo4 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo4.Text, -1))

        ' Starts as All and changes only when the filter checkbox is checked. If it is checked
        ' with neither option selected, All is kept.
        SearchDoc = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDoc = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked = True Then
                SearchDoc = ERP_Common.Enums.SearchDocs.fDate
            End If
        End If
        ' All inputs are passed regardless of SearchDoc; dates and numbers are sent even when the
        ' mode ignores them.
        dt_ = objWH.KardexKala( _
                                ucfWH_Warehouse.ReturnId, _
                                CM_Good_ID_, _
                                ucfCM_GoodTechnicalNoH.ReturnId, _
                                UcFarsiDate1.Value, _
                                UcFarsiDate2.Value, _
                                DocNo1, _
                                DocNo2, _
                                DocNo3, _
                                DocNo4, _
                                SearchDoc, _
                                Me.WhereCondition_)
        GridEX1.DataSource = dt_
        Call SetFastReportDataTable()
        ' Reselects the remembered row by RowID; when current_RowID is -1 or that row is gone,
        ' nothing matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Each guard leaves current_RowID at -1, so an empty grid or no current row means nothing
        ' is reselected.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    Private Sub SetFastReportDataTable()
        ' A copy is trimmed so the grid's own table keeps RowID and SortType. Remove throws if the
        ' query result lacks either column.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("SortType")
        End With

        ' Columns are looked up by name, so each of these columns must exist in the KardexKala
        ' result.
        dt.Columns("DocNo").Caption = "شماره"
        dt.Columns("FDate").Caption = "تاریخ"
        dt.Columns("WH_Warehouse_ID_N").Caption = "انبار"
        dt.Columns("WH_Fix_DocHType_ID_N").Caption = "نوع رسید/حواله"
        dt.Columns("Quantity_Input").Caption = "مقدار وارده"
        dt.Columns("Quantity_Output").Caption = "مقدار صادره"
        dt.Columns("CM_MeasureUnit_ID_N").Caption = "واحد"
        dt.Columns("UnitPrice").Caption = "بهای واحد"
        dt.Columns("TotalPrice").Caption = "جمع مبلغ"
        dt.Columns("Quantity_Claculated").Caption = "مقدار بر اساس واحد جزء"
        dt.Columns("CM_MeasureUnit_ID_Main_N").Caption = "واحد جزء"
        dt.Columns("RowDesc").Caption = "توضیحات"

        ' The same trimmed table feeds both the print report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        ' Rebuilt on every fill so the printed header matches the filters that produced the rows.
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    Private Function ReportParameters() As DataTable
        ' One row with ten columns in the order they are added below; Rows.Add fills them
        ' positionally.
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")

                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("DocNo_3")
                .Columns.Add("DocNo_4")

                .Columns.Add("WH_Warehouse_N")
                .Columns.Add("Barcode")
                .Columns.Add("CM_Good_ID_N")
                .Columns.Add("TechnicalNo")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"

                .Columns("DocNo_1").Caption = "از شماره رسید"
                .Columns("DocNo_2").Caption = "تا شماره رسید"
                .Columns("DocNo_3").Caption = "از شماره حواله"
                .Columns("DocNo_4").Caption = "تا شماره حواله"

                .Columns("WH_Warehouse_N").Caption = "نام انبار"
                .Columns("Barcode").Caption = "بارکد کالا"
                .Columns("CM_Good_ID_N").Caption = "نام کالا"
                .Columns("TechnicalNo").Caption = "شماره فنی"

                ' Mirrors the SearchDoc choice in Fill_Grid: only the active filter's fields are
                ' filled and the others are blank. With the checkbox checked and neither option
                ' selected, no row is added.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value _
                                  , UcFarsiDate2.Value _
                                  , "" _
                                  , "" _
                                  , "" _
                                  , "" _
                                  , Me.ucfWH_Warehouse.ReturnDesc _
                                  , Me.txtBarcode.Text _
                                  , Me.txtCM_Good_ID_N.Text _
                                  , Me.ucfCM_GoodTechnicalNoH.ReturnDesc)
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("" _
                                  , "" _
                                  , txtDocNo1.Text _
                                  , txtDocNo2.Text _
                                  , txtDocNo3.Text _
                                  , txtDocNo4.Text _
                                  , Me.ucfWH_Warehouse.ReturnDesc _
                                  , Me.txtBarcode.Text _
                                  , Me.txtCM_Good_ID_N.Text _
                                  , Me.ucfCM_GoodTechnicalNoH.ReturnDesc)
                    End If
                Else
                    .Rows.Add("" _
                              , "" _
                              , "" _
                              , "" _
                              , "" _
                              , "" _
                              , Me.ucfWH_Warehouse.ReturnDesc _
                              , Me.txtBarcode.Text _
                              , Me.txtCM_Good_ID_N.Text _
                              , Me.ucfCM_GoodTechnicalNoH.ReturnDesc)
                End If
            End With
        Catch ex As Exception

        End Try
        Return dt
    End Function
    Private Sub ShowViewForm()
    End Sub
    Private Sub ShowBarcode()
        Try
            Dim obj As New CM_GoodCodes
            ' Fills the barcode box for CM_Good_ID_; any error from the lookup leaves the box
            ' unchanged.
            txtBarcode.Text = obj.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ShowSelectedGood_Info()
        Dim dt As DataTable
        Try
            ' The previous technical number may not belong to the new good, so it is reset before
            ' the filter is rebuilt for CM_Good_ID_.
            Me.ucfCM_GoodTechnicalNoH.ID = -1
            Call Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            Call ShowBarcode()

            Dim obj As New CM_Good
            dt = obj.Select_By_RowID(CM_Good_ID_)
            ' The name is taken from the first row only; with no rows the previous name stays in
            ' the box.
            If (dt.Rows.Count > 0) Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception
            ' On any failure only the name is cleared; the barcode and technical-number steps
            ' above may already have run.
            txtCM_Good_ID_N.Text = ""
        End Try
    End Sub
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style after the first fill and after the toolbar has loaded,
            ' at the end of FormLoadEvents.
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
