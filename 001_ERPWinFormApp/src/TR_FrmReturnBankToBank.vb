' Shows TR_BankToBank records in a grid as a picker, filtered by a first and second bank account,
' a date range and a search condition. Loading gives both date pickers FarsiDate.strFarsiDate,
' limits both account pickers to the current company, then queries and binds the table. Each
' search from either where-panel replaces the stored condition and requeries, trying to keep the
' highlighted row by its RowID. Choosing a row stores its RowID in ReturnRowID, sets IsSelected
' and closes the form, so a caller reads those two properties after it closes.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Treasury
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Math

Public Class TR_FrmReturnBankToBank

#Region "   Private Parameters"

    ''' <summary>
    ''' RowID of the row highlighted before a refresh, or -1 when there is none, so Fill_Grid can
    ''' reselect it afterwards.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Holds the table from the latest query; each refresh replaces it rather than merging into it.
    ''' </summary>
    Private dt_ As New DataTable

#End Region

#Region "   Public Parameters"

    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Extra condition handed to Select_All; FormLoadEvents overwrites it, so a value set before
    ''' the form loads is not kept.
    ''' </summary>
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
    ''' Stays -1 unless a row is chosen through btnSelect.
    ''' </summary>
    Private ReturnRowID_ As Long = -1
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

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the search panel when it is open, so a second press is needed
                ' to close the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.F2, Keys.Insert

            Case Keys.F3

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
        ' Double-clicking a row selects it exactly as the Select button does.
        btnSelect.PerformClick()
    End Sub

#Region "ToolBar Events"

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Both where-panels store their clause and requery; only the pop-up panel hides itself
        ' afterwards.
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

#End Region

#End Region

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Nothing is returned when the grid is empty, has no current row, or the current row has a
        ' negative index.
        If (GridEX1.RowCount = 0) Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub 'No right row is selected

        ' A RowID cell that is not numeric gives the -1 fallback passed here.
        ReturnRowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)

        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


#Region "   Methods "

    Private Sub FormLoadEvents()
        ' The property has to be set before the form loads for this to have any effect.
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        Fill_Combo()

        With UcGridToolBar1
            ' Toolbar state is keyed per form and per user, while its reports are keyed per form
            ' only.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        With ucfTR_BankAccount_1
            .ConnectionString = CnString
            Dim strWhereCondition As String = ""
            ' Both account pickers show only accounts whose GN_Company_ID is the current company.
            strWhereCondition &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = strWhereCondition
        End With

        With ucfTR_BankAccount_2
            .ConnectionString = CnString
            Dim strWhereCondition As String = ""
            strWhereCondition &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = strWhereCondition
        End With

        ' Since 1=1 is always true, the first load filters only by the two accounts and the two
        ' dates.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    Public Sub Fill_Grid()
        ' The current RowID is captured before the data source is replaced.
        Set_current_RowID()

        Dim tr_InvoiceVoucher As New TR_BankToBank
        ' Each picker's ReturnId is converted with CLng, and the dates are passed as the pickers'
        ' values.
        dt_ = tr_InvoiceVoucher.Select_All(CLng(ucfTR_BankAccount_1.ReturnId), CLng(ucfTR_BankAccount_2.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Looks up the remembered RowID in the new data so the same record stays highlighted after
        ' a refresh.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If (GridEX1.RowCount < 0) Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub 'No right row is selected

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    Private Sub Fill_Combo()

    End Sub

    Private Sub LoadSettings()
        Try
            ' A failure while styling the grid is caught, so it cannot stop the form from opening.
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
