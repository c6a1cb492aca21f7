' Shows one person's treasury bill report in a grid, filtered by a date range, two cheque check
' boxes and an optional where fragment from either of two where-builder controls. On load, the
' form sets defaults and fills the grid once. Fill_Grid then rebuilds the report every time a
' search runs: it remembers the selected RowID, reloads dt_, hands a trimmed copy to the toolbar's
' report and chart, and reselects the remembered row. Double-click, F3 or the toolbar View button
' open an edit form chosen by the row's type code.
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia
Public Class TR_FrmReportBillPerson
    ''' <summary>
    ''' RowID of the selected row, saved before each reload so Fill_Grid can select the same row
    ''' afterwards; -1 means no row was selected.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Report rows bound to GridEX1; each Fill_Grid call replaces this with a new table.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Person preselected in ucfGN_Person on load; it must be set before the form loads, because
    ''' FormLoadEvents copies it only once.
    ''' </summary>
    Public GN_Person_ID_ As Int64 = -1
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
    ''' Setting this does not refresh the grid, and FormLoadEvents overwrites it, so a value set
    ''' before Load is lost.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#Region "Forms Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the ucWhere2 search panel if it is open, and only closes the form
        ' when the panel is already hidden.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()
        End Select
    End Sub
#End Region
#Region "Grid Events"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' Home and End check RowCount so an empty grid is never told to move.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
                Exit Select

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                Exit Select

        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub
#End Region
#Region "UcGridToolBar1 Events"
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
#End Region
#Region "UcWhereBuilder1 Events"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' ucWhere1 stays visible after its search, unlike ucWhere2 below, which hides itself.
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
#End Region
#Region "UcWhereBuilder2 Events"
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region
#Region "Helper Private Functions"
    ''' <summary>
    ''' The order matters: the dates, the person lookup and WhereCondition_ must all be set before
    ''' Fill_Grid, which reads them.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        Call Fill_Combo()
        With UcGridToolBar1
            ' Appending the user's RowID gives each user a separate toolbar name for this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString
            Dim s As String = ""
            ' Restricts the person lookup to persons of the current company.
            s = s & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = s
            .ID = GN_Person_ID_
        End With
        ' An always-true fragment, so the first fill adds no extra filter beyond person, dates and
        ' check boxes.
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        Call SetUserAccess()
        Call LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' Must run before dt_ is replaced, while the old current row still exists.
        Call Set_current_RowID()

        Dim rpt As New ERP_DatabaseLayer.Treasury.TR_Reports

        dt_ = rpt.Bill_For_One_Person( _
        CLng(ucfGN_Person.ReturnId), _
        UcFarsiDate1.Value, UcFarsiDate2.Value, _
        chkShow_ChequePay_DarJarianVosol.Checked, _
        chkShow_ChequeRec_DarJarianVosol.Checked, _
        WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Reselects the saved row. For example, if RowID 57 was selected before a search and the
        ' new data still has 57, the grid returns to that row.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A RowID cell that is not numeric falls back to -1.
        current_RowID = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing the ID columns leaves dt_ and the bound grid untouched.
        Dim dt As DataTable = dt_.Copy()
        With dt.Columns
            .Remove("RowID")
            .Remove("TR_Fix_AffectedInPersonType_ID")
            .Remove("TR_Fix_AffectedInPersonCategory_ID")

            ' Gives the visible columns Persian captions for the report and chart.
            .Item("TR_Fix_AffectedInPersonCategory_ID_N").Caption = "نوع عملیات"
            .Item("TR_Fix_AffectedInPersonType_ID_N").Caption = "عملیات"
            .Item("FDate").Caption = "تاریخ"
            .Item("DocumentNumber").Caption = "شماره"
            .Item("BedTot").Caption = "بدهکار"
            .Item("BesTot").Caption = "بستانکار"
            .Item("Mondeh").Caption = "مانده"
            .Item("MondehType").Caption = "نوع مانده"
            .Item("RowDesc").Caption = "توضیحات"
        End With
        ' The same trimmed table feeds both the fast report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        ' The type code picks the edit form below, and a non-numeric cell yields -1.
        Dim TypeID As Int64 = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInPersonType_ID").Value, -1D))

        ' Each form opens non-modally in edit mode on the row's RowID and receives this form as
        ' CalledForm_. For example, code 203 opens TR_FrmEditChequeRecD. A code not listed,
        ' including -1, opens nothing.
        Select Case TypeID
            Case 100, 200
                Dim Frm As New TR_FrmNewCash
                With Frm
                    .CalledForm_ = Me
                    .FormMode_ = Enums.FrmNewEditModes.EditMode
                    .RowID_ = RowID
                    .Show()
                End With
            Case 101, 105, 203, 205
                Dim Frm As New TR_FrmEditChequeRecD
                With Frm
                    .CalledForm_ = Me
                    .FormMode_ = Enums.FrmNewEditModes.EditMode
                    .RowID_ = RowID
                    .Show()
                    .Focus()
                End With
            Case 102, 106, 202, 206
                Dim Frm As New TR_FrmEditSafteD
                With Frm
                    .CalledForm_ = Me
                    .FormMode_ = Enums.FrmNewEditModes.EditMode
                    .RowID_ = RowID
                    .Show()
                    .Focus()
                End With
            Case 103
                Dim Frm As New TR_FrmNewDraft
                With Frm
                    .CalledForm_ = Me
                    .FormMode_ = Enums.FrmNewEditModes.EditMode
                    .RowID_ = RowID
                    .Show()
                    .Focus()
                End With
            Case 104, 201, 204
                Dim Frm As New TR_FrmEditChequePayD
                With Frm
                    .CalledForm_ = Me
                    .FormMode_ = Enums.FrmNewEditModes.EditMode
                    .RowID_ = RowID
                    .Show()
                    .Focus()
                End With
        End Select
    End Sub
    Private Sub Fill_Combo()

    End Sub
#End Region
#Region "Save & Load Settings"
    Private Sub LoadSettings()
        Try
            ' Errors from styling the grid are swallowed, so a styling failure cannot stop the
            ' form from loading.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "UserAccess"
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
