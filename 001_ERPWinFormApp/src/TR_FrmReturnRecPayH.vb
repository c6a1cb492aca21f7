' A picker dialog that lists receipt or payment header rows of one record type, filtered by
' person, a date range and a where clause, and returns the chosen row's RowID. The caller sets
' TR_Fix_RecPayType_ID_, GN_Person_ID_ and optionally IsShowMaximized before showing it. Load
' relabels the UI for the type, configures the toolbar and person lookup, then runs the first
' Fill_Grid. Each search replaces WhereCondition_ and refills the grid, restoring the previous
' current row when it is still present. After closing, the caller reads IsSelected and
' ReturnRowID.
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Public Class TR_FrmReturnRecPayH

    ''' <summary>
    ''' RowID of the row that was current before a refill, used by Fill_Grid to find that row again;
    ''' -1 means no row was current.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    Dim dt_ As New DataTable()
    Public GN_Person_ID_ As Int64 = -1
    ''' <summary>
    ''' Picks the captions set in FormLoadEvents and is passed to Select_All as the type filter; a
    ''' value other than the two handled cases leaves the designer captions unchanged.
    ''' </summary>
    Public TR_Fix_RecPayType_ID_ As ERP_Common.Enums.TR_Fix_RecPayType = Nothing

#Region "PROPERTIES"
    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    ''' <summary>
    ''' Stays -1 unless btnSelect_Click gets past its guards.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Int64)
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

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' While the floating search panel is open, Escape only hides it, so a second
                ' Escape is needed to close the form.
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            ' Insert exits early; F2 and F3 match a case with no action.
            Case Keys.Insert : Exit Sub
            Case Keys.F2, Keys.F3
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home : If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveFirst()
            Case Keys.End : If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Routing the double-click through the button applies the same row guards and closes the
        ' form in the same way.
        Me.btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Unlike ucWhere2, this search control stays visible after refilling.
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' An empty grid, no current row or a negative RowIndex exits with ReturnRowID and
        ' IsSelected left at their previous values.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The -1D argument is the fallback handed to GetNumericValue for the RowID cell, and
        ' IsSelected_ is set either way.
        ReturnRowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#Region "FUNCTIONS"


#Region "(SUB) FormLoadEvents"
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        Select Case TR_Fix_RecPayType_ID_
            Case ERP_Common.Enums.TR_Fix_RecPayType.REC_PAY
                Me.Text = "رسیدهای دریافت"
                Me.lblucfGN_Person.Text = "پرداخت کننده"
                Me.GridEX1.CurrentTable.Columns("TR_Fix_RecPayHType_ID_N").Caption = "نوع دریافت"
                Me.GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ دریافت"
                Me.GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد پرداخت کننده"
                Me.GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام پرداخت کننده"
                Me.GridEX1.CurrentTable.Columns("PersonName").Caption = "نام تحویل گیرنده"

            Case ERP_Common.Enums.TR_Fix_RecPayType.PAY_ORDER
                Me.Text = "اعلامیه های پرداخت"
                Me.lblucfGN_Person.Text = "دریافت کننده"
                Me.GridEX1.CurrentTable.Columns("TR_Fix_RecPayHType_ID_N").Caption = "نوع پرداخت"
                Me.GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ پرداخت"
                Me.GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد دریافت کننده"
                Me.GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام دریافت کننده"
                Me.GridEX1.CurrentTable.Columns("PersonName").Caption = "نام تحویل دهنده"
        End Select

        ' Both ends of the date range start on the same current Farsi date string.
        Me.UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Combo()
        Dim strWhere As String
        With UcGridToolBar1
            ' Appending the current user's RowID gives the toolbar a separate name per user for
            ' this form, while the report name is the form name alone.
            .UniqName = Me.Name + ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        With ucfGN_Person
            .ConnectionString = ERP_Common.PublicVariables.CnString
            strWhere = ""
            ' Restricts the person lookup to the current company's rows.
            strWhere &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " + ControlChars.CrLf
            .WhereClause = strWhere
            ' Preselects the person given by the caller; its ReturnId then feeds every Select_All
            ' call.
            .ID = Me.GN_Person_ID_
        End With
        ' The condition begins with "and" so it is joined onto the query built by Select_All;
        ' "(1=1)" adds no restriction.
        Me.WhereCondition_ = "and (1=1)"
        ' This first fill runs before the where controls and toolbar are loaded and before
        ' LoadSettings styles the grid.
        Fill_Grid()

        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()

    End Sub
#End Region

#Region "(SUB) Fill_Combo"
    Private Sub Fill_Combo()

    End Sub
#End Region

#Region "(SUB) LoadSettings"
    Private Sub LoadSettings()
        Try
            ' Any error while styling the grid is swallowed, so the form still opens.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "(SUB) SaveSettings"
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
#End Region

#End Region

#Region "FILL GRID"
    Public Sub Fill_Grid()
        ' The current row is read before DataSource is replaced, since the new table replaces the
        ' rows the old position referred to.
        Set_current_RowID()
        Dim BLL_ = New ERP_DatabaseLayer.Treasury.TR_RecPayH
        ' The type, person, both dates and the where clause are all sent to Select_All together,
        ' so any change to one of them needs a full refill.
        dt_ = BLL_.Select_All(TR_Fix_RecPayType_ID_, CLng(ucfGN_Person.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Looks up the saved RowID in the new rows; with -1 or an ID no longer listed, no row
        ' matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub
#End Region

    Private Sub SetUserAccess()

    End Sub

End Class
