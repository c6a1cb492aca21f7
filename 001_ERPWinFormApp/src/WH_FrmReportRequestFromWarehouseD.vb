' Shows a report of warehouse request detail lines in a grid. The lines can be filtered by
' warehouse, a date or document-number range, good category, good, technical number,
' organizational unit, requesting person and a free where clause from the search controls.
' Fill_Grid gathers the control values and the IDs held in fields, queries the report layer, binds
' the result and gives the toolbar a captioned copy plus a one-row filter table for printing and
' charting. On load the lookups get a company filter and the where clause is set to a condition
' that matches nothing, so the grid stays empty until a search. Double-click or F3 opens the
' header edit form for the selected line.
Imports ERP_Common

Public Class WH_FrmReportRequestFromWarehouseD


    ''' <summary>
    ''' RowID of the row that was selected before a refill, so Fill_Grid can select it again after
    ''' rebinding; -1 means no row was selected.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Last result bound to the grid; SetFastReportDataTable copies it and does not change it.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Selected good, or -1 for none. It is passed to the report query and also used in the
    ''' technical-number lookup's where clause.
    ''' </summary>
    Dim CM_Good_ID_ As Long = -1
    ''' <summary>
    ''' Selected requesting person, or -1 for none. It is reset whenever the organizational unit
    ''' changes.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_ As Long = -1

    ''' <summary>
    ''' Read only once, in FormLoadEvents, so setting it after the form has loaded has no effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Fragment appended to the report query. Load sets it to "and (0=1)", and each search replaces
    ''' it, so a new value must also start with a connector such as "and".
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
#Region "Form Level Events"
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()

    End Sub
    ''' <summary>
    ''' Escape is layered: the first press hides the floating search panel if it is open, and only a
    ''' press with the panel hidden closes the form. F2/Insert are caught but do nothing. F3 opens
    ''' the view only while the toolbar's view button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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

    ''' <summary>
    ''' Both keys are guarded by RowCount so that an empty grid is never asked to move.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Uses the same path as the toolbar view button, but without F3's check that the button is
    ''' visible.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub


    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
        Me.ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' Both search controls replace the whole where condition and refill the grid; ucWhere2 is a
    ''' floating panel, so its handler also hides it.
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
    ''' Shared by both option buttons and the filter checkbox. It disables every range input first
    ''' and then enables one set only while the checkbox is ticked. For example, with optDocNo
    ''' checked but the checkbox cleared, both the date and the number inputs stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDocNo.CheckedChanged, optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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
    End Sub

    ''' <summary>
    ''' Opens a modal good picker. Only a confirmed selection changes CM_Good_ID_ and refreshes the
    ''' barcode, name and technical-number lookup; a cancel keeps the previous good. Exceptions are
    ''' swallowed, so a failure leaves the state as it was.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using frm As New CM_FrmReturnGood
            With frm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                If .IsSelected = True Then
                    Me.CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clearing the good also clears the technical-number choice and rebuilds that lookup's filter
    ''' with CM_Good_ID_ at -1.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        Me.CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""
        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub


    ''' <summary>
    ''' A person chosen under a previous unit is discarded, because the person picker is scoped to
    ''' the unit selected at the time of picking.
    ''' </summary>
    Private Sub ucfHO_OrganizationChart_selectedID_Changed() Handles ucfHO_OrganizationChart.selectedID_Changed
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType

            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Personal

                ' When no unit is selected (-1), the picker receives -2 instead of -1.
                .HO_OrganizationChart_ID_ = IIf(ucfHO_OrganizationChart.ReturnId = -1, -2, ucfHO_OrganizationChart.ReturnId)

                .ShowDialog()

                If .IsSelected = True Then
                    ' The returned ID is stored for the query, while its row code and name are
                    ' looked up only for display and for the report parameters.
                    Dim db = New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Dim RowCode = db.Get_RowCode(.ReturnRowID)
                    Dim PersonName = db.Get_GN_Person_ID_N(.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode.Text = RowCode
                    txtGN_Person_ID_N.Text = PersonName
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType.Click
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub
#End Region
#Region "Form Level Sub & Functions"
    ''' <summary>
    ''' Order matters: the lookups get their connection and where clause before Fill_Grid reads
    ''' their ReturnId. The toolbar's UniqName adds the user's RowID to the form name so that the
    ''' stored grid layout is per user, while the report name stays shared.
    ''' </summary>
    Private Sub FormLoadEvents()

        'Set Form Propeties
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If


        '------------------------------------
        Call Set_ucf_Properties_ucfWH_Warehouse()
        Call Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Call Set_ucf_Properties_ucfCM_GoodCategory()
        Call Set_ucf_Properties_ucfHO_OrganizationChart()
        '------------------------------------
        With UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        '------------------------------------
        WhereCondition_ = "and (0=1)"

        ' Both ends default to today's date string, so switching to the date filter without
        ' editing covers a single day.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        ' Runs with the "and (0=1)" condition set above, so the grid starts empty.
        Call Fill_Grid()


        '------------------------------------
        Call ucWhere1.UserControl_Load()
        Call ucWhere2.UserControl_Load()
        Call UcGridToolBar1.UserControl_Load()
        '------------------------------------
        Call SetUserAccess()
        '------------------------------------
        LoadSettings()


    End Sub


#Region "Set ucf_Properties "
    ''' <summary>
    ''' Each lookup is limited to the current company by concatenating the company RowID into its
    ''' where clause.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            '-------------------------
            .WhereClause = strWhere
        End With

    End Sub
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            ' Rebuilt each time the good changes, so the technical numbers offered follow
            ' CM_Good_ID_.
            strWhere &= "AND (CM_Good_ID = " & Me.CM_Good_ID_ & ") " & vbNewLine
            .WhereClause = strWhere
        End With

    End Sub

    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            '-------------------------
            .WhereClause = strWhere
        End With

    End Sub
    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        With ucfHO_OrganizationChart
            .ConnectionString = PublicVariables.CnString
            Dim strWhere As String = ""
            strWhere &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            '-------------------------
            .WhereClause = strWhere
        End With

    End Sub
#End Region


    ''' <summary>
    ''' Remembers the current row, parses the document-number boxes (non-numeric text gives -1) and
    ''' picks the search mode. All filter values are then passed to the query regardless of mode,
    ''' the table is rebound and refreshed for reporting, and the remembered row is selected again.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim dbs As New ERP_DatabaseLayer.Warehouse.WH_Reports

        Dim DocNo1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' Example: checkbox ticked with optFDate gives FDate; checkbox cleared gives All even if
        ' optDocNo is checked; checkbox ticked with neither option checked also stays All.
        Dim SearchDoc As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDoc = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                SearchDoc = ERP_Common.Enums.SearchDocs.FDate
            End If
        End If

        dt_ = dbs.WH_RequestFromWarehouseD(ucfWH_Warehouse.ReturnId, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDoc, ucfCM_GoodCategory.ReturnId, Me.CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfHO_OrganizationChart.ReturnId, Me.GN_Person_GN_Fix_PersonType_ID_, WhereCondition_)
        With Me.GridEX1
            .DataSource = dt_
            SetFastReportDataTable()
        End With

        ' Searches the RowID column for the remembered ID so the user's row stays selected across
        ' refreshes and searches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)

    End Sub
    ''' <summary>
    ''' Resets to -1 first so no stale ID survives. RowID is read only when a current row exists and
    ''' its index is not negative; a missing or non-numeric RowID cell gives -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        Me.current_RowID = -1
        If GridEX1.RowCount >= 0 Then
            If IsNothing(GridEX1.CurrentRow) Then Exit Sub
            If GridEX1.CurrentRow.RowIndex >= 0 Then
                Me.current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works on a copy so that removing RowID and changing captions do not touch the table bound to
    ''' the grid. Every column named here must be present in the query result, because Item returns
    ''' Nothing for an unknown name and setting Caption on it throws.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt_REP As DataTable = dt_.Copy

        With dt_REP.Columns
            .Remove("RowID")

            .Item("Quantity").Caption = "مقدار"
            .Item("Quantity_Claculated").Caption = "مقدار بر اساس واحد جزء"
            .Item("NotAcceptedReason").Caption = "دلیل رد درخواست"
            .Item("RowDesc").Caption = "شرح آیتم"
            .Item("NotAccepted_Bit").Caption = "رد درخواست"
            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("RFWH_RowDesc").Caption = "شرح درخواست"
            .Item("WH_Warehouse_ID_N").Caption = "انبار"
            .Item("HO_OrganizationChart_ID_C").Caption = "کد واحد درخواست کننده"
            .Item("HO_OrganizationChart_ID_N").Caption = "نام واحد درخواست کننده"
            .Item("GN_Person_GN_Fix_PersonType_ID_C").Caption = "کد پرسنل درخواست کننده"
            .Item("GN_Person_GN_Fix_PersonType_ID_N").Caption = "نام پرسنل درخواست کننده"
            .Item("Barcode").Caption = "بارکد کالا"
            .Item("CM_Good_ID_N").Caption = "نام کالا"
            .Item("CM_MeasureUnit_ID_N").Caption = "واحد"
            .Item("CM_MeasureUnit_ID_Main_N").Caption = "واحد جزء"
            .Item("TechnicalNo").Caption = "شماره فنی"
            .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
            .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"

            .Item("Sum_Delivered").Caption = "مقدار تحویل شده"
            .Item("Count_DocD").Caption = "تعداد اجزاء"



        End With

        ' The same captioned copy is shared by the report and the chart.
        Me.UcGridToolBar1.DataTableFastReport = dt_REP
        Me.UcGridToolBar1.DataTableChart = dt_REP

        'FastReport Paramters
        Me.UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds a one-row table that records the active filters for the report header. Values are
    ''' added by position, so their order must match the order of the Columns.Add calls. Only the
    ''' active range is filled: document-number mode with 10 and 20 gives "", "", "10", "20".
    ''' Exceptions are swallowed and the partly built table is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                'Set Fields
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
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_N")

                'Set Field Captions
                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره رسید"
                .Columns.Item("DocNo_2").Caption = "تا شماره رسید"
                .Columns.Item("Barcode").Caption = "بارکد کالا"
                .Columns.Item("CM_Good_ID_N").Caption = "نام کالا"
                .Columns.Item("TechnicalNo").Caption = "شماره فنی"
                .Columns.Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
                .Columns.Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
                .Columns.Item("WH_Warehouse_N").Caption = "نام انبار"
                .Columns.Item("HO_OrganizationChart_ID_C").Caption = "کد واحد تحویل گیرنده"
                .Columns.Item("HO_OrganizationChart_ID_N").Caption = "نام واحد تحویل گیرنده"
                .Columns.Item("GN_Person_GN_Fix_PersonType_ID_C").Caption = "کد پرسنل تحویل گیرنده"
                .Columns.Item("GN_Person_GN_Fix_PersonType_ID_N").Caption = "نام پرسنل تحویل گیرنده"

                ' If the checkbox is ticked but neither option is checked, no row is added and the
                ' table is returned with columns only.
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", Me.txtBarcode.Text, Me.txtCM_Good_ID_N.Text,
                                  Me.ucfCM_GoodTechnicalNoH.ReturnDesc, Me.ucfCM_GoodCategory.ReturnCode, Me.ucfCM_GoodCategory.ReturnDesc,
                                  Me.ucfWH_Warehouse.ReturnDesc, Me.ucfHO_OrganizationChart.ReturnCode, Me.ucfHO_OrganizationChart.ReturnDesc,
                                  Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text, Me.txtGN_Person_ID_N.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, Me.txtBarcode.Text, Me.txtCM_Good_ID_N.Text,
                                  Me.ucfCM_GoodTechnicalNoH.ReturnDesc, Me.ucfCM_GoodCategory.ReturnCode, Me.ucfCM_GoodCategory.ReturnDesc,
                                  Me.ucfWH_Warehouse.ReturnDesc, Me.ucfHO_OrganizationChart.ReturnCode, Me.ucfHO_OrganizationChart.ReturnDesc,
                                  Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text, Me.txtGN_Person_ID_N.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "", Me.txtBarcode.Text, Me.txtCM_Good_ID_N.Text,
                                  Me.ucfCM_GoodTechnicalNoH.ReturnDesc, Me.ucfCM_GoodCategory.ReturnCode, Me.ucfCM_GoodCategory.ReturnDesc,
                                  Me.ucfWH_Warehouse.ReturnDesc, Me.ucfHO_OrganizationChart.ReturnCode, Me.ucfHO_OrganizationChart.ReturnDesc,
                                  Me.txtGN_Person_GN_Fix_PersonType_RowCode.Text, Me.txtGN_Person_ID_N.Text)
                End If
            End With

        Catch ex As Exception

        End Try

        Return dt
    End Function
    ''' <summary>
    ''' Opens the edit form for the header that owns the selected line. It does nothing on an empty
    ''' grid, with no current row or on a row with a negative index. The form is shown modeless,
    ''' with this form passed as its caller.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID becomes -1 before it is used to find the header.
        Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1)

        Dim db As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseD
        Dim WH_RequestFromWarehouseH_ID As Long = db.Get_WH_RequestFromWarehouseH_ID(RowID)

        '---------------------------------------------------------
        Dim frmNew As New WH_FrmNewRequestFromWarehouseH
        With frmNew
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditForm
            .RowID_ = WH_RequestFromWarehouseH_ID
            .Show()
        End With
        '---------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Fills the barcode for CM_Good_ID_; on an exception the previous text stays in place.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim db = New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = db.Get_Barcode(Me.CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Order: clear the technical-number choice and re-scope its lookup to the new good, then show
    ''' the barcode, then read the good's name from the first row returned. When no row comes back
    ''' the old name stays; on an exception the name is blanked.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            '--------------------------------
            ShowBarcode()
            '--------------------------------
            Dim db = New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dt = db.Select_By_RowID(Me.CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception
            txtCM_Good_ID_N.Text = ""
        End Try
    End Sub


#Region "Load & Save Settings"
    ''' <summary>
    ''' Applies the shared grid style; a failure is ignored so that loading still completes.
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
