' Shows a filtered list of coffer-to-coffer records and lets the user pick one, then close. On
' load, FormLoadEvents scopes both coffer pickers to the current company and sets both date
' fields. It then queries TR_CofferToCoffer.Select_All and binds the result to GridEX1. The two
' search controls replace WhereCondition and refill the grid. Fill_Grid refocuses the previously
' selected row after each refill. A caller opens the form and, after it closes, reads IsSelected
' and then ReturnRowID.
Imports ERP_Common.Public_Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Treasury
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class TR_FrmReturnCofferToCoffer

#Region "Properties"
    ''' <summary>
    ''' RowID of the row that had focus before the last refill, or -1 when there was none; Fill_Grid
    ''' uses it to restore focus.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Table last returned by Select_All and bound to GridEX1.
    ''' </summary>
    Private dt_ As New DataTable

    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads.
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
    ''' Extra condition passed to Select_All; the load default "and (1=1)" shows it is appended
    ''' after an existing condition. Each search overwrites it.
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
    ''' Stays -1 unless btnSelect_Click succeeds, so callers should test IsSelected first.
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
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property
#End Region

#Region "Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first closes the pop-up search panel and closes the form only when that panel is
    ''' already hidden.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.F2, Keys.Insert
            Case Keys.F3
        End Select
    End Sub

    ''' <summary>
    ''' RowCount guards keep Home and End from moving in an empty grid.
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
    ''' Double-click goes through btnSelect so the same row checks apply.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' ucWhere2 is the toggled search panel and hides itself after searching; ucWhere1 stays
    ''' visible.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        ' Without a focused data row, the form stays open and IsSelected stays False.
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' -1D is passed as the fallback for an empty or non-numeric RowID cell.
        Me.ReturnRowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        Me.IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Methods"

    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        ' Both date fields get the same value, so the first query covers a single date.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Combo()

        With UcGridToolBar1
            ' Appending the user's RowID keeps toolbar settings per user and per form, while
            ' reports are keyed by form only.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With


        With Me.ucfTR_Coffer_ID_1
            .ConnectionString = CnString
            Dim S As String
            S = ""
            ' Limits the source coffer lookup to coffers of the current company.
            S &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = S
        End With

        With Me.ucfTR_Coffer_ID_2
            .ConnectionString = CnString
            Dim S As String
            S = ""
            S &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = S
        End With

        ' Neutral condition so the first query returns everything within the coffer and date
        ' filters.
        WhereCondition_ = "and (1=1)"

        ' The grid is filled before the search and toolbar controls run their load routines.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()

    End Sub

    Sub Fill_Grid()
        ' Captured before DataSource is replaced, since rebinding loses the current row.
        Set_current_RowID()
        Dim T1 As New TR_CofferToCoffer
        ' Either ReturnId can be empty, so its CLng result depends on what the picker returns when
        ' nothing is chosen.
        dt_ = T1.Select_All(CLng(Me.ucfTR_Coffer_ID_1.ReturnId), CLng(Me.ucfTR_Coffer_ID_2.ReturnId), Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Refocuses the earlier row by RowID; with current_RowID at -1 no row is expected to
        ' match.
        Me.GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Starts from -1 so any early exit leaves "no row" recorded.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    Private Sub Fill_Combo()

    End Sub

    Private Sub LoadSettings()
        Try
            ' Styling failures are swallowed so the form still opens.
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
