''' <summary>
''' A selection dialog for safte records. The caller sets GN_Person_ID_, TR_Fix_SafteType_ID_ and
''' optionally IsShowMaximized before showing it, then reads IsSelected and ReturnRowID after it
''' closes. On load, the type chooses the receive or pay captions and filter items, sets up the
''' person picker and toolbar, and loads the grid through Fill_Grid. Fill_Grid turns the person,
''' filter combo, date-field combo, date range and WhereCondition_ into one TR_SafteH.Select_All
''' call, then restores the previously highlighted row. Picking a row by button or double-click
''' stores its RowID and closes the form.
''' </summary>
Public Class TR_FrmReturnSafteH
    ''' <summary>
    ''' RowID of the grid row highlighted before a refill; Fill_Grid uses it to re-find that row
    ''' after rebinding, and -1 means none.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Preselects the person picker on load; its ReturnId, not this field, is what Fill_Grid
    ''' filters by.
    ''' </summary>
    Public GN_Person_ID_ As Int64 = -1
    ''' <summary>
    ''' Left as Nothing, this is the enum's zero value; if that matches neither case below, captions
    ''' stay as designed, the action combo stays empty and no action code is sent.
    ''' </summary>
    Public TR_Fix_SafteType_ID_ As ERP_Common.Enums.TR_Fix_SafteType = Nothing

    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays -1 unless btnSelect_Click runs, so the caller should check IsSelected first.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal Value As Int64)
            ReturnRowID_ = Value
        End Set
    End Property

    Private IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property
#Region " ExitForm "
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the open ucWhere2 search panel and only closes the form when the
        ' panel is already hidden.
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
#End Region
#Region " Grid box"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount guards keep MoveFirst/MoveLast from running on an empty grid.
                If Me.GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through btnSelect so both ways of choosing share the same guards and
        ' return values.
        Me.btnSelect.PerformClick()
    End Sub
#End Region
#Region " SearchBox "
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel and brings it in front of the grid it overlaps.
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
        Me.ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The new clause replaces the previous condition rather than adding to it, then the grid
        ' is reloaded.
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub
#End Region
#Region " Select Button "
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Checks run in order: empty grid, no current row, then a negative RowIndex such as a
        ' group or header row; any of them leaves IsSelected False.
        If Me.GridEX1.RowCount = 0 Then Return
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' -1 is given as the fallback if the RowID cell cannot be read as a number.
        ReturnRowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D)
        IsSelected_ = True
        Me.Close()
    End Sub
#End Region
#Region " Close Button "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region
#Region " FormLoad "
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then WindowState = FormWindowState.Maximized

        ' Captions depend on direction: for received notes the person is the payer and FDate1 is
        ' the receive date; for paid notes the person is the receiver and FDate1 is the payment
        ' date.
        Select Case TR_Fix_SafteType_ID_
            Case ERP_Common.Enums.TR_Fix_SafteType.GetieccheDoreInForReceive
                Me.Text = "انتخاب سفته دریافتی"
                Me.lblucfGN_Person.Text = "پرداخت کننده"
                GridEX1.CurrentTable.Columns("FDate1").Caption = "تاریخ دریافت"
                GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد پرداخت کننده"
                GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام پرداخت کننده"
            Case ERP_Common.Enums.TR_Fix_SafteType.GetieccheDoreOutForPay
                Me.Text = "انتخاب سفته پرداختی"
                Me.lblucfGN_Person.Text = "دریافت کننده"
                GridEX1.CurrentTable.Columns("FDate1").Caption = "تاریخ پرداخت"
                GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد دریافت کننده"
                GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام دریافت کننده"
        End Select

        ' Both ends of the date range start at today's Farsi date, so the first load shows only
        ' that day's records.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        ' The filter combo must be filled and both combos given an index before Fill_Grid, which
        ' maps their SelectedIndex values to query arguments.
        FillCombo_cboFilterTR_Fix_SafteAction_ID()
        Me.cboFDate.SelectedIndex = 0
        Call Fill_Combo()

        With Me.UcGridToolBar1
            ' Adding the current user's RowID to the form name keeps toolbar state separate per
            ' user, while reports are keyed by form name alone.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        Dim strWhere As String

        With Me.ucfGN_Person
            .ConnectionString = ERP_Common.PublicVariables.CnString
            strWhere = ""
            ' The person picker lists only people of the current company.
            strWhere &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
            ' Set before Fill_Grid, because Fill_Grid passes the picker's ReturnId to the query.
            .ID = GN_Person_ID_
        End With

        ' Starting condition for the first load; a later search replaces it.
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()
        '=================== Load Setting
        Call LoadSettings()

    End Sub
#End Region
#Region "Grid Filling Data"


    Public Sub Fill_Grid()
        ' Records the highlighted row before dt_ is replaced, because after rebinding the old
        ' current row is gone.
        Call Set_current_RowID()

        Dim SortField As String
        Dim objSafte As ERP_DatabaseLayer.Treasury.TR_SafteH

        Dim GetieccheDoreIOAction As String = ""
        Select Case TR_Fix_SafteType_ID_
            Case ERP_Common.Enums.TR_Fix_SafteType.GetieccheDoreInForReceive
                ' The combo index becomes an action code by direction: index 0 gives "1" for
                ' receive or "3" for pay, index 1 gives "2" or "4", and the third item sends an
                ' empty string.
                Select Case Me.cboFilterTR_Fix_SafteAction_ID.SelectedIndex
                    Case 0
                        GetieccheDoreIOAction = "1"
                    Case 1
                        GetieccheDoreIOAction = "2"
                    Case 2
                        GetieccheDoreIOAction = ""
                End Select
            Case ERP_Common.Enums.TR_Fix_SafteType.GetieccheDoreOutForPay
                Select Case Me.cboFilterTR_Fix_SafteAction_ID.SelectedIndex
                    Case 0
                        GetieccheDoreIOAction = "3"
                    Case 1
                        GetieccheDoreIOAction = "4"
                    Case 2
                        GetieccheDoreIOAction = ""
                End Select

        End Select

        SortField = "FDate1"
        ' cboFDate picks which date column the query uses as SortField: index 0 gives FDate1,
        ' index 1 gives FDate2.
        Select Case Me.cboFDate.SelectedIndex
            Case 0
                SortField = "FDate1"
            Case 1
                SortField = "FDate2"
        End Select

        objSafte = New ERP_DatabaseLayer.Treasury.TR_SafteH

        ' Parameter order matters: type, person id, action code, date field, range start, range
        ' end, then the extra condition.
        dt_ = objSafte.Select_All( _
                        TR_Fix_SafteType_ID_, _
                        CLng(Me.ucfGN_Person.ReturnId), _
                        GetieccheDoreIOAction, _
                        SortField, _
                        UcFarsiDate1.Value, _
                        UcFarsiDate2.Value, _
                        WhereCondition_ _
                      )

        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()
        ' Moves the cursor back to the row whose RowID matched before the refill; with -1 there is
        ' normally no matching row.
        Me.GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Return
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' Same fallback rule as btnSelect_Click, so an unreadable RowID leaves -1.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub
    Private Sub SetFastReportDataTable()

    End Sub


    Private Sub FillCombo_cboFilterTR_Fix_SafteAction_ID()

        ' Items are added without clearing, so this relies on being called once per form load.
        Select Case Me.TR_Fix_SafteType_ID_
            Case ERP_Common.Enums.TR_Fix_SafteType.GetieccheDoreInForReceive
                With Me.cboFilterTR_Fix_SafteAction_ID
                    .Items.Add("سفته های دریافتی")
                    .Items.Add("سفته های عودت شده")
                    .Items.Add("همه سفته ها")
                    .SelectedIndex = 0
                End With
            Case ERP_Common.Enums.TR_Fix_SafteType.GetieccheDoreOutForPay
                With Me.cboFilterTR_Fix_SafteAction_ID
                    .Items.Add("سفته های پرداختی")
                    .Items.Add("سفته های استرداد شده")
                    .Items.Add("همه سفته ها")
                    .SelectedIndex = 0
                End With
        End Select
    End Sub
    Private Sub Fill_Combo()
    End Sub
#End Region
#Region " Settings "
    Private Sub LoadSettings()
        Try
            ' Any error from grid styling is caught and ignored so that loading still finishes.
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

    Private Sub SetUserAccess()

    End Sub

End Class
