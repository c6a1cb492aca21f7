' Shows cash receipts or cash payments in a grid, filtered by person, a Farsi date range and an
' extra SQL condition, and lets the user pick one row. The caller sets TR_Fix_CashType_ID_,
' GN_Person_ID_ and IsShowMaximized before showing the form. After it closes, the caller reads
' ReturnRowID and IsSelected. Load adapts the captions to the cash type, sets up the filters and
' fills the grid. Searches from either where-control replace WhereCondition_ and refill the grid.
' Selecting a row by button or double-click stores its RowID and closes the form.
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer

Public Class TR_FrmReturnCash

#Region "Data Members"

    ''' <summary>
    ''' RowID of the grid's current row, captured before each refill so the same record can be found
    ''' again afterwards; -1 means no row was current.
    ''' </summary>
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable

    Public GN_Person_ID_ As Long = -1
    ''' <summary>
    ''' Defaults to 0; a value matching neither case in FormLoadEvents leaves the designer title and
    ''' captions unchanged but is still passed to the data layer.
    ''' </summary>
    Public TR_Fix_CashType_ID_ As ERP_Common.Enums.TR_Fix_CashType = 0

#End Region

#Region "Properties"

#Region "Form Properties"

    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' نمایش حداکثر صفحه
    ''' </summary>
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
    ''' شرط فیلتر
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property


    Private ReturnRowID_ As Long = -1
    ''' <summary>
    ''' شناسه رکورد انتخاب شده
    ''' </summary>
    Public Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Long)
            ReturnRowID_ = value
        End Set
    End Property


    Private IsSelected_ As Boolean = False
    ''' <summary>
    ''' آیا رکوردی انتخاب شده است
    ''' </summary>
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

#End Region

#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SaveSettings()

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()

    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Insert, F2 and F3 are caught but do nothing. Escape first hides the floating search
        ' panel, and only closes the form when that panel is already hidden.
        Select Case e.KeyCode

            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Else
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Guarded so Home and End do nothing on an empty grid.
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Routes double-clicks through the same checks and result-setting as the Select button.
        Me.btnSelect.PerformClick()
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
        ' ucWhere2 is the pop-up search panel, so it hides after searching, while ucWhere1 stays
        ' in place.
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A RowID cell that is not numeric yields -1, yet IsSelected is still set to True below.
        ReturnRowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Custom Events"

    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        ' Only the title, the person label and three grid column captions depend on the cash type;
        ' the grid columns themselves are shared.
        Select Case TR_Fix_CashType_ID_
            Case ERP_Common.Enums.TR_Fix_CashType.DaryaftNaghdi
                Me.Text = "دریافتهای نقدی"
                lblucfGN_Person.Text = "پرداخت کننده"
                GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ دریافت"
                GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد پرداخت کننده"
                GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام پرداخت کننده"
            Case ERP_Common.Enums.TR_Fix_CashType.PardakhtNaghdi
                Me.Text = "پرداختهای نقدی"
                lblucfGN_Person.Text = "دریافت کننده"
                GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ پرداخت"
                GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد دریافت کننده"
                GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام دریافت کننده"
        End Select

        ' Both range ends start at today, so the first fill shows only the current day's records.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        Fill_Combo()

        Dim WhereClause As String

        With UcGridToolBar1
            ' Appending the user's RowID keeps toolbar settings separate per user, while the
            ' report name is shared per form.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        With Me.ucfGN_Person
            .ConnectionString = ERP_Common.PublicVariables.CnString
            WhereClause = ""
            ' Limits the person lookup to the current company.
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
            ' Set before Fill_Grid because Fill_Grid reads this control's ReturnId as the person
            ' filter.
            .ID = GN_Person_ID_
        End With

        ' A condition that is always true, so the first fill applies only the cash type, person
        ' and date filters.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()

    End Sub

    Public Sub Fill_Grid()
        ' Must run before the data source is replaced, while the old current row still exists. For
        ' example, if the row with RowID 42 is current, Find below searches the new data's RowID
        ' column for 42 and moves to it.
        Set_current_RowID()

        Dim cash As New ERP_DatabaseLayer.Treasury.TR_Cash
        dt_ = cash.Select_All(TR_Fix_CashType_ID_, CLng(Me.ucfGN_Person.ReturnId), Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        Me.GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    Private Sub Fill_Combo()

    End Sub

    Private Sub LoadSettings()
        Try

            ' Any exception from styling is swallowed so that loading the form still completes.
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
