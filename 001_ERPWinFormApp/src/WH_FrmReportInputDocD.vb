' Shows a filtered report of warehouse input document detail rows in GridEX1 and opens the parent
' document for a chosen row. Fill_Grid reads the lookup controls, the date or document-number
' range, the selected good (CM_Good_ID_) and WhereCondition_, passes them to
' WH_Reports.WH_InputDocD and binds the resulting table. Each fill also hands a captioned copy of
' the table and a one-row table of filter values to UcGridToolBar1 for reports and charts. The
' lookups must be configured before the first fill because Fill_Grid reads their ReturnId values.
' Double-click, F3 and the toolbar's View button all end in ShowViewForm.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary

Imports System.Drawing
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports System.Collections.Generic

Imports ERP_DatabaseLayer.CommodityManagement


Imports ERP_DatabaseLayer.Warehouse


Public Class WH_FrmReportInputDocD


#Region " Variables "

  ''' <summary>
  ''' RowID of the row focused before the last refill, or -1 for none; Fill_Grid uses it to put
  ''' focus back on the same row after rebinding.
  ''' </summary>
  Dim current_RowID As Int64 = -1
  ''' <summary>
  ''' Result of the last WH_InputDocD call and GridEX1's data source; SetFastReportDataTable works
  ''' on a copy of it.
  ''' </summary>
  Dim dt_ As New DataTable
  ''' <summary>
  ''' Selected good, or -1 for none. btnSelect_CM_Good sets it, btnRemove_CM_Good resets it, and
  ''' both Fill_Grid and the technical-number lookup filter read it.
  ''' </summary>
  Dim CM_Good_ID_ As Int64 = -1

#End Region        ' Variables

#Region "Public Properties"

  ''' <summary>
  ''' Read only in FormLoadEvents, so changing it after the form has loaded has no effect.
  ''' </summary>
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
  ''' <summary>
  ''' FormLoadEvents overwrites this with "and (0=1)", so a value set before the form loads does not
  ''' reach the first fill. Afterwards either search panel replaces it.
  ''' </summary>
  Public Property WhereCondition() As String
    Get
      Return WhereCondition_
    End Get
    Set(ByVal value As String)
      WhereCondition_ = value
    End Set
  End Property

#End Region ' Public Properties

#Region "Form Event Handlers"

  Private Sub ThisForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    SaveSettings()
  End Sub

  Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
    FormLoadEvents()
  End Sub

  Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    ' Escape closes the extended search panel first if it is open, and closes the form only when
    ' it is not. F2 and Insert are matched but do nothing. F3 opens the view only while the
    ' toolbar's View button is visible.
    Select Case e.KeyCode
      Case Keys.Escape
        If ucWhere2.Visible Then
          ucWhere2.Visible = False
        Else

          Me.Close()

        End If
      Case Keys.F2, Keys.Insert
      Case Keys.F3
        If UcGridToolBar1.btnView_Visible = True Then
          UcGridToolBar1_View_Click()
        End If
    End Select
  End Sub

#End Region ' Form Event Handlers

#Region "GridEX Handlers"

  Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown
    Select Case e.KeyCode
      Case Keys.Home
        ' MoveFirst and MoveLast are called only when the grid has rows.
        If GridEX1.RowCount > 0 Then
          GridEX1.MoveFirst()
        End If

      Case Keys.End
        If GridEX1.RowCount > 0 Then
          GridEX1.MoveLast()
        End If
    End Select
  End Sub

  Private Sub GridEX1_RowDoubleClick(sender As Object, e As RowActionEventArgs) Handles GridEX1.RowDoubleClick
    ' Uses the same path as the View button, but without the visibility check that F3 applies.
    UcGridToolBar1_View_Click()
  End Sub

#End Region  ' GridEX Handlers

#Region "UcGridToolBar1 Handlers"

  Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
    ShowViewForm()
  End Sub

  Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click

    'Show extended search panel
    ucWhere2.Visible = Not ucWhere2.Visible
    ucWhere2.BringToFront()
  End Sub

#End Region  ' UcGridToolBar1 Handlers

#Region "ucwhere1 handlers"

  ''' <summary>
  ''' Unlike ucWhere2, this panel stays visible after a search.
  ''' </summary>
  Private Sub ucWhere1_Search_Click(WhereClasue As String) Handles ucWhere1.Search_Click
    WhereCondition_ = WhereClasue
    Call Fill_Grid()
  End Sub

#End Region ' ucwhere1 handlers

#Region "ucWhere2 Handlers"

  ''' <summary>
  ''' The panel is hidden only after the grid has been refilled with the new condition.
  ''' </summary>
  Private Sub ucWhere2_Search_Click(WhereClasue As String) Handles ucWhere2.Search_Click
    WhereCondition_ = WhereClasue
    Fill_Grid()
    ucWhere2.Visible = False
  End Sub

  Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
    ucWhere2.Visible = False
  End Sub

#End Region ' ucWhere2 Handlers

#Region "Control Events Handlers"

  ''' <summary>
  ''' Shared by both option buttons and the filter checkbox. Every range input is disabled first,
  ''' then only the pair matching the checked option is re-enabled and the first field gets focus.
  ''' With the checkbox unchecked, both pairs stay disabled.
  ''' </summary>
  Private Sub optFDate_CheckedChanged(sender As Object, e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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
  ''' Opens the goods picker with no goods filter applied. If a good is picked, its id is stored and
  ''' the barcode, name and technical-number lookup are refreshed. Any exception ends the handler
  ''' silently.
  ''' </summary>
  Private Sub btnSelect_CM_Good_Click(sender As Object, e As System.EventArgs) Handles btnSelect_CM_Good.Click
    Try
      Dim frm = New CM_FrmReturnGood
      With frm
        .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
        .ShowDialog()

        If .IsSelected Then
          CM_Good_ID_ = .ReturnRowID
          ShowSelectedGood_Info()
        End If
        .Dispose()
      End With
    Catch ex As Exception
      Return
    End Try
  End Sub

  ''' <summary>
  ''' Besides clearing the good, this clears the technical-number choice and rebuilds that lookup's
  ''' filter with CM_Good_ID = -1, so it no longer lists numbers for the removed good.
  ''' </summary>
  Private Sub btnRemove_CM_Good_Click(sender As Object, e As System.EventArgs) Handles btnRemove_CM_Good.Click
    CM_Good_ID_ = -1
    txtBarcode.Text = ""
    txtCM_Good_ID_N.Text = ""
    ucfCM_GoodTechnicalNoH.ID = -1
    Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
  End Sub

#End Region  ' Control Events Handlers

#Region "Others Routines"

  ''' <summary>
  ''' The order matters. Lookup filters are set before Fill_Grid reads their ReturnId values. The
  ''' toolbar's UniqName includes the current user's RowID, which keeps its stored state per user.
  ''' Both dates default to today's Farsi date. WhereCondition_ starts as "and (0=1)", a condition
  ''' that is never true.
  ''' </summary>
  Private Sub FormLoadEvents()
    If (IsShowMaximized_ = True) Then Me.WindowState = FormWindowState.Maximized

    Set_ucf_Properties_ucfWH_Warehouse()
    Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    Set_ucf_Properties_ucfGN_Person()
    Set_ucf_Properties_ucfCM_GoodCategory()
    Set_ucf_Properties_ucfWH_Fix_InputDocHType()
    Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()
    Set_ucf_Properties_ucfWH_Warehouse_ID_From()

    With UcGridToolBar1
      .UniqName = Me.Name + ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
      .UniqNameReport = Me.Name
      .ConnectionString = ERP_Common.PublicVariables.CnString
    End With

    WhereCondition_ = "and (0=1)"
    UcFarsiDate1.Value = FarsiDate.strFarsiDate
    UcFarsiDate2.Value = FarsiDate.strFarsiDate
    Call Fill_Grid()
    ucWhere1.UserControl_Load()
    ucWhere2.UserControl_Load()
    UcGridToolBar1.UserControl_Load()
    SetUserAccess()
    LoadSettings()
  End Sub

  Private Sub Set_ucf_Properties_ucfWH_Warehouse()
    Dim whereCls As String

    With ucfWH_Warehouse
      .ConnectionString = ERP_Common.PublicVariables.CnString

      whereCls = ""
      whereCls = whereCls + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
      .WhereClause = whereCls
    End With
  End Sub

  ''' <summary>
  ''' Limits technical numbers to the current company and the selected good. For example, company 5
  ''' with no good chosen gives "(GN_Company_ID = 5) AND (CM_Good_ID = -1)". It must be rerun
  ''' whenever CM_Good_ID_ changes, as ShowSelectedGood_Info and btnRemove_CM_Good do.
  ''' </summary>
  Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    Dim whereCls As String

    With ucfCM_GoodTechnicalNoH
      .ConnectionString = ERP_Common.PublicVariables.CnString

      whereCls = ""
      whereCls = whereCls + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
      whereCls = whereCls + "AND (CM_Good_ID = " + CStr(CM_Good_ID_) + ") " + vbCrLf

      .WhereClause = whereCls
    End With
  End Sub

  Private Sub Set_ucf_Properties_ucfGN_Person()
    Dim whereCls As String

    With ucfGN_Person
      .ConnectionString = ERP_Common.PublicVariables.CnString
      whereCls = ""
      whereCls = whereCls + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
      .WhereClause = whereCls
    End With
  End Sub

  Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
    Dim whereCls As String

    With ucfCM_GoodCategory
      .ConnectionString = ERP_Common.PublicVariables.CnString

      whereCls = ""
      whereCls = whereCls + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf

      .WhereClause = whereCls
    End With
  End Sub

  ''' <summary>
  ''' Gets an empty where clause, so unlike the warehouse, person and category lookups it is not
  ''' restricted to the current company.
  ''' </summary>
  Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType()
    Dim whereCls As String

    With ucfWH_Fix_InputDocHType
      .ConnectionString = ERP_Common.PublicVariables.CnString

      whereCls = ""
      .WhereClause = whereCls
    End With
  End Sub

  Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()
    Dim whereCls As String

    With ucfWH_Fix_InputDocHType_2
      .ConnectionString = ERP_Common.PublicVariables.CnString

      whereCls = ""
      .WhereClause = whereCls
    End With
  End Sub

  Private Sub Set_ucf_Properties_ucfWH_Warehouse_ID_From()
    Dim whereCls As String

    With ucfWH_Warehouse_ID_From
      .ConnectionString = ERP_Common.PublicVariables.CnString

      whereCls = ""
      whereCls = whereCls + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf

      .WhereClause = whereCls
    End With
  End Sub

  Sub Fill_Grid()


    ' Must run before DataSource is replaced, while the grid still shows the old row.
    Set_current_RowID()

    Dim obj As New WH_Reports
    ' Empty or non-numeric text gives -1. For example, "12a" and "" both pass -1.
    Dim SearchDocNo As Int64 = WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
    Dim SearchDocNo2 As Int64 = WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
    ' Stays All unless the filter checkbox is checked. When it is checked, the checked option
    ' picks DocNo or FDate. Both date and number values are passed in every case, and this mode is
    ' passed along with them.
    Dim SearchDocs As Enums.SearchDocs = Enums.SearchDocs.All

    If chkFilter_FDateOrDocNo.Checked = True Then
      If optDocNo.Checked = True Then
        SearchDocs = Enums.SearchDocs.DocNo
      ElseIf optFDate.Checked = True Then
        SearchDocs = Enums.SearchDocs.FDate
      End If
    End If

    dt_ = obj.WH_InputDocD(ucfWH_Warehouse.ReturnId, _
                            ucfGN_Person.ReturnId, _
                            ucfWH_Warehouse_ID_From.ReturnId, _
                            UcFarsiDate1.Value, _
                            UcFarsiDate2.Value, _
                            SearchDocNo, _
                            SearchDocNo2, _
                            SearchDocs, _
                            ucfCM_GoodCategory.ReturnId, _
                            CM_Good_ID_, _
                            ucfCM_GoodTechnicalNoH.ReturnId, _
                            ucfWH_Fix_InputDocHType.ReturnId, _
                            ucfWH_Fix_InputDocHType_2.ReturnId, _
                            WhereCondition_)

    GridEX1.DataSource = dt_

    SetFastReportDataTable()

    ' Searches the new rows for the RowID recorded before the refill, so focus returns to that row
    ' when it is still in the result.
    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
  End Sub

  Private Sub Set_current_RowID()
    ' Reset first, so any early exit leaves -1 rather than an id from an earlier row.
    current_RowID = -1
    If GridEX1.RowCount < 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
    current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

  End Sub

  Private Sub SetFastReportDataTable()
    ' A copy is used so that removing RowID and setting captions does not change the table bound
    ' to GridEX1. Every column named below must exist in the WH_InputDocD result; otherwise Remove
    ' or the caption lines throw.
    Dim dt As DataTable = dt_.Copy
    Dim dc As DataColumnCollection = dt.Columns

    dc.Remove("RowID")
    dc("Quantity").Caption = "مقدار"
    dc("Quantity_Claculated").Caption = "مقدار بر اساس واحد جزء"
    dc("UnitPrice").Caption = "بهای واحد"
    dc("TotalPrice").Caption = "جمع مبلغ"
    dc("RowDesc").Caption = "شرح آیتم"
    dc("Barcode").Caption = "بارکد کالا"
    dc("CM_Good_ID_N").Caption = "نام کالا"
    dc("CM_MeasureUnit_ID_N").Caption = "واحد"
    dc("CM_MeasureUnit_ID_Main_N").Caption = "واحد جزء"
    dc("TechnicalNo").Caption = "شماره فنی"
    dc("DocNo").Caption = "شماره"
    dc("FDate").Caption = "تاریخ"
    dc("IDH_RowDesc").Caption = "شرح رسید"
    dc("WH_Fix_InputDocHType_ID_N").Caption = "نوع رسید"
    dc("WH_Fix_InputDocHType_2_ID_N").Caption = "تحوه تحویل"
    dc("WH_Warehouse_ID_N").Caption = "انبار"
    dc("SC_GN_Person_ID_N").Caption = "انباردار"
    dc("GN_Person_ID_C").Caption = "کد تحویل دهنده"
    dc("GN_Person_ID_N").Caption = "نام تحویل دهنده"
    dc("WH_Warehouse_ID_From_N").Caption = "انتقالی از انبار"
    dc("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
    dc("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
    dc("Count_DocD").Caption = "تعداد اجزاء"

    ' The same captioned copy serves both the report and the chart.
    UcGridToolBar1.DataTableFastReport = dt
    UcGridToolBar1.DataTableChart = dt
    UcGridToolBar1.DataTableFastReportParams = ReportParameters()

  End Sub

  ''' <summary>
  ''' Builds one row describing the active filters for the report header. Only the active range pair
  ''' is filled and the other pair is left blank; with the filter checkbox unchecked, both pairs are
  ''' blank. If the checkbox is checked but neither option is, no row is added. On an exception, the
  ''' table built so far is returned.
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
        .Columns.Add("GN_Person_ID_C")
        .Columns.Add("GN_Person_ID_N")
        .Columns.Add("CM_GoodCategory_ID_C")
        .Columns.Add("CM_GoodCategory_ID_N")
        .Columns.Add("WH_Warehouse_N")
        .Columns.Add("WH_Fix_InputDocHType_ID_N")
        .Columns.Add("WH_Fix_InputDocHType_2_ID_N")
        .Columns.Add("WH_Warehouse_ID_From_N")

        .Columns("FDate_1").Caption = "از تاریخ"
        .Columns("FDate_2").Caption = "تا تاریخ"

        .Columns("DocNo_1").Caption = "از شماره رسید"
        .Columns("DocNo_2").Caption = "تا شماره رسید"

        .Columns("Barcode").Caption = "بارکد کالا"
        .Columns("CM_Good_ID_N").Caption = "نام کالا"
        .Columns("TechnicalNo").Caption = "شماره فنی"

        .Columns("GN_Person_ID_C").Caption = "کد تحویل دهنده"
        .Columns("GN_Person_ID_N").Caption = "نام تحویل دهنده"

        .Columns("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
        .Columns("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"

        .Columns("WH_Warehouse_N").Caption = "نام انبار"

        .Columns("WH_Fix_InputDocHType_ID_N").Caption = "نوع رسید"
        .Columns("WH_Fix_InputDocHType_2_ID_N").Caption = "نحوه تحویل"
        .Columns("WH_Warehouse_ID_From_N").Caption = "انتقالی از انبار"

        ' The column order of the 15 values in each Rows.Add must match the Columns.Add order
        ' above.
        If chkFilter_FDateOrDocNo.Checked = True Then
          If optFDate.Checked = True Then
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
                      ucfWH_Fix_InputDocHType.ReturnDesc, _
                      ucfWH_Fix_InputDocHType_2.ReturnDesc, _
                      ucfWH_Warehouse_ID_From.ReturnDesc)

          ElseIf optDocNo.Checked = True Then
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
                      ucfWH_Fix_InputDocHType.ReturnDesc, _
                      ucfWH_Fix_InputDocHType_2.ReturnDesc, _
                      ucfWH_Warehouse_ID_From.ReturnDesc)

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
                      ucfWH_Fix_InputDocHType.ReturnDesc, _
                      ucfWH_Fix_InputDocHType_2.ReturnDesc, _
                      ucfWH_Warehouse_ID_From.ReturnDesc)
        End If
      End With

    Catch ex As Exception
      Return dt
    End Try

    Return dt
  End Function


  ''' <summary>
  ''' Does nothing without a current data row. Otherwise it maps the detail RowID to its header id
  ''' with Get_WH_InputDocH_ID and opens the header form non-modally in View mode, passing this form
  ''' as CalledForm_.
  ''' </summary>
  Private Sub ShowViewForm()
    If GridEX1.RowCount = 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)


    Dim obj As New WH_InputDocD
    Dim LoansReturn_ID As Int64 = obj.Get_WH_InputDocH_ID(RowID)

    With New WH_FrmNewInputDocH
      .CalledForm_ = Me
      .FormMode_ = Enums.FrmNewEditModes.View
      .RowID_ = LoansReturn_ID
      .Show()
    End With

  End Sub

  Private Sub ShowBarcode()
    Try
      Dim oCodes As New CM_GoodCodes
      ' If the lookup throws, the barcode text keeps its previous value.
      txtBarcode.Text = oCodes.Get_Barcode(CM_Good_ID_)

    Catch ex As Exception

    End Try
  End Sub

  Private Sub ShowSelectedGood_Info()
    Try

      ' The earlier technical-number choice belonged to the previously selected good, so it is
      ' cleared and the lookup filter is rebuilt for the new CM_Good_ID_.
      ucfCM_GoodTechnicalNoH.ID = -1
      Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

      ShowBarcode()

      Dim o As New CM_Good
      Dim dt As DataTable
      dt = o.Select_By_RowID(CM_Good_ID_)
      ' Only the first row's RowName is used; when no row comes back, the name box keeps its
      ' previous text.
      If dt.Rows.Count > 0 Then
        txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
      End If

    Catch ex As Exception
      ' On any error the name box is cleared, while the barcode set earlier keeps whatever
      ' ShowBarcode put there.
      txtCM_Good_ID_N.Text = ""
    End Try
  End Sub

#End Region  ' Others Routines

#Region "Settings"

  Private Sub LoadSettings()
    Try
      ' Runs last in FormLoadEvents, after the first fill has bound the grid, and any error from
      ' styling is ignored.
      Call ClsGeneral.SetDatagridviewStyle(GridEX1)

    Catch ex As Exception
    End Try
  End Sub

  Private Sub SaveSettings()
    Try

    Catch ex As Exception
    End Try
  End Sub
#End Region

#Region "SecurityOptions"

  Private Sub SetUserAccess()

  End Sub

#End Region

End Class
