' Shows a per-warehouse stock report in a grid, filtered by warehouse, good category, an optional
' single good and a free-form condition from two condition-builder controls. Every search stores
' its condition and calls Fill_Grid, which asks the warehouse reports layer for the rows and binds
' them. Fill_Grid also hands the toolbar a captioned copy of the rows and a one-row table of the
' active filters for printing and charting. The selected good is kept as an ID, with its barcode
' and name shown in text boxes. On load the lookups are scoped to the current company and the grid
' starts empty.
Imports System.Data.OleDb
Imports DevComponents.DotNetBar
Imports ERP_Common

Public Class WH_FrmReportStock

#Region "Members & Properties"

    ''' <summary>
    ''' RowID of the grid row that was current before the last refill, so Fill_Grid can reselect it;
    ''' -1 means none.
    ''' </summary>
    Private current_RowID As Int64 = -1

    ''' <summary>
    ''' The table last returned by the stock query and bound to the grid; SetFastReportDataTable
    ''' works from a copy of it.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' ID of the single good to filter on; -1 means no good is chosen, and btnRemove_CM_Good sets
    ''' it back to that value.
    ''' </summary>
    Dim CM_Good_ID_ As Int64 = -1

    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
        Get
            Return IsShowMaximized_
        End Get
    End Property

    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
        Get
            Return WhereCondition_
        End Get
    End Property

#End Region

#Region "1- Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the pop-up search panel if it is open and only closes the form when
        ' the panel is already hidden. Insert and F2 are matched here but do nothing.
        Select Case (e.KeyCode)
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert, Keys.F2
            Case Keys.F3
                ' F3 opens the view only when the toolbar's view button is visible, so the key
                ' follows the same rule as the button.
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

#End Region

#Region "11- Grid Events"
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

#Region "5- ToolBar Events"

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub

#End Region

#Region "2-1- ucWhereBuilder"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Unlike ucWhere1, this builder is the toggled pop-up, so it hides itself once the grid is
    ''' refilled.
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

#Region "2- ToolBar Menu's Events"
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Dim frm As New CM_FrmReturnGood
            With frm
                ' Asks the good picker to list goods without filtering them. Any error in the
                ' dialog is swallowed, leaving the previous selection in place.
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                ' The ID and its text boxes change only when the user actually picked a row, so
                ' cancelling the dialog keeps the current good.
                If .IsSelected Then
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                End If
            End With
            frm.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""
    End Sub

#End Region

#Region "4- Functions"

    Private Sub FormLoadEvents()

        '1- Set CurrentFormState
        If Me.IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Fill_Combo()

        '3- Show DefaultDataonGrids
        With UcGridToolBar1
            ' The toolbar's unique name joins the form name and the current user's RowID, so it is
            ' distinct per user; the report name is the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString
            Dim WhereClase As String = ""
            ' Limits the warehouse lookup to rows of the current company; the category lookup
            ' below uses the same condition.
            WhereClase = WhereClase & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = WhereClase
        End With

        With ucfCM_GoodCategory
            .ConnectionString = PublicVariables.CnString
            Dim WhereClase As String = ""
            WhereClase = WhereClase & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = WhereClase
        End With

        ' This condition is false for every row, so the first load asks for no stock rows until a
        ' search replaces it.
        WhereCondition_ = "and (0=1)"
        Fill_Grid()

        ' The builders and the toolbar are initialised only after the first Fill_Grid.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        '4- Set Grid Security.
        SetUserAccess()

        'A- Set Grid Settings.
        LoadSettings()

    End Sub

    Public Sub Fill_Grid()

        ' The current row's ID must be read before DataSource is replaced, because rebinding loses
        ' the selection.
        Set_current_RowID()

        Dim WH_Report As New ERP_DatabaseLayer.Warehouse.WH_Reports
        ' The lookups' selected IDs, the chosen good (-1 for none) and the stored condition are
        ' passed together, so every filter applies at once.
        dt_ = WH_Report.Stock(CLng(ucfWH_Warehouse.ReturnId), _
                              CLng(ucfCM_GoodCategory.ReturnId), _
                              CM_Good_ID_, _
                              WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Reselects the row whose RowID matches the one saved before the refill. When the ID is -1
        ' or the row is gone, no match is found and the grid keeps its default position.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        ' Each guard leaves current_RowID at -1 when there is no usable current row, for example
        ' right after an empty load.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A null or non-numeric RowID cell also falls back to -1.
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing RowID for printing does not touch the grid's table. The
        ' grid still needs RowID for Set_current_RowID and Find.
        Dim dt As DataTable = dt_.Copy

        With dt.Columns
            .Remove("RowID")
            .Item("Barcode").Caption = "بارکد"
            .Item("CM_Good_ID_N").Caption = "نام کالا"
            .Item("CanPurchase").Caption = "قابل خرید"
            .Item("CanSale").Caption = "قابل فروش"
            .Item("Stock").Caption = "موجودی"
            .Item("CM_MeasureUnit_ID_N").Caption = "واحد اندازه گیری"
            .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی"
            .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی"
            .Item("CM_Fix_GoodType1_ID_N").Caption = "کالا/مجموعه کالا"
        End With

        UcGridToolBar1.DataTableFastReport = dt
        ' The report and the chart get the same captioned table.
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub

    Private Function ReportParameters() As DataTable
        ' Builds a single row holding the display text of each active filter, so a printed report
        ' can show what it was filtered by.
        Dim dt_ReportParams As New DataTable
        Try
            With dt_ReportParams
                .Columns.Add("WH_Warehouse_ID_N")
                .Columns.Add("CM_GoodCategory_ID_C")
                .Columns.Add("CM_GoodCategory_ID_N")
                .Columns.Add("Barcode")
                .Columns.Add("CM_Good_ID_N")

                .Columns("WH_Warehouse_ID_N").Caption = "انبار"
                .Columns("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی"
                .Columns("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی"
                .Columns("Barcode").Caption = "بارکد کالا"
                .Columns("CM_Good_ID_N").Caption = "نام کالا"

                .Rows.Add( _
                           ucfWH_Warehouse.ReturnDesc, _
                           ucfCM_GoodCategory.ReturnCode, _
                           ucfCM_GoodCategory.ReturnDesc, _
                           txtBarcode.Text, _
                           txtCM_Good_ID_N.Text _
                          )
            End With
        Catch ex As Exception
        End Try

        Return dt_ReportParams
    End Function

    Private Sub ShowViewForm()
    End Sub

    Private Sub Fill_Combo()
    End Sub

    Private Sub ShowBarcode()
        Try
            Dim cm_goodcodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            ' Any failure clears the barcode box rather than leaving the previous good's barcode.
            txtBarcode.Text = cm_goodcodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
            txtBarcode.Text = ""

        End Try

    End Sub

    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()
            Dim dt_Good_info As DataTable
            Dim CM_Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            dt_Good_info = CM_Good.Select_By_RowID(CM_Good_ID_)
            ' If no row is found for the ID, the name box keeps its previous text. Only an
            ' exception clears it.
            If dt_Good_info.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_Good_info.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception
            txtCM_Good_ID_N.Text = ""

        End Try
    End Sub

#End Region

#Region "12- Grid Settings"
    Private Sub LoadSettings()
        Try
            ' Any error while styling the grid is ignored, so a styling failure does not stop the
            ' form from loading.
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
