''' <summary>
''' Loads rows from GN_Fix_Report's Select_All into a grid, filtered by a where string that the
''' caller may set before load or that either ucWhere control supplies on search. Load maximizes the
''' form when asked, sets up the toolbar, fills the grid, initializes the where controls and
''' toolbar, and then styles the grid. Each refill remembers the current RowID, swaps the grid
''' source, gives the toolbar a captioned copy for reports and charts, and seeks back to the
''' remembered row. Double-click or the toolbar edit button opens the designer for the current row.
''' </summary>
Public Class GN_FrmSelectFix_Report
    ''' <summary>
    ''' RowID that was current before the last refill, or -1 when no row was current or its RowID
    ''' was not numeric.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Passed unchanged to Select_All. Both search handlers overwrite it, so a value set by the
    ''' caller lasts only until the first search.
    ''' </summary>
    Private WhereCondition_ As String

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape dismisses the pop-up search panel first, so one press never both hides it
                ' and closes the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' Unlike ucWhere1, which stays on the form, ucWhere2 is a pop-up and is hidden once its
        ' search runs.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub


    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Appending the current user's RowID gives each user a separate toolbar key under this
            ' form, while the report key is shared by form name.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' Every filter string begins with "and", so when no condition was set the starting condition
        ' is an "and" clause that matches every row until the user searches.
        If String.IsNullOrEmpty(WhereCondition_) Then WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Sub Fill_Grid()
        ' Must run before the data source is replaced, because the saved RowID is what the final
        ' Find looks for.
        Set_current_RowID()

        Dim GN_Fix_Report_ As New ERP_DatabaseLayer.General.GN_Fix_Report
        dt_ = GN_Fix_Report_.Select_All(WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Seeks by RowID. For example, if the row with RowID 7 was current and still passes the
        ' new filter, it becomes current again.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub
    Private Sub SetFastReportDataTable()
        ' Captions go on a copy, so the grid's own table keeps its column names. The same copy
        ' feeds both the report and the chart.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Item("RowID").Caption = "کد سیستمی"
            .Item("RowName").Caption = "عنوان گزارش"
            .Item("RowDesc").Caption = "توضیحات"
        End With

        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub
    Private Sub ShowEditForm()
        ' Permission 52001 is checked first, so a user without it gets no form even when a row is
        ' selected.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(52001, True) Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        Using Frm As New GN_FrmFix_ReportDesiner

        With Frm
            ' -1D is the fallback handed to GetNumericValue for a RowID cell that holds no number.
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub LoadSettings()
        Try
            ' Any styling exception is swallowed, so the form still finishes loading.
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
