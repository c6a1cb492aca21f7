' A purchase order detail report form that collects filter choices, passes them to
' PR_Reports.PR_PurchaseOrderD and binds the returned rows to GridEX1. The filters are a date or
' document-number range, a good, good category, technical number, vendor, supplier and a free
' WhereCondition fragment from the ucWhere controls. Fill_Grid is the single refresh path: it
' remembers the current RowID, queries, binds, pushes a captioned copy plus a one-row parameter
' table to UcGridToolBar1 for printing and charting, then re-finds the remembered row.
' Double-click or F3 maps the selected detail row to its header and opens the header form in view
' mode.
Imports ERP_Common, ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.FarsiDate

Public Class PR_FrmReportPurchaseOrderD
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect;
    ''' defaults to True.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            Me.IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Extra condition text handed as the last argument of the report query. FormLoadEvents
    ''' overwrites it with "and (0=1)", so a value assigned before load is replaced; afterwards only
    ''' the ucWhere search events change it.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal Value As String)
            Me.WhereCondition_ = Value
        End Set
    End Property

#Region "Form Initialization"

    'Variables
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Holds the last query result; Fill_Grid reassigns it, and SetFastReportDataTable works on a
    ''' copy so the grid's table keeps its RowID column.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' -1 means no good chosen. It is both a report argument and part of the technical-number
    ''' lookup's where clause, so any change must be followed by
    ''' Set_ucf_Properties_ucfCM_GoodTechnicalNoH.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1
    ''' <summary>
    ''' Vendor and supplier hold the RowID of a person/person-type link row, not a person RowID; -1
    ''' means no filter was picked.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1
    'Public variables
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String

    ''' <summary>
    ''' Closing the form is the only trigger for SaveSettings.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' A form-level KeyDown only sees keys pressed in child controls when KeyPreview is on. Escape
    ''' works in two steps: the first press hides an open ucWhere2 panel, and only a press with the
    ''' panel hidden closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            ' Insert and F2 match a case with no body, so this form takes no action for them.
            Case Keys.Insert, Keys.F2

            Case Keys.F3
                ' F3 follows the view button's visibility, so hiding that button also turns off
                ' the shortcut.
                If Me.UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub

#End Region

#Region "GridEX1"

    ''' <summary>
    ''' Home and End jump to the first or last row, guarded by RowCount so an empty grid is left
    ''' alone.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-click uses the same path as the toolbar View button, including ShowViewForm's checks
    ''' for a current row.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub

#End Region

#Region "ucGridToolBar"

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the second search panel; BringToFront keeps it drawn above the grid when shown.
        Me.ucWhere2.Visible = Not (Me.ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhere1"

    ''' <summary>
    ''' The returned clause replaces WhereCondition outright rather than adding to the previous one,
    ''' then the grid is requeried.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition = WhereClasue
        Fill_Grid()
    End Sub

#End Region

#Region "ucWhere2"

    ''' <summary>
    ''' Same as ucWhere1, but the panel is also hidden after the search so the grid is visible.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "Filter"

    ''' <summary>
    ''' Shared by the two options and the checkbox. Every range control is disabled first, then only
    ''' the group matching the checked option is enabled, and only while the checkbox is ticked;
    ''' with it unticked both groups stay disabled. Exit Sub after each Focus keeps the cursor in
    ''' the first field of the enabled group.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        Me.UcFarsiDate1.Enabled = False
        Me.UcFarsiDate2.Enabled = False
        Me.txtDocNo1.Enabled = False
        Me.txtDocNo2.Enabled = False
        Me.lblDocNo1.Enabled = False
        Me.lblDocNo2.Enabled = False
        Me.lblFDate1.Enabled = False
        Me.lblFDate2.Enabled = False
        If (Me.optFDate.Checked And Me.chkFilter_FDateOrDocNo.Checked) Then
            Me.UcFarsiDate1.Enabled = True
            Me.UcFarsiDate2.Enabled = True
            Me.lblFDate1.Enabled = True
            Me.lblFDate2.Enabled = True

            Me.UcFarsiDate1.Focus()
            Exit Sub
        End If
        If (Me.optDocNo.Checked And Me.chkFilter_FDateOrDocNo.Checked) Then
            Me.txtDocNo1.Enabled = True
            Me.txtDocNo2.Enabled = True
            Me.lblDocNo1.Enabled = True
            Me.lblDocNo2.Enabled = True

            Me.txtDocNo1.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Opens the good picker modally with no goods filter. Only a confirmed selection changes
    ''' CM_Good_ID_ and refreshes barcode, name and technical-number lookup; cancelling leaves the
    ''' previous good. Dispose is called because a form shown with ShowDialog is not disposed when
    ''' it closes.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Dim FC As New ERP_WinFormApp.CM_FrmReturnGood
            With FC
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.None
                'End Filters
                .ShowDialog()
                If .IsSelected = True Then
                    Me.CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                End If
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clearing the good also clears the technical-number choice and rebuilds its where clause,
    ''' which becomes CM_Good_ID = -1.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        Me.CM_Good_ID_ = -1
        Me.txtBarcode.Text = ""
        Me.txtCM_Good_ID_N.Text = ""
        Me.ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub

    ''' <summary>
    ''' The picker is restricted to the Vendor person type. The returned link RowID is stored, and
    ''' two lookups on it fill the code and name boxes that ReportParameters later prints.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Dim FC As New ERP_WinFormApp.GN_FrmReturnPerson_PersonType
            With FC
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                'End Filters
                .ShowDialog()
                If .IsSelected = True Then
                    Me.GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = obj.Get_RowCode(Me.GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = obj.Get_GN_Person_ID_N(Me.GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets the vendor filter to the -1 sentinel and blanks the boxes so the printed parameters
    ''' match.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        Me.GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Same flow as the vendor picker, restricted to the Supplier person type and writing to the
    ''' supplier fields.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Dim FC As New ERP_WinFormApp.GN_FrmReturnPerson_PersonType
            With FC
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                'End Filters
                .ShowDialog()
                If .IsSelected = True Then
                    Me.GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = obj.Get_RowCode(Me.GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = obj.Get_GN_Person_ID_N(Me.GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        Me.GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Order matters here. The lookups get their where clauses before use, and the toolbar gets its
    ''' names and connection before Fill_Grid hands it data tables. The first Fill_Grid runs with
    ''' "and (0=1)", which is always false, so the grid opens empty until the user searches.
    ''' User-control loads, access and grid styling follow.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_GoodCategory()
        With UcGridToolBar1
            ' The grid name includes the current user's RowID, so user 12 gets the form name
            ' followed by 12. The report name uses the form name alone, shared by all users.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        WhereCondition_ = "and (0=1)"
        ' Both range ends default to today's date, so choosing date mode without editing searches
        ' a single day.
        Me.UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        'Load Settings
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits technical numbers to the current company and the current good. For company 3 and good
    ''' 57 it yields "(GN_Company_ID = 3)" and "AND (CM_Good_ID = 57)" on separate lines. The good
    ''' ID is fixed into the string, so this must run again after every good change.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With Me.ucfCM_GoodTechnicalNoH
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            WhereClause = WhereClause & "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbNewLine
            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Categories are limited only by company, so this never needs re-running when the good
    ''' changes.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With Me.ucfCM_GoodCategory
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Set_current_RowID must run before DataSource is replaced, because rebinding loses the
    ''' current row. Document numbers fall back to -1 when the text is not numeric. SearchDocs stays
    ''' None when the checkbox is clear, and also when it is ticked with neither option checked.
    ''' </summary>
    Sub Fill_Grid()
        Set_current_RowID()

        Dim objR As New ERP_DatabaseLayer.Purchase.PR_Reports()
        Dim I_DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim I_DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        Dim SearchDocs As Enums.SearchDocs = Enums.SearchDocs.None
        If Me.chkFilter_FDateOrDocNo.Checked = True Then
            If Me.optDocNo.Checked Then
                SearchDocs = Enums.SearchDocs.ByDocNo
            ElseIf Me.optFDate.Checked Then
                SearchDocs = Enums.SearchDocs.ByDate
            End If
        End If

        ' Argument order is dates, doc numbers, search mode, category, good, technical number,
        ' vendor, supplier, extra condition. Unselected lookups and pickers pass their -1 or empty
        ' values through unchanged, so the data layer decides how those act.
        dt_ = objR.PR_PurchaseOrderD(Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, _
                                         I_DocNo1, I_DocNo2, _
                                         SearchDocs, _
                                         CLng(ucfCM_GoodCategory.ReturnId), _
                                         CM_Good_ID_, _
                                         CLng(ucfCM_GoodTechnicalNoH.ReturnId), _
                                         GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                         WhereCondition_)

        GridEX1.DataSource = dt_

        ' Runs after every query so printing and charting always use the rows now shown.
        SetFastReportDataTable()

        ' Reselects the row that was current before the refresh by matching RowID. When no row was
        ' current, current_RowID is -1.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first so every early exit below leaves -1, which Fill_Grid then searches for.
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Me.current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy so removing RowID and renaming captions do not change the grid's table.
    ''' Remove throws on a missing column, and Item returns Nothing for one, so the query result
    ''' must contain every column named here.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt_SumReport As DataTable = dt_.Copy
        With dt_SumReport.Columns
            .Remove("RowID")

            .Item("Quantity").Caption = "مقدار سفارش"
            .Item("FDateNeed").Caption = "تاریخ نیاز"

            .Item("RowDesc").Caption = "شرح آیتم"
            .Item("Barcode").Caption = "بارکد کالا"
            .Item("CM_Good_ID_N").Caption = "نام کالا"
            .Item("CM_MeasureUnit_ID_N").Caption = "واحد"
            .Item("TechnicalNo").Caption = "شماره فنی"
            .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
            .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"

            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("Conditions").Caption = "شرایط سفارش"
            .Item("POH_RowDesc").Caption = "شرح سفارش"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_N").Caption = "نام فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_N").Caption = "نام کارپرداز"

            .Item("Count_DocD").Caption = "تعداد اجزاء"
        End With

        ' The same captioned table feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt_SumReport
        UcGridToolBar1.DataTableChart = dt_SumReport


        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a one-row table of the filter values for the report header. Values are added by
    ''' position, so their order must match the column order above. Date columns are filled only in
    ''' date mode and document numbers only in number mode, else left empty. If the checkbox is
    ''' ticked with neither option checked, no row is added.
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

                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_N")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Supplier_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Supplier_N")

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
                .Columns("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Supplier_N").Caption = "نام کارپرداز"

                If Me.chkFilter_FDateOrDocNo.Checked Then
                    If Me.optFDate.Checked Then
                        .Rows.Add(Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, "", "", _
                                 Me.txtBarcode.Text, Me.txtCM_Good_ID_N.Text, Me.ucfCM_GoodTechnicalNoH.ReturnDesc, _
                                 Me.ucfCM_GoodCategory.ReturnCode, Me.ucfCM_GoodCategory.ReturnDesc, _
                                 Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, Me.txtGN_Person_ID_N_Vendor.Text, _
                                 Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, Me.txtGN_Person_ID_N_Supplier.Text)
                    ElseIf Me.optDocNo.Checked Then
                        .Rows.Add("", "", Me.txtDocNo1.Text, Me.txtDocNo2.Text, _
                        Me.txtBarcode.Text, Me.txtCM_Good_ID_N.Text, Me.ucfCM_GoodTechnicalNoH.ReturnDesc, _
                                 Me.ucfCM_GoodCategory.ReturnCode, Me.ucfCM_GoodCategory.ReturnDesc, _
                        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, Me.txtGN_Person_ID_N_Vendor.Text, _
                                 Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, Me.txtGN_Person_ID_N_Supplier.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "", _
                        Me.txtBarcode.Text, Me.txtCM_Good_ID_N.Text, Me.ucfCM_GoodTechnicalNoH.ReturnDesc, _
                                 Me.ucfCM_GoodCategory.ReturnCode, Me.ucfCM_GoodCategory.ReturnDesc, _
                        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, Me.txtGN_Person_ID_N_Vendor.Text, _
                                 Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, Me.txtGN_Person_ID_N_Supplier.Text)
                End If

            End With
        Catch ex As Exception

        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Needs a current data row. The detail RowID is turned into its header ID with one lookup, and
    ''' the header form opens non-modally in View mode with this form as its caller.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim PR_PurchaseOrderD_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim obj As New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD
        Dim PR_PurchaseOrderH_ID As Long = obj.Get_PR_PurchaseOrderH_ID(PR_PurchaseOrderD_ID)

        Dim FC As New PR_FrmNewPurchaseOrderH
        With FC
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = PR_PurchaseOrderH_ID
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Fills the barcode box for the good in CM_Good_ID_, which must already be set.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim obj As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = obj.Get_Barcode(Me.CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears any technical number picked for the old good before rebuilding its where clause for
    ''' the new one. The name comes from the first matching row's RowName; with no rows the name box
    ''' keeps its earlier text.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            ShowBarcode()

            Dim obj As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dt As DataTable = obj.Select_By_RowID(Me.CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "LoadSettings"

    ''' <summary>
    ''' Called last in FormLoadEvents, after the first bind, so the style applies to the grid as
    ''' loaded.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "SaveSettings"

    ''' <summary>
    ''' Runs from the FormClosed handler.
    ''' </summary>
    Private Sub SaveSettings()
        Try
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "SetUserAccess"

    ''' <summary>
    ''' Called from FormLoadEvents after the user controls load and before LoadSettings.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
