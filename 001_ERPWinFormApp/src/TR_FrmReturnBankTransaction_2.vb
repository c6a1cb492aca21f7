' Lists bank transactions of one type for a chosen bank account and date range, lets the user
' filter them, and hands the picked row's RowID back to the caller. On load the form sets its
' title and a column caption from the transaction type and sets both dates to today. It limits the
' bank-account picker to the current company and starts it on GN_Person_ID_, then fills the grid.
' Fill_Grid queries TR_BankTransaction_2.Select_All with the type, account, dates and
' WhereCondition_, then moves back to the row that was current before the refresh. Either filter
' control replaces WhereCondition_ and refills the grid. Select stores the RowID and sets
' IsSelected_ before closing; Exit leaves them at -1 and False.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_WinFormApp.ClsGeneral
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Math
Imports Janus.Windows.GridEX

''' <summary>
''' Selection dialog. Set TR_Fix_BankTransactionType_ID_ before showing it; GN_Person_ID_, if set,
''' is the RowID of the bank account the picker starts on. Read IsSelected and ReturnRowID after it
''' closes.
''' </summary>
Public Class TR_FrmReturnBankTransaction_2
#Region "   modual veribales"

    ''' <summary>
    ''' RowID of the row that was current before the last refresh; Fill_Grid looks it up again after
    ''' rebinding, and -1 means no row was current.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Passed to ucfTR_BankAccount.ID during load, so it picks the bank account whose transactions
    ''' the first query returns.
    ''' </summary>
    Public GN_Person_ID_ As Int64 = -1
    ''' <summary>
    ''' Must be set before the form loads: it picks the title and caption and is the type filter
    ''' passed to Select_All. Any value other than Deposit or Daryaft keeps the designer's title and
    ''' caption.
    ''' </summary>
    Public TR_Fix_BankTransactionType_ID_ As TR_Fix_BankTransactionType = Nothing
    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' Load overwrites this with "and (1=1)", so a value set before showing the form never reaches
    ''' the first query.
    ''' </summary>
    Private WhereCondition_ As String
#End Region

#Region "   public veribales"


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

    ''' <summary>
    ''' Stays -1 unless btnSelect runs past its guards.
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

#Region "   Form events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the ucWhere2 filter panel if it is open, and only closes the form
        ' when that panel is already hidden. Insert, F2 and F3 are caught but do nothing.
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
        End Select
    End Sub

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

    ''' <summary>
    ''' A double-click goes through btnSelect, so it gets the same empty-grid and no-current-row
    ''' checks.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub

    ''' <summary>
    ''' Unlike ucWhere2, this filter control stays visible after a search.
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

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' With no rows or no current data row, nothing is returned and the dialog stays open.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ReturnRowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "    Form impelementaion "

    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Select Case TR_Fix_BankTransactionType_ID_
            Case TR_Fix_BankTransactionType.Deposit
                Me.Text = "واریز به حساب بانکی"
                GridEX1.CurrentTable.Columns("TR_BankTransactionType_ID_N").Caption = "نوع واریز"

            Case TR_Fix_BankTransactionType.Daryaft
                Me.Text = "برداشت از حساب بانکی"
                GridEX1.CurrentTable.Columns("TR_BankTransactionType_ID_N").Caption = "نوع برداشت"
        End Select

        ' Both date bounds start at today, so the first list shows only today's transactions.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        Fill_Combo()
        With UcGridToolBar1
            .UniqName = Me.Name + CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString

        End With
        With ucfTR_BankAccount
            .ConnectionString = CnString
            Dim WhereClause_ = ""
            ' Limits the picker to the current company; for company 5 the clause reads
            ' "(GN_Company_ID = 5) ".
            WhereClause_ = WhereClause_ + "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            .WhereClause = WhereClause_
            .ID = GN_Person_ID_
        End With
        ' A condition that every row meets, which starts with "and" so it can follow the query's
        ' own conditions.
        WhereCondition_ = "and (1=1)"
        ' The grid is filled before the filter controls and the toolbar are loaded, and
        ' LoadSettings runs last so grid styling applies to the bound columns.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' The current row must be saved here, before the DataSource is replaced and the grid's
        ' position is reset.
        Set_current_RowID()

        Dim TR_BankTransaction_2_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
        ' ReturnId is converted with CLng to match the account parameter of Select_All.
        dt_ = TR_BankTransaction_2_.Select_All(TR_Fix_BankTransactionType_ID_, CLng(ucfTR_BankAccount.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Searches the RowID column for the saved id so the user keeps their place after a filter
        ' or refresh.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub Fill_Combo()
    End Sub

    Private Sub LoadSettings()
        Try
            ' A styling error is caught and ignored, so it cannot stop the form from loading.
            SetDatagridviewStyle(GridEX1)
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
