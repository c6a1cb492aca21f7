' This form is a filterable report of warehouse output document detail rows. FormLoadEvents scopes
' every lookup control to the current company, then runs a first Fill_Grid that returns no rows.
' Each search gathers the lookup IDs, the date or document-number range, the picked good and the
' picked personnel record, and passes them with WhereCondition_ to WH_Reports.WH_OutputDocD. The
' result is bound to GridEX1, and a captioned copy plus a one-row filter summary go to
' UcGridToolBar1 for printing and charting. F3, a row double-click or the toolbar View button
' opens the header document of the focused row in view mode.
Imports ERP_Common.Enums

Public Class WH_FrmReportOutputDocD

    ''' <summary>
    ''' ۲۱ آذر ۱۳۹۱ - مقدار رکوردی که فوکوس روی آن قرار دارد
    ''' </summary>
    ''' <remarks></remarks>
    Private current_RowID As Int64 = -1

    ''' <summary>
    ''' آخرین اطلاعات پر شده در فرم
    ''' </summary>
    ''' <remarks></remarks>
    Private dt_ As New DataTable

    ''' <summary>
    ''' 1393-6-7
    ''' </summary>
    ''' <remarks></remarks>
    Private CM_Good_ID_ As Int64 = -1

    ''' <summary>
    ''' 1393-6-9
    ''' </summary>
    ''' <remarks></remarks>
    Private GN_Person_GN_Fix_PersonType_ID_ As Int64 = -1

    ''' <summary>
    ''' 1393-3-23 - متغیری که تعیین کننده این است که فرم به صورت تمام صفحه باز شود یا خیر
    ''' </summary>
    ''' <remarks></remarks>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' 1393-6-21 - شرط اضافی دیگری که ممکن است از فرم دیگر به فرم فعلی ارسال شده باشد.
    ''' </summary>
    ''' <remarks></remarks>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Setting this property only stores the text. The grid changes only on the next Fill_Grid.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region "Form and Controls Events"
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing the form goes through SaveSettings, which pairs with LoadSettings in
        ' FormLoadEvents.
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All setup runs through FormLoadEvents, so the controls and the first grid fill are ready
        ' before the form is shown.
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Form-level shortcuts. A form's KeyDown only sees keys from focused child controls when
    ''' KeyPreview is on. Escape works in two steps: if the floating search panel ucWhere2 is open,
    ''' the first press only hides it, and a second press closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3 'استعلام
                ' F3 acts only while the toolbar shows its View button, so hiding that button for
                ' a user also turns off this shortcut.
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Home and End are checked against RowCount so an empty grid is never asked to
                ' move.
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
        ' A double-click goes through the same handler as the toolbar View button and F3, so all
        ' three open the document through ShowViewForm.
        UcGridToolBar1_View_Click()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

#Region "Search"

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        '------------------
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
        '-----
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' ucWhere1 replaces the stored condition and refills at once. Unlike ucWhere2, this panel
        ' stays visible.
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' The grid is refilled with the new condition before the floating panel is hidden.
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        '-----------------------------
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True

            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True

            txtDocNo1.Focus()
        End If
        '----------------------------
    End Sub

    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        '-------------------------------------
        Try
            ' The picker is opened modally with the show-all filter. Only a confirmed selection
            ' (IsSelected) changes CM_Good_ID_, and then ShowSelectedGood_Info refreshes the
            ' dependent fields. Using disposes the dialog afterwards.
            Using Frm As New CM_FrmReturnGood
            With Frm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                If .IsSelected Then
                    Me.CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
        '------------------------------
    End Sub

    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        '-----------------------------------------
        Me.CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""
        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        '------------------------------------------
    End Sub

    Private Sub ucfHO_OrganizationChart_selectedID_Changed() Handles ucfHO_OrganizationChart.selectedID_Changed
        '-----------------------------------------------------------------
        Me.GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
        '---------------------------------------------------------------
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType.Click
        '---------------------------------------------------------------------
        Try
            Using Frm As New GN_FrmReturnPerson_PersonType
            With Frm
                ' The picker is restricted to the Personal person type.
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Personal 'پرسنل
                ' A lookup value of -1 (nothing selected) is passed to the picker as -2. Any other
                ' unit ID passes through unchanged.
                .HO_OrganizationChart_ID_ = IIf(ucfHO_OrganizationChart.ReturnId = -1, -2, ucfHO_OrganizationChart.ReturnId) 'Not Set
                .ShowDialog()
                If .IsSelected Then
                    ' After a confirmed pick, the row code and name are read back through
                    ' GN_Person_GN_Fix_PersonType for display. ReportParameters later copies them
                    ' into the report header row.
                    Me.GN_Person_GN_Fix_PersonType_ID_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode.Text = obj.Get_RowCode(Me.GN_Person_GN_Fix_PersonType_ID_)
                    txtGN_Person_ID_N.Text = obj.Get_GN_Person_ID_N(Me.GN_Person_GN_Fix_PersonType_ID_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
        '------------------------------------
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType.Click
        '-----------------------------------------------------------------------------
        Me.GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
        '----------------------------------------------------------------------------
    End Sub

#End Region

#End Region

#Region "Functions"

    Private Sub FormLoadEvents()
        '--------------------------
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfCM_GoodCategory()
        Set_ucf_Properties_ucfWH_Fix_OutputDocHType()
        Set_ucf_Properties_ucfWH_Fix_OutputDocHDestination()
        Set_ucf_Properties_ucfWH_Warehouse_ID_To()
        Set_ucf_Properties_ucfHO_OrganizationChart()
        With UcGridToolBar1
            ' The toolbar key joins the form name and the current user's RowID. For example, user
            ' 12 gives "WH_FrmReportOutputDocD12", which keeps a separate key per user.
            ' UniqNameReport uses the form name alone, so every user shares it.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        ' 0=1 is never true, so the first Fill_Grid returns an empty table with the full column
        ' set. The grid and report captions are ready before the user searches.
        Me.WhereCondition_ = "and (0=1)" 'اگر فرمی فیلتر برای إبتدا نداشته باشد یک شرط در اینجا نوشته می شود که نمایش رکورد در ابتدا را قطع میکند.

        ' Both range ends start on the current Farsi date, so a date search with no edits covers
        ' just one day.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Call Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
        '----------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        '--------------------------------------------------------------------------
        With ucfWH_Warehouse
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim strWhere As String = ""
            ' With company RowID 3 the clause becomes "(GN_Company_ID = 3) " followed by a line
            ' break. The same company filter is built for every lookup except the two fixed-type
            ' lookups.
            strWhere = strWhere & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
        End With
        '----------------------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        '--------------------------------------------------------------------------
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere = strWhere & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            ' The technical-number lookup only offers rows of the chosen good. This method must
            ' run again each time CM_Good_ID_ changes, which ShowSelectedGood_Info and
            ' btnRemove_CM_Good_Click both do.
            strWhere = strWhere & "AND (CM_Good_ID = " & Me.CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = strWhere
        End With
        '----------------------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfGN_Person()
        '--------------------------------------------------------------------------
        With ucfGN_Person
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere = strWhere & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
        End With
        '----------------------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        '--------------------------------------------------------------------------
        With ucfCM_GoodCategory
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere = strWhere & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
        End With
        '----------------------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Fix_OutputDocHType()
        '--------------------------------------------------------------------------
        With ucfWH_Fix_OutputDocHType
            .ConnectionString = ERP_Common.PublicVariables.CnString
            ' The output-document type list has no company column filter, so its where clause
            ' stays empty.
            Dim strWhere As String = ""
            .WhereClause = strWhere
        End With
        '----------------------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Fix_OutputDocHDestination()
        '--------------------------------------------------------------------------
        With ucfWH_Fix_OutputDocHDestination
            .ConnectionString = ERP_Common.PublicVariables.CnString
            ' The destination list likewise gets an empty where clause.
            Dim strWhere As String = ""
            .WhereClause = strWhere
        End With
        '----------------------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Warehouse_ID_To()
        '--------------------------------------------------------------------------
        With ucfWH_Warehouse_ID_To
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere = strWhere & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
        End With
        '----------------------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        '--------------------------------------------------------------------------
        With ucfHO_OrganizationChart
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere = strWhere & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
        End With
        '----------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Rebuilds the report. It remembers the focused RowID, works out the range mode, queries with
    ''' every filter, rebinds, refreshes the report tables and then restores the focus. The filter
    ''' text is read only when this runs, so editing a control without searching changes nothing.
    ''' </summary>
    Public Sub Fill_Grid()
        '-------------------------------
        'current_RowID با این روش با درصد یا گروه بندی مشکل پیدا نمی کند چون کل رکوردهای آپدیت شده در اینجا موجود نمی باشند
        Call Set_current_RowID()
        Dim obj As New ERP_DatabaseLayer.Warehouse.WH_Reports
        ' Both number fields and both dates are always sent. DateOrDocNo_ tells the data layer
        ' which range, if any, applies. Text that is not a number is read with -1 as the default
        ' value.
        Dim FdocNo_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1D)
        Dim TdocNo_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1D)
        ' The mode stays All when the checkbox is off, and also when it is on but neither option
        ' is checked.
        Dim DateOrDocNo_ As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                DateOrDocNo_ = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                DateOrDocNo_ = ERP_Common.Enums.SearchDocs.[Date]
            End If
        End If
        Me.dt_ = obj.WH_OutputDocD(ucfWH_Warehouse.ReturnId, _
                                   ucfGN_Person.ReturnId, _
                                   ucfWH_Warehouse_ID_To.ReturnId, _
                                   UcFarsiDate1.Value, _
                                   UcFarsiDate2.Value, _
                                   FdocNo_, _
                                   TdocNo_, _
                                   DateOrDocNo_, _
                                   ucfCM_GoodCategory.ReturnId, _
                                   Me.CM_Good_ID_, _
                                   ucfCM_GoodTechnicalNoH.ReturnId, _
                                   ucfWH_Fix_OutputDocHType.ReturnId, _
                                   ucfWH_Fix_OutputDocHDestination.ReturnId, _
                                   ucfHO_OrganizationChart.ReturnId, _
                                   Me.GN_Person_GN_Fix_PersonType_ID_, _
                                   Me.WhereCondition_)
        ' Rebinding drops the grid's current position, which is why Set_current_RowID ran first.
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Looks in the RowID column for the remembered ID to refocus that record in the new
        ' result.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)
        '--------------------------------------------
    End Sub

    Private Sub Set_current_RowID()
        '-------------------------------------------------------------
        ' می خواهیم بفهمیم که در حال حاضر کدام کد عددی از سطر جاری
        ' انتخاب شده است
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
        '--------------------------------------------------------------
    End Sub

    Private Sub SetFastReportDataTable()
        ' Fast Report
        ' جدول جهت چاپ به وسیله فست ریپورت و نمودار
        ' باید توسط این متد پر شود
        '-----------------------------------------------------------------
        Dim dt As DataTable = Me.dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Item("Quantity").Caption = "مقدار"
            .Item("Quantity_Claculated").Caption = "مقدار بر اساس واحد جزء"
            .Item("UnitPrice").Caption = "بهای واحد"
            .Item("TotalPrice").Caption = "جمع مبلغ"
            .Item("RowDesc").Caption = "شرح آیتم"
            .Item("Barcode").Caption = "بارکد کالا"
            .Item("CM_Good_ID_N").Caption = "نام کالا"
            .Item("CM_MeasureUnit_ID_N").Caption = "واحد"
            .Item("CM_MeasureUnit_ID_Main_N").Caption = "واحد جزء"
            .Item("TechnicalNo").Caption = "شماره فنی"
            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("ODH_RowDesc").Caption = "شرح حواله"
            .Item("WH_Fix_OutputDocHType_ID_N").Caption = "نوع حواله"
            .Item("WH_Warehouse_ID_N").Caption = "انبار"
            .Item("SC_GN_Person_ID_N").Caption = "انباردار"
            .Item("WH_Fix_OutputDocHDestination_ID_N").Caption = "مقصد حواله"
            .Item("GN_Person_ID_C").Caption = "کد شخص تحویل گیرنده"
            .Item("GN_Person_ID_N").Caption = "نام شخص تحویل گیرنده"
            .Item("HO_OrganizationChart_ID_C").Caption = "کد واحد تحویل گیرنده"
            .Item("HO_OrganizationChart_ID_N").Caption = "نام واحد تحویل گیرنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_C").Caption = "کد پرسنل تحویل گیرنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_N").Caption = "نام پرسنل تحویل گیرنده"
            .Item("WH_Warehouse_ID_To_N").Caption = "انتقال به انبار"
            .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
            .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
            .Item("Count_DocD").Caption = "تعداد اجزاء"
        End With
        ' The report and the chart receive the same captioned table, and the parameters table is
        ' rebuilt from the current control values.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
        '-----------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Builds a one-row table that records the active filters for the printed report header. Each
    ''' value is a string, and values are given by position, so the Rows.Add argument order must
    ''' match the Columns.Add order.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        '-----------------------------------------------------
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
                .Columns.Add("GN_Person_ID_C")
                .Columns.Add("GN_Person_ID_N")
                .Columns.Add("CM_GoodCategory_ID_C")
                .Columns.Add("CM_GoodCategory_ID_N")
                .Columns.Add("WH_Warehouse_N")
                .Columns.Add("WH_Fix_OutputDocHType_ID_N")
                .Columns.Add("WH_Fix_OutputDocHDestination_ID_N")
                .Columns.Add("WH_Warehouse_ID_To_N")
                .Columns.Add("HO_OrganizationChart_ID_C")
                .Columns.Add("HO_OrganizationChart_ID_N")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره رسید"
                .Columns("DocNo_2").Caption = "تا شماره رسید"
                .Columns("Barcode").Caption = "بارکد کالا"
                .Columns("CM_Good_ID_N").Caption = "نام کالا"
                .Columns("TechnicalNo").Caption = "شماره فنی"
                .Columns("GN_Person_ID_C").Caption = "کد شخص تحویل گیرنده"
                .Columns("GN_Person_ID_N").Caption = "نام شخص تحویل گیرنده"
                .Columns("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
                .Columns("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
                .Columns("WH_Warehouse_N").Caption = "نام انبار"
                .Columns("WH_Fix_OutputDocHType_ID_N").Caption = "نوع حواله"
                .Columns("WH_Fix_OutputDocHDestination_ID_N").Caption = "مقصد حواله"
                .Columns("WH_Warehouse_ID_To_N").Caption = "انتقال به انبار"
                .Columns("HO_OrganizationChart_ID_C").Caption = "کد واحد تحویل گیرنده"
                .Columns("HO_OrganizationChart_ID_N").Caption = "نام واحد تحویل گیرنده"
                .Columns("GN_Person_GN_Fix_PersonType_ID_C").Caption = "کد پرسنل تحویل گیرنده"
                .Columns("GN_Person_GN_Fix_PersonType_ID_N").Caption = "نام پرسنل تحویل گیرنده"
                ' The three branches differ only in the first four values. For example, with the
                ' checkbox on, optDocNo checked and "100" to "150" entered, the row begins "", "",
                ' "100", "150". If the checkbox is on but no option is checked, no row is added
                ' and the table is returned empty.
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, _
                                  UcFarsiDate2.Value, _
                                  "", _
                                  "", _
                                  txtBarcode.Text, _
                                  txtCM_Good_ID_N.Text, _
                                  ucfCM_GoodTechnicalNoH.ReturnDesc, _
                                  ucfGN_Person.ReturnCode, _
                                  ucfGN_Person.ReturnDesc, _
                                  ucfCM_GoodCategory.ReturnCode, _
                                  ucfCM_GoodCategory.ReturnDesc, _
                                  ucfWH_Warehouse.ReturnDesc, _
                                  ucfWH_Fix_OutputDocHType.ReturnDesc, _
                                  ucfWH_Fix_OutputDocHDestination.ReturnDesc, _
                                  ucfWH_Warehouse_ID_To.ReturnDesc, _
                                  ucfHO_OrganizationChart.ReturnCode, _
                                  ucfHO_OrganizationChart.ReturnDesc, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode.Text, _
                                  txtGN_Person_ID_N.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", _
                                  "", _
                                  txtDocNo1.Text, _
                                  txtDocNo2.Text, _
                                  txtBarcode.Text, _
                                  txtCM_Good_ID_N.Text, _
                                  ucfCM_GoodTechnicalNoH.ReturnDesc, _
                                  ucfGN_Person.ReturnCode, _
                                  ucfGN_Person.ReturnDesc, _
                                  ucfCM_GoodCategory.ReturnCode, _
                                  ucfCM_GoodCategory.ReturnDesc, _
                                  ucfWH_Warehouse.ReturnDesc, _
                                  ucfWH_Fix_OutputDocHType.ReturnDesc, _
                                  ucfWH_Fix_OutputDocHDestination.ReturnDesc, _
                                  ucfWH_Warehouse_ID_To.ReturnDesc, _
                                  ucfHO_OrganizationChart.ReturnCode, _
                                  ucfHO_OrganizationChart.ReturnDesc, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode.Text, _
                                  txtGN_Person_ID_N.Text)
                    End If
                Else
                    .Rows.Add("", _
                              "", _
                              "", _
                              "", _
                              txtBarcode.Text, _
                              txtCM_Good_ID_N.Text, _
                              ucfCM_GoodTechnicalNoH.ReturnDesc, _
                              ucfGN_Person.ReturnCode, _
                              ucfGN_Person.ReturnDesc, _
                              ucfCM_GoodCategory.ReturnCode, _
                              ucfCM_GoodCategory.ReturnDesc, _
                              ucfWH_Warehouse.ReturnDesc, _
                              ucfWH_Fix_OutputDocHType.ReturnDesc, _
                              ucfWH_Fix_OutputDocHDestination.ReturnDesc, _
                              ucfWH_Warehouse_ID_To.ReturnDesc, _
                              ucfHO_OrganizationChart.ReturnCode, _
                              ucfHO_OrganizationChart.ReturnDesc, _
                              txtGN_Person_GN_Fix_PersonType_RowCode.Text, _
                              txtGN_Person_ID_N.Text)
                End If
            End With
        Catch ex As Exception
        End Try
        Return dt
        '-----------------------------------------------------
    End Function

    Private Sub ShowViewForm()
        '-----------------------------
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        '-----------
        Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
        Dim obj As New ERP_DatabaseLayer.Warehouse.WH_OutputDocD
        Dim WH_OutputDocH_ID As Int64 = obj.Get_WH_OutputDocH_ID(RowID)

        ' Show is modeless, so several documents can be open while the report stays usable.
        ' CalledForm_ hands the header form a reference back to this report.
        Dim FrmNewOutputDocH_ As New WH_FrmNewOutputDocH
        With FrmNewOutputDocH_
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = WH_OutputDocH_ID
            .Show()
        End With
        '-----------------------------
    End Sub

    Private Sub ShowBarcode()
        '------------------------
        Try
            Dim objBarcode As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            ' Fills the barcode box for the current CM_Good_ID_. Any exception leaves the box's
            ' previous text in place.
            txtBarcode.Text = objBarcode.Get_Barcode(Me.CM_Good_ID_)
        Catch ex As Exception
        End Try
        '------------------------
    End Sub

    Private Sub ShowSelectedGood_Info()
        '-------------------------------------
        Try
            ' The technical-number choice belongs to the previous good. It is cleared and its
            ' lookup re-filtered before the barcode and name are loaded.
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            Me.ShowBarcode()
            Dim dt As DataTable
            Dim obj As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            dt = obj.Select_By_RowID(Me.CM_Good_ID_)
            ' If the good's row is not found, the name box keeps its old text. Only an exception
            ' clears it.
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            End If
            '-----------------
        Catch ex As Exception
            txtCM_Good_ID_N.Text = ""
        End Try
        '---------------------------------------
    End Sub
    Private Sub LoadSettings()
        Try
            ' Grid 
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
        '-------------
        '--------------
    End Sub

#End Region

End Class
