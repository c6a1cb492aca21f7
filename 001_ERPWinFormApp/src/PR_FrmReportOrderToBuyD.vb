' Shows a filterable report of order-to-buy detail rows and sends the same rows to the grid
' toolbar's report and chart. Load sets up the lookup controls and an always-false condition, so
' the first fill returns no rows. Each search stores the filter fragment in WhereCondition_ and
' calls Fill_Grid. Fill_Grid reads the date or document-number range, the category and
' technical-number lookups, and the good and vendor ids kept in fields, then queries
' PR_Reports.PR_OrderToBuyD. Double-clicking a row or pressing F3 opens the edit form for the
' header that owns the selected detail row.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.General
Imports MelriRia
Imports Janus.Windows.GridEX.EditControls

Public Class PR_FrmReportOrderToBuyD

    ''' <summary>
    ''' RowID of the row that was selected before a refill, so Fill_Grid can select it again
    ''' afterwards; -1 means no row was selected.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest query result bound to GridEX1; SetFastReportDataTable works on a copy of it so the
    ''' bound table keeps its RowID column.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Selected good, or -1 for none; Fill_Grid filters by it and the technical-number lookup's
    ''' WhereClause is built from it.
    ''' </summary>
    Dim CM_Good_ID_ As Int64 = -1
    ''' <summary>
    ''' Selected vendor person/type row, or -1 for none; it is passed straight to the report query.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra condition fragment from the ucWhere controls, passed as the last argument of
    ''' PR_OrderToBuyD.
    ''' </summary>
    Dim WhereCondition_ As String

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' FormLoadEvents overwrites the backing field with "and (0=1)" at load, so a value set here
    ''' only counts for fills made after loading.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region "Form Loading/Closing"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

#End Region

#Region "Form KeyDown"

    ''' <summary>
    ''' Escape closes the popup filter panel first and closes the form only when the panel is
    ''' already hidden; F2 and Insert are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
                Return

            Case Keys.F2, Keys.Insert

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    ''' <summary>
    ''' The RowCount checks stop MoveFirst and MoveLast from running on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select
    End Sub

#End Region

#Region "Toolbar Clicked Event"

    ''' <summary>
    ''' Sends double-clicks through the View handler, so the row checks in ShowViewForm apply here
    ''' too.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' BringToFront keeps the toggled panel above the grid when it overlaps it.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "Filter Events"

    ''' <summary>
    ''' ucWhere1 stays on the form, so only ucWhere2, the popup, is hidden after its search.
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
    ''' One handler serves the checkbox and both option buttons. It first disables every range
    ''' control, then enables only the pair that matches the chosen option, and only while the
    ''' checkbox is checked. For example, if optDocNo is checked and the checkbox is not, both
    ''' ranges stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, optFDate.CheckedChanged, optDocNo.CheckedChanged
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

#End Region

#Region "Select Events"

    ''' <summary>
    ''' FilterGoods.Hide is set on the picker before it opens. Exceptions are swallowed, so if the
    ''' dialog or the lookup fails, the earlier selection stays as it was.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try

            Using frm As New CM_FrmReturnGood()
            With frm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.Hide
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
    ''' Resetting the id and then rebuilding the WhereClause makes the technical-number lookup
    ''' filter on CM_Good_ID = -1.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""
        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub

    ''' <summary>
    ''' The picker is limited to the Vendor person type. The code and the name text boxes are both
    ''' filled from the returned id and are later used as report parameters.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try

            Using frm As New GN_FrmReturnPerson_PersonType()
            With frm
                .GN_Fix_PersonType_ID_ = GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim objClass As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = objClass.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = objClass.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

#End Region

#Region "Procedures : Fill/View and Show"

    ''' <summary>
    ''' The lookup WhereClauses are set before Fill_Grid because Fill_Grid reads their ReturnId
    ''' values. The "(0=1)" condition is never true, so the grid starts empty until a search
    ''' replaces it. Toolbar UniqName adds the user's RowID so each user gets a separate key.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then WindowState = FormWindowState.Maximized
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_GoodCategory()

        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        WhereCondition_ = "and (0=1)"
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
    ''' Limits technical numbers to the current company and the selected good. With no good selected
    ''' the clause reads "CM_Good_ID = -1". It must run again whenever CM_Good_ID_ changes, and the
    ''' remove and select paths both do so.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim wh_str As String = ""
            wh_str = wh_str & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbNewLine
            wh_str = wh_str & "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbNewLine
            .WhereClause = wh_str
        End With
    End Sub

    ''' <summary>
    ''' Category choices are limited only to the current company.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim wh_str As String = ""
            wh_str = wh_str & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbNewLine
            .WhereClause = wh_str
        End With
    End Sub

    ''' <summary>
    ''' The current RowID is captured before rebinding replaces the grid data. Document-number text
    ''' is converted with -1 as the fallback value. searchMode stays All unless the checkbox is
    ''' checked and an option is chosen. After binding, the report tables are rebuilt and Find
    ''' selects the row with the saved RowID. For example, if row 57 was selected and is still in
    ''' the new result, it is selected again.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim searchMode As SearchDocs
        Dim objclass As New ERP_DatabaseLayer.Purchase.PR_Reports

        Dim DocNo1 As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim DocNo2 As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        searchMode = SearchDocs.All
        If Me.chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                searchMode = SearchDocs.ByDocNo
            ElseIf optFDate.Checked Then
                searchMode = SearchDocs.ByFDate
            End If
        End If
        dt_ = objclass.PR_OrderToBuyD(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, searchMode, CLng(ucfCM_GoodCategory.ReturnId), CM_Good_ID_, CLng(ucfCM_GoodTechnicalNoH.ReturnId), GN_Person_GN_Fix_PersonType_ID_Vendor_, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Gives -1 when there is no current row or when the current row has a negative RowIndex.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' Works on a copy so that removing RowID does not affect the grid. The captions supply the
    ''' column labels shown in the report. The report and the chart get the same table.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")

            .Item("Quantity").Caption = "مقدار"
            .Item("UnitPrice").Caption = "بهای واحد"
            .Item("TotalPrice").Caption = "جمع مبلغ"
            .Item("RowDesc").Caption = "شرح آیتم"
            .Item("Barcode").Caption = "بارکد کالا"
            .Item("CM_Good_ID_N").Caption = "نام کالا"
            .Item("CM_MeasureUnit_ID_N").Caption = "واحد"
            .Item("TechnicalNo").Caption = "شماره فنی"
            .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
            .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("Conditions").Caption = "شرایط خرید"
            .Item("OTBH_RowDesc").Caption = "شرح دستور خرید"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_N").Caption = "نام فروشنده"
            .Item("Count_DocD").Caption = "تعداد اجزاء"
        End With

        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a one-row table of the filter values shown on the report. Dates appear only in date
    ''' mode and document numbers only in number mode; the other pair is empty strings. If the
    ''' checkbox is checked but neither option is, no row is added and the table stays empty.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dtParams As New DataTable
        Try
            With dtParams
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("Barcode")
                .Columns.Add("CM_Good_ID_N")
                .Columns.Add("TechnicalNo")
                .Columns.Add("CM_GoodCategory_ID_C")
                .Columns.Add("CM_GoodCategory_ID_N")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_N")
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("Barcode").Caption = "بارکد کالا"
                .Columns("CM_Good_ID_N").Caption = "نام کالا"
                .Columns("TechnicalNo").Caption = "شماره فنی"
                .Columns("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
                .Columns("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Vendor_N").Caption = "نام فروشنده"

                If Me.chkFilter_FDateOrDocNo.Checked Then
                    If Me.optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text)

                    ElseIf Me.optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text)

                    End If
                Else
                    .Rows.Add("", "", "", "", txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text)
                End If
            End With
        Catch ex As Exception
            'do not show any exception!!!
        End Try
        Return dtParams
    End Function

    ''' <summary>
    ''' The selected row's RowID is a detail id, so Get_PR_OrderToBuyH_ID turns it into the header
    ''' id that the edit form needs. Show opens the edit form without blocking, so this report stays
    ''' usable.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim PR_OrderToBuyD_ID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

        Dim objclass As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD()
        Dim RowID As Int64 = objclass.Get_PR_OrderToBuyH_ID(PR_OrderToBuyD_ID)

        Dim frm As New PR_FrmNewOrderToBuyH()
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ForEdit
            .RowID_ = RowID
            .Show()
        End With

    End Sub

#End Region

#Region "Sub Functions"

    ''' <summary>
    ''' If the lookup throws, the barcode text keeps its previous value.
    ''' </summary>
    Private Sub ShowBarcode()
        Try

            Dim objClass As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes()
            txtBarcode.Text = objClass.Get_Barcode(CM_Good_ID_)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The technical-number choice is cleared and its filter rebuilt first, since the old choice
    ''' belonged to the previous good. The name comes from RowName in the first returned row; if no
    ''' row comes back, the name box is left unchanged.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try

            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            ShowBarcode()
            Dim dt As DataTable
            Dim obj_CM_Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good()
            dt = obj_CM_Good.Select_By_RowID(CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")

            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Form Settings"

    ''' <summary>
    ''' Runs last in FormLoadEvents, after the first fill has bound data to GridEX1.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The body is wrapped in Try, so closing the form cannot fail because of this call.
    ''' </summary>
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

#End Region

    Private Sub SetUserAccess()
    End Sub

End Class
