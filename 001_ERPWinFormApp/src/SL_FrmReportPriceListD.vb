' Shows a price-list detail report in a grid and lets the user drill into the header record behind
' a row. Filter controls (sale centre, void state, a date or document-number range, good category,
' a chosen good and its technical number) plus a free-form where clause feed Fill_Grid, which
' queries SL_Reports.SL_PriceListD, binds the result and rebuilds the tables the grid toolbar uses
' for reports and charts. The chosen good lives in CM_Good_ID_, which also scopes the
' technical-number lookup, so every change to it must be followed by re-scoping that lookup. Load
' wires the lookups and toolbar before the first fill; closing the form saves settings.
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Public Class SL_FrmReportPriceListD
#Region "Properties"

    ''' <summary>
    ''' RowID of the row selected before a refill, so Fill_Grid can select the same row again
    ''' afterwards; -1 when none was selected.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last query result bound to GridEX1; report tables are built from a copy of it, so the grid
    ''' keeps its RowID column.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' ID of the good chosen in the selection dialog, or -1 when no good is chosen.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1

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
#Region "Form Event Handlers"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first closes the floating search panel if it is open, and closes the form only when
    ''' the panel is already hidden. Insert and F2 do nothing, and F3 opens the view only when the
    ''' toolbar's view button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert, Keys.F2
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()
        End Select
    End Sub
#End Region
#Region "Grid Event Handlers"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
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
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub
#End Region
#Region "ThisForm Control Event Handlers"
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' ucWhere1 and ucWhere2 both replace the free-form condition and refill the grid. Only
    ''' ucWhere2, the panel toggled from the toolbar, is hidden after its search.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region
#Region "optFilter Event Handlers"

    ''' <summary>
    ''' Shared by both range options and the enabling checkbox. It disables every range control
    ''' first, then enables and focuses only the pair matching the selected option, and only while
    ''' the checkbox is ticked.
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

        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub

#End Region
#Region "Select Good And RecipeH Button Event Handlers"

    ''' <summary>
    ''' Opens the good picker modally with FilterGoods_ set to نمایش_همه. The Using block disposes
    ''' the dialog once it returns. The stored good changes only when the user actually selected
    ''' one.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click

        Try
            Using RetForm As New CM_FrmReturnGood()
            With RetForm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                If .IsSelected Then
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the chosen good and its displayed barcode and name, resets the technical-number
    ''' lookup, and re-scopes that lookup to CM_Good_ID = -1 so it no longer lists the old good's
    ''' numbers.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""
        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub


#End Region
#Region "Other SubRoutines and Functions"
    ''' <summary>
    ''' Order matters: the lookups are scoped and the void combo set to index 0 before the first
    ''' Fill_Grid, because Fill_Grid reads their values. Grid styling is applied last, after the
    ''' grid has data.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_GoodCategory()
        Set_ucf_Properties_ucfSL_SaleCenter()
        cboIsVoid.SelectedIndex = 0

        With UcGridToolBar1
            ' The toolbar key combines the form name with the current user's RowID, so each user
            ' gets a separate toolbar identity on this form, while report layouts are keyed by
            ' form name alone.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' Starts with the clause "and (0=1)", which no row satisfies. It is passed to every
        ' Fill_Grid until a ucWhere search replaces it.
        WhereCondition_ = ("and (0=1)")

        ' Both pickers get the same FarsiDate.strFarsiDate value, so a date range starts as a
        ' single day.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Limits the technical-number lookup to the current company and the chosen good. For example,
    ''' company 3 and good 15 give "(GN_Company_ID = 3) AND (CM_Good_ID = 15)". The good ID is
    ''' copied into the string when this runs, so it must be called again whenever CM_Good_ID_
    ''' changes.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            Dim strWhere As String
            .ConnectionString = CnString
            strWhere = ""
            strWhere &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            strWhere &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = strWhere
        End With

    End Sub
    ''' <summary>
    ''' Limits the category lookup to rows of the current company.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            Dim strWhere As String
            .ConnectionString = CnString
            strWhere = ""
            strWhere &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
        End With

    End Sub
    ''' <summary>
    ''' Limits the sale-centre lookup to rows of the current company.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            Dim strWhere As String
            .ConnectionString = CnString
            strWhere = ""
            strWhere &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
        End With

    End Sub
    ''' <summary>
    ''' Remembers the selected row, runs the report query with every filter, binds the result,
    ''' refreshes the toolbar's report and chart tables, then searches the new data for the
    ''' remembered RowID. This keeps the selection on the same record across refreshes.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim O_Obj As New ERP_DatabaseLayer.Sale.SL_Reports

        ' Both document-number bounds are parsed with -1 as the default. They are passed even when
        ' the search is not by document number; the search mode tells the query which range to
        ' use.
        Dim DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' The search mode stays All unless the range checkbox is ticked; then the selected option
        ' picks document-number or date search.
        Dim enuSearchDocs_ As SearchDocs = SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked = True Then
                enuSearchDocs_ = SearchDocs.ByDocNo
            ElseIf optFDate.Checked = True Then
                enuSearchDocs_ = SearchDocs.ByFDate
            End If
        End If


        ' The combo index maps 0, 1 and 2 to False_, True_ and All. Any other index leaves the
        ' enum at its default value.
        Dim enuBolThreeState__ As BolThreeState = Nothing
        Select Case cboIsVoid.SelectedIndex
            Case 0 'اعلاميه هاي معتبر
                enuBolThreeState__ = BolThreeState.False_
            Case 1 'اعلاميه هاي ابطال شده
                enuBolThreeState__ = BolThreeState.True_
            Case 2 'نمايش همه
                enuBolThreeState__ = BolThreeState.All
        End Select

        dt_ = O_Obj.SL_PriceListD(ucfSL_SaleCenter.ReturnId, enuBolThreeState__, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, enuSearchDocs_, ucfCM_GoodCategory.ReturnId, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, WhereCondition_)
        GridEX1.DataSource = dt_



        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Starts at -1 so that any failed guard leaves "no selection"; otherwise it reads the current
    ''' row's RowID, with -1 as the default.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1), Int64)
    End Sub
    ''' <summary>
    ''' Works on a copy so that removing RowID and renaming captions does not change the grid's own
    ''' table. Every column named here must be present in the query result:
    ''' DataColumnCollection.Remove throws for a missing column, and Item returns Nothing, so
    ''' setting its Caption throws.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Item("QuantityFrom").Caption = "از مقدار"
            .Item("QuantityTo").Caption = "تا مقدار"
            .Item("UnitPrice").Caption = "بهای فروش واحد"
            .Item("RowDesc").Caption = "شرح آیتم"
            .Item("Barcode").Caption = "بارکد کالا"
            .Item("CM_Good_ID_N").Caption = "نام کالا"
            .Item("CM_MeasureUnit_ID_N").Caption = "واحد"
            .Item("TechnicalNo").Caption = "شماره فنی"
            .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
            .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"

            .Item("DocNo").Caption = "شماره اعلامیه"
            .Item("FDate").Caption = "تاریخ اعلامیه"
            .Item("FDateStart").Caption = "تاریخ شروع"
            .Item("IsVoid").Caption = "ابطال شد"

            .Item("PLH_RowDesc").Caption = "شرح اعلامیه"
            .Item("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
            .Item("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"

        End With

        ' The same captioned copy feeds both the report and the chart, and a new one-row parameter
        ' table is built on each refresh.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds a one-row table describing the active filters for the report header. Rows.Add is
    ''' positional, so the values must keep the column order declared above. The range columns are
    ''' filled only for the active search mode and are empty strings otherwise, matching the mode
    ''' chosen in Fill_Grid.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("Barcode")
                .Columns.Add("CM_Good_ID_N")
                .Columns.Add("TechnicalNo")
                .Columns.Add("CM_GoodCategory_ID_C")
                .Columns.Add("CM_GoodCategory_ID_N")
                .Columns.Add("SL_SaleCenter_ID_C")
                .Columns.Add("SL_SaleCenter_ID_N")
                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"
                .Columns.Item("Barcode").Caption = "بارکد کالا"
                .Columns.Item("CM_Good_ID_N").Caption = "نام کالا"
                .Columns.Item("TechnicalNo").Caption = "شماره فنی"
                .Columns.Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
                .Columns.Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
                .Columns.Item("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
                .Columns.Item("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"

                ' If the checkbox is ticked but neither option is checked, no branch matches and
                ' the table is returned with no row.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add( _
                            UcFarsiDate1.Value, _
                            UcFarsiDate2.Value, _
                            "", _
                            "", _
                            txtBarcode.Text, _
                            txtCM_Good_ID_N.Text, _
                            ucfCM_GoodTechnicalNoH.ReturnDesc, _
                            ucfCM_GoodCategory.ReturnCode, _
                            ucfCM_GoodCategory.ReturnDesc, _
                            ucfSL_SaleCenter.ReturnCode, _
                            ucfSL_SaleCenter.ReturnDesc _
                               )
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add( _
                            "", _
                            "", _
                            txtDocNo1.Text, _
                            txtDocNo2.Text, _
                            txtBarcode.Text, _
                            txtCM_Good_ID_N.Text, _
                            ucfCM_GoodTechnicalNoH.ReturnDesc, _
                            ucfCM_GoodCategory.ReturnCode, _
                            ucfCM_GoodCategory.ReturnDesc, _
                            ucfSL_SaleCenter.ReturnCode, _
                            ucfSL_SaleCenter.ReturnDesc _
                               )
                    End If
                Else
                    .Rows.Add( _
                        "", _
                        "", _
                        "", _
                        "", _
                        txtBarcode.Text, _
                        txtCM_Good_ID_N.Text, _
                        ucfCM_GoodTechnicalNoH.ReturnDesc, _
                        ucfCM_GoodCategory.ReturnCode, _
                        ucfCM_GoodCategory.ReturnDesc, _
                        ucfSL_SaleCenter.ReturnCode, _
                        ucfSL_SaleCenter.ReturnDesc _
                           )
                End If


            End With
        Catch ex As Exception
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Needs a selected data row. It maps the detail row's RowID to its header ID through
    ''' SL_PriceListD.Get_SL_PriceListH_ID, then opens the header form non-modally in View mode,
    ''' with this form passed as CalledForm_.
    ''' </summary>
    Private Sub ShowViewForm()
        If CBool(GridEX1.RowCount) = False Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim FrmNewPriceListH_ As SL_FrmNewPriceListH
        Dim SL_PriceListD_ As ERP_DatabaseLayer.Sale.SL_PriceListD

        Dim PriceListD_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1)

        SL_PriceListD_ = New ERP_DatabaseLayer.Sale.SL_PriceListD

        Dim RowID_H As Int64 = SL_PriceListD_.Get_SL_PriceListH_ID(PriceListD_ID)
        FrmNewPriceListH_ = New SL_FrmNewPriceListH()
        With FrmNewPriceListH_
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = RowID_H
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Looks up the barcode of the good stored in CM_Good_ID_ and shows it; any exception is caught
    ''' and the text is left as it was.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim O_CM_GoodCodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = O_CM_GoodCodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Called after a new good is chosen. It first clears and re-scopes the technical-number
    ''' lookup, whose previous value belonged to the old good, then shows the new good's barcode and
    ''' the RowName of the first row returned for its ID.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try

            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            ShowBarcode()

            Dim O_CM_Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dt As DataTable = O_CM_Good.Select_By_RowID(CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Applies the shared grid style from ClsGeneral.SetDatagridviewStyle to GridEX1; called last
    ''' in FormLoadEvents.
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

#End Region

End Class
