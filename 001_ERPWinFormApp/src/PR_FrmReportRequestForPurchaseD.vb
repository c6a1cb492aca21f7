''' <summary>
''' Lists purchase request detail rows in a grid. The rows are filtered by warehouse, good category,
''' selected good, technical number and organization chart unit, optionally by a date range or a
''' document number range, and by the free condition from the search controls. Fill_Grid gathers
''' these filter values, calls the report query, binds the result and gives the toolbar a captioned
''' copy plus a one-row parameter table for printing and charts. Choosing a good sets CM_Good_ID_,
''' which is also written into the technical-number lookup's filter. Double-click, F3 or the toolbar
''' view button open the parent request header in view mode.
''' </summary>
Public Class PR_FrmReportRequestForPurchaseD
  ''' <summary>
  ''' Row id saved before a refresh so Fill_Grid can reselect the same row afterwards; -1 means no
  ''' row was current.
  ''' </summary>
  Private current_RowID As Int64 = -1
  ''' <summary>
  ''' Last result of the report query, bound to the grid; SetFastReportDataTable works on a copy of
  ''' it.
  ''' </summary>
  Private dt_ As New DataTable
  ''' <summary>
  ''' Selected good id, -1 when none. It is sent to the report query and embedded in the
  ''' technical-number lookup filter, so any change must be followed by
  ''' Set_ucf_Properties_ucfCM_GoodTechnicalNoH.
  ''' </summary>
  Private CM_Good_ID_ As Int64 = -1

  ''' <summary>
  ''' Read only in FormLoadEvents, so it has effect only when set before the form loads.
  ''' </summary>
  Private IsShowMaximized_ As Boolean = True
  Property IsShowMaximized() As Boolean
    Get
      Return IsShowMaximized_
    End Get
    Set(ByVal Value As Boolean)
      IsShowMaximized_ = Value
    End Set
  End Property

  Private WhereCondition_ As String
  Property WhereCondition() As String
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
  Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    FormLoadEvents()
  End Sub
  ''' <summary>
  ''' Escape first hides the floating search panel if it is open, and closes the form only when the
  ''' panel is hidden. Insert and F2 are caught but do nothing. F3 opens the view only while the
  ''' toolbar's view button is visible, so hiding that button also disables the key.
  ''' </summary>
  Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    Select Case e.KeyCode
      Case Keys.Escape
        If ucWhere2.Visible Then
          ucWhere2.Visible = False
        Else
          Me.Close()
        End If
      Case Keys.Insert
      Case Keys.F2
      Case Keys.F3
        If Me.UcGridToolBar1.btnView_Visible = True Then
          Me.UcGridToolBar1_View_Click()
        End If
    End Select
  End Sub
  ''' <summary>
  ''' Home and End jump to the first or last row; the RowCount check keeps the move from running on
  ''' an empty grid.
  ''' </summary>
  Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
    Select Case e.KeyCode
      Case Keys.Home
        'Move to First Record
        If Me.GridEX1.RowCount > 0 Then
          Me.GridEX1.MoveFirst()
        End If

      Case Keys.End
        'Move to Last Record
        If Me.GridEX1.RowCount > 0 Then
          Me.GridEX1.MoveLast()
        End If
    End Select
  End Sub
  Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    UcGridToolBar1_View_Click()
  End Sub
  Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
    ShowViewForm()
  End Sub
  Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
    ucWhere2.Visible = Not ucWhere2.Visible
    ucWhere2.BringToFront()
  End Sub
  ''' <summary>
  ''' Both search controls replace the whole condition and refill the grid. ucWhere2 is the floating
  ''' panel toggled by the toolbar search button and is hidden after its search.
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
  ''' <summary>
  ''' Shared by both option buttons and the checkbox. It disables every range input first, then
  ''' enables only the pair that matches the checked option, and only while the checkbox is on.
  ''' Example: optDocNo checked with the checkbox off leaves all four inputs and labels disabled.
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

  ''' <summary>
  ''' Opens the good picker over all goods and updates the selection only when a row was confirmed.
  ''' An exception is swallowed, so a failed pick leaves the earlier selection in place.
  ''' </summary>
  Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
    Try
      Using FormObj As New CM_FrmReturnGood
      With FormObj
        .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.ALL
        .ShowDialog()
        If .IsSelected = True Then
          'دریافت اطلاعات ردیف انتخاب شده
          CM_Good_ID_ = .ReturnRowID
          ShowSelectedGood_Info()
        End If
      End With
      End Using
    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' Clears the selection and resets the technical-number lookup. Its filter is then rebuilt with
  ''' -1 so it no longer offers numbers of the removed good.
  ''' </summary>
  Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
    CM_Good_ID_ = -1
    txtBarcode.Text = ""
    txtCM_Good_ID_N.Text = ""

    ucfCM_GoodTechnicalNoH.ID = -1
    Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
  End Sub
  Private Sub ucfHO_OrganizationChart_selectedID_Changed() Handles ucfHO_OrganizationChart.selectedID_Changed
  End Sub

  ''' <summary>
  ''' The lookups are configured before Fill_Grid because Fill_Grid reads their ReturnId values. The
  ''' toolbar's UniqName combines the form name with the current user's row id, keeping toolbar
  ''' state separate per user.
  ''' </summary>
  Private Sub FormLoadEvents()
    If IsShowMaximized_ = True Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    Set_ucf_Properties_ucfWH_Warehouse()
    Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    Set_ucf_Properties_ucfCM_GoodCategory()
    Set_ucf_Properties_ucfHO_OrganizationChart()

    With UcGridToolBar1
      .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
      .UniqNameReport = Me.Name
      .ConnectionString = ERP_Common.PublicVariables.CnString
    End With

    ' The condition 0=1 is never true, so the first Fill_Grid shows an empty grid until the user
    ' runs a search.
    WhereCondition_ = "and (0=1)"

    ' Both dates start at today's Farsi date, so a date search defaults to a single day.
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
  ''' Restricts the warehouse lookup to rows of the current company.
  ''' </summary>
  Private Sub Set_ucf_Properties_ucfWH_Warehouse()
    With ucfWH_Warehouse
      .ConnectionString = ERP_Common.PublicVariables.CnString
      Dim str As String = ""
      str = str & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      .WhereClause = str
    End With
  End Sub
  ''' <summary>
  ''' Limits technical numbers to the current company and the selected good. With no good selected,
  ''' CM_Good_ID_ is -1 and the filter reads "CM_Good_ID = -1".
  ''' </summary>
  Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    With ucfCM_GoodTechnicalNoH
      .ConnectionString = ERP_Common.PublicVariables.CnString
      Dim str As String = ""
      str = str & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      str = str & "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
      .WhereClause = str
    End With
  End Sub
  Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
    With ucfCM_GoodCategory
      .ConnectionString = ERP_Common.PublicVariables.CnString
      Dim str As String = ""
      str = str & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      .WhereClause = str
    End With
  End Sub
  Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
    With ucfHO_OrganizationChart
      .ConnectionString = ERP_Common.PublicVariables.CnString
      Dim str As String = ""
      str = str & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      .WhereClause = str
    End With
  End Sub

  ''' <summary>
  ''' Saves the current row, runs the report query with every filter, binds the result, refreshes
  ''' the toolbar's report data and then tries to reselect the saved row.
  ''' </summary>
  Sub Fill_Grid()
    Set_current_RowID()

    Dim PurchaseD_Obj As New ERP_DatabaseLayer.Purchase.PR_Reports
    ' Text that is not numeric, including empty text, becomes -1.
    Dim DocNo_1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
    Dim DocNo_2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

    ' Stays NoSearch while the checkbox is off, and also when the checkbox is on but neither
    ' option is checked.
    Dim SearchDocument As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.NoSearch
    If chkFilter_FDateOrDocNo.Checked = True Then
      If optDocNo.Checked = True Then
        SearchDocument = ERP_Common.Enums.SearchDocs.DocNo
      ElseIf optFDate.Checked = True Then
        SearchDocument = ERP_Common.Enums.SearchDocs.DocDate
      End If
    End If

    ' Both ranges are passed whatever the mode; SearchDocument is the only argument that tells
    ' them apart. Lookup ids are converted with CLng before the call.
    dt_ = PurchaseD_Obj.PR_RequestForPurchaseD(CLng(ucfWH_Warehouse.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, SearchDocument, CLng(ucfCM_GoodCategory.ReturnId), CM_Good_ID_, CLng(ucfCM_GoodTechnicalNoH.ReturnId), CLng(ucfHO_OrganizationChart.ReturnId), WhereCondition_)
    GridEX1.DataSource = dt_

    SetFastReportDataTable()
    ' Looks for the saved RowID in the new rows; when it is -1 or the row is gone, nothing
    ' matches.
    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
  End Sub
  ''' <summary>
  ''' Returns -1 when there is no current row or its index is negative; otherwise it reads the RowID
  ''' cell, and a value that is not numeric also gives -1.
  ''' </summary>
  Private Sub Set_current_RowID()
    current_RowID = -1
    If GridEX1.RowCount < 0 Then Return
    If IsNothing(GridEX1.CurrentRow) Then Return
    If GridEX1.CurrentRow.RowIndex < 0 Then Return
    current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
  End Sub
  ''' <summary>
  ''' Works on a copy so that removing RowID leaves the grid's bound table intact. The Persian
  ''' captions become report and chart headings. Each named column must exist in the query result,
  ''' or Item fails.
  ''' </summary>
  Private Sub SetFastReportDataTable()
    Dim FastReportDataTable As DataTable = dt_.Copy
    With FastReportDataTable.Columns
      .Remove("RowID")

      .Item("Quantity").Caption = "مقدار درخواست"
      .Item("QuantityAccepted").Caption = "مقدار تایید شده"
      .Item("UnitPrice").Caption = "برآورد بهای واحد"
      .Item("TotalPrice").Caption = "برآورد جمع مبلغ"
      .Item("FDateNeed").Caption = "تاریخ نیاز"
      .Item("NotAccepted_Bit").Caption = "رد درخواست"
      .Item("NotAcceptedReason").Caption = "دلیل رد درخواست"
      .Item("RowDesc").Caption = "شرح آیتم"
      .Item("Barcode").Caption = "بارکد کالا"
      .Item("CM_Good_ID_N").Caption = "نام کالا"
      .Item("CM_MeasureUnit_ID_N").Caption = "واحد"
      .Item("TechnicalNo").Caption = "شماره فنی"
      .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
      .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
      .Item("DocNo").Caption = "شماره"
      .Item("FDate").Caption = "تاریخ"
      .Item("RFPH_RowDesc").Caption = "شرح درخواست"
      .Item("WH_Warehouse_ID_N").Caption = "انبار درخواست کننده"
      .Item("WH_StockClerk_ID_N").Caption = "انبار دار"
      .Item("HO_OrganizationChart_ID_C").Caption = "کد واحد درخواست کننده"
      .Item("HO_OrganizationChart_ID_N").Caption = "نام واحد درخواست کننده"
      .Item("Count_DocD").Caption = "تعداد اجزاء"

    End With
    UcGridToolBar1.DataTableFastReport = FastReportDataTable
    UcGridToolBar1.DataTableChart = FastReportDataTable
    UcGridToolBar1.DataTableFastReportParams = ReportParameters()
  End Sub
  ''' <summary>
  ''' Builds one row describing the active filters for the report header. The date pair is filled
  ''' only in date mode and the number pair only in number mode; the others stay blank. With the
  ''' checkbox on and neither option checked, no row is added. Exceptions are swallowed, so the
  ''' table may come back without a row.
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
        .Columns.Add("WH_Warehouse_N")
        .Columns.Add("HO_OrganizationChart_ID_C")
        .Columns.Add("HO_OrganizationChart_ID_N")

        .Columns.Item("FDate_1").Caption = "از تاریخ"
        .Columns.Item("FDate_2").Caption = "تا تاریخ"
        .Columns.Item("DocNo_1").Caption = "از شماره"
        .Columns.Item("DocNo_2").Caption = "تا شماره"
        .Columns.Item("Barcode").Caption = "بارکد کالا"
        .Columns.Item("CM_Good_ID_N").Caption = "نام کالا"
        .Columns.Item("TechnicalNo").Caption = "شماره فنی"
        .Columns.Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
        .Columns.Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
        .Columns.Item("WH_Warehouse_N").Caption = "نام انبار"
        .Columns.Item("HO_OrganizationChart_ID_C").Caption = "کد واحد تحویل گیرنده"
        .Columns.Item("HO_OrganizationChart_ID_N").Caption = "نام واحد تحویل گیرنده"

        If chkFilter_FDateOrDocNo.Checked Then
          If optFDate.Checked Then
            .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", _
                                txtBarcode.Text, txtCM_Good_ID_N.Text, _
                                ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                                ucfWH_Warehouse.ReturnDesc, ucfHO_OrganizationChart.ReturnCode, ucfHO_OrganizationChart.ReturnDesc)
          ElseIf optDocNo.Checked Then
            .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, _
                                txtBarcode.Text, txtCM_Good_ID_N.Text, _
                                ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                                ucfWH_Warehouse.ReturnDesc, ucfHO_OrganizationChart.ReturnCode, ucfHO_OrganizationChart.ReturnDesc)
          End If
        Else
          .Rows.Add("", "", "", "", _
                             txtBarcode.Text, txtCM_Good_ID_N.Text, _
                             ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                             ucfWH_Warehouse.ReturnDesc, ucfHO_OrganizationChart.ReturnCode, ucfHO_OrganizationChart.ReturnDesc)
        End If
      End With
    Catch ex As Exception
    End Try

    Return dt
  End Function

  ''' <summary>
  ''' Grid rows are detail lines, so the header id is looked up from the detail RowID. The header
  ''' form then opens non-modally in view mode, with this form as its caller.
  ''' </summary>
  Private Sub ShowViewForm()
    If GridEX1.RowCount = 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    Dim PurchaseD_Obj As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD
    Dim PurchaseH_ID As Int64 = PurchaseD_Obj.Get_PR_RequestForPurchaseH_ID(RowID)

    Dim FormObj As New PR_FrmNewRequestForPurchaseH
    With FormObj
      .CalledForm_ = Me
      .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
      .RowID_ = PurchaseH_ID
      .Show()
    End With
  End Sub
  ''' <summary>
  ''' If the lookup throws, the barcode box keeps its previous text.
  ''' </summary>
  Private Sub ShowBarcode()
    Try
      Dim CM_GoodCodes_Obj As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
      txtBarcode.Text = CM_GoodCodes_Obj.Get_Barcode(CM_Good_ID_)
    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' The technical number is reset first so a number chosen for the previous good does not remain.
  ''' The name comes from RowName in the first row. If no row comes back, the name box keeps its old
  ''' text.
  ''' </summary>
  Private Sub ShowSelectedGood_Info()
    Try
      ucfCM_GoodTechnicalNoH.ID = -1
      Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

      ShowBarcode()

      Dim CM_Good_Obj As New ERP_DatabaseLayer.CommodityManagement.CM_Good
      Dim dt As DataTable = CM_Good_Obj.Select_By_RowID(CM_Good_ID_)

      If dt.Rows.Count > 0 Then
        txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Runs last in FormLoadEvents, after the grid has been filled.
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
End Class
