' Shows a filtered list of bank transactions in a grid and lets the caller pick one of them. The
' caller sets the transaction type, the person ID and the window options before showing the form.
' On load, the form configures the date pickers, toolbar and account picker, then runs Fill_Grid.
' Fill_Grid queries by type, selected account, date range and WhereCondition_, rebinds the grid
' and restores the cursor row. Selecting a row stores its RowID in ReturnRowID and sets IsSelected
' before closing.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.Enums
Public Class TR_FrmReturnBankTransaction

    ''' <summary>
    ''' RowID under the grid cursor just before a reload, or -1 when there is none, so Fill_Grid can
    ''' move the cursor back to it afterwards.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, where it becomes the account picker's initial ID, so it must be
    ''' set before the form loads.
    ''' </summary>
    Public GN_Person_ID_ As Int64 = -1
    ''' <summary>
    ''' Drives both the title and the query filter. Types other than DEPOSIT and WITHDRAWL leave the
    ''' designer title unchanged.
    ''' </summary>
    Public TR_Fix_BankTransactionType_ID_ As TR_Fix_BankTransactionType = TR_Fix_BankTransactionType.NIL
    Private IsShowMaximized_ As Boolean = False
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property
    ''' <summary>
    ''' Stays -1 unless btnSelect_Click finds a usable current row.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            Return Me.ReturnRowID_
        End Get
        Set(ByVal value As Int64)
            Me.ReturnRowID_ = value
        End Set
    End Property
    ''' <summary>
    ''' Lets the caller tell a real pick from closing through Escape or Exit, where both values keep
    ''' their defaults.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            Return Me.IsSelected_
        End Get
        Set(ByVal value As Boolean)
            Me.IsSelected_ = value
        End Set
    End Property
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the open search panel, so a second Escape is needed to close
                ' the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert, Keys.F2
            Case Keys.F3

        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through the button so it gets the same row guards.
        btnSelect.PerformClick()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The new clause replaces the previous one rather than adding to it.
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
        ' Any of these guards closes nothing and leaves ReturnRowID and IsSelected unchanged.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Me.ReturnRowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
        Me.IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        Select Case Me.TR_Fix_BankTransactionType_ID_
            Case TR_Fix_BankTransactionType.DEPOSIT
                Me.Text = "واریز به حساب بانکی"
            Case TR_Fix_BankTransactionType.WITHDRAWL
                Me.Text = "برداشت از حساب بانکی"
        End Select
        ' Both range ends start at today's date, so the first load covers a single day.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        Fill_Combo()

        With UcGridToolBar1
            ' Adding the user's RowID gives each user separate toolbar state for this form, while
            ' the report name is shared by all users.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfTR_BankAccount
            .ConnectionString = PublicVariables.CnString
            Dim str As String = ""
            ' Limits the account picker to accounts of the current company.
            str &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = str
            .ID = Me.GN_Person_ID_
        End With
        ' Starts with "and" and is always true, so the first load adds no restriction beyond type,
        ' account and dates.
        WhereCondition_ = "and (1=1)"
        ' Runs after the pickers are configured, because the query reads the account picker's
        ' ReturnId and both dates.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    Sub Fill_Grid()
        ' آخرين سطر جدول را ميگيريم
        Set_current_RowID()
        ' گرفتن اطلاعات
        Dim TR_BankTransactions As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
        dt_ = TR_BankTransactions.Select_All(Me.TR_Fix_BankTransactionType_ID_, CLng(Me.ucfTR_BankAccount.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, Me.WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' پس اينجا لازم است موقعيت مكاني اشاره گر روي آخرين ركورد قرار گيرد
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        ' Reset first, so that an early exit through any guard leaves -1.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
    End Sub
    Private Sub SetFastReportDataTable()


    End Sub
    Private Sub Fill_Combo()
    End Sub
    Private Sub LoadSettings()

        ' Any styling exception is swallowed, so the form still opens with default grid styling.
        Try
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
