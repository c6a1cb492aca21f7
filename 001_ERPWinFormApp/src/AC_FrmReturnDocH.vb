' Lets the user pick one accounting document header from a grid and hands its RowID back to the
' caller through ReturnRowID and IsSelected. On load, FormLoadEvents sets up the toolbar and the
' default condition, then calls Fill_Grid. Fill_Grid combines the condition from the search
' controls with either a date range or a document-number range, binds the result to GridEX1, and
' refocuses the previously selected row. Double-clicking a row or pressing btnSelect stores that
' row's RowID and closes the form. Closing any other way leaves IsSelected False.
Option Strict On
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary.WelmeviaValidation

Public Class AC_FrmReturnDocH
    ' Private Members
    ' ------------------------------------------------------------ 
    Dim current_RowID As Long = -1L
    Dim dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' Condition text from the ucWhere controls; it begins with "and" because Fill_Grid joins it in
    ''' front of the date or number filter, and both then apply together.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Stays -1 unless btnSelect succeeds, so callers should read IsSelected before trusting it.
    ''' </summary>
    Private ReturnRowID_ As Long = -1L
    Private IsSelected_ As Boolean = False


    ' Public Members
    ' ------------------------------------------------------------ 
#Region "Public Members"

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
    Public Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Long)
            ReturnRowID_ = value
        End Set
    End Property
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

#End Region

#Region "EVENTS"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' A first Escape only hides the floating search panel, and Exit Select skips the
            ' Close; the form closes only when the panel is already hidden.
            Case Keys.Escape
                If Me.ucWhere2.Visible Then
                    Me.ucWhere2.Visible = False
                    Exit Select
                End If
                Me.Close()
            Case Else
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Routes double-click through btnSelect so both paths run the same row checks.
        Me.btnSelect.PerformClick()
    End Sub


    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        ' ucWhere2 is the panel the toolbar toggles, so it is hidden after searching; ucWhere1
        ' stays as it is.
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged
        ' Every filter input is disabled first and then only the set matching optFDate is
        ' re-enabled. Because this handler runs on both checking and unchecking, it covers both
        ' modes.
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        AC_ucFarsiDateAccounting1.Enabled = False
        If optFDate.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True
            UcFarsiDate1.Focus()
        Else
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' -1 is passed as GetNumericValue's fallback for the RowID cell.
        ReturnRowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

    'Methods ------------------------------------------------------------     
#Region "Methods"
    Private Sub FormLoadEvents()
        ' Order matters: the toolbar is configured before its UserControl_Load, and
        ' WhereCondition_ is set before Fill_Grid prepends it. UniqName includes the current
        ' user's RowID, so toolbar state is kept per user.
        If IsShowMaximized_ Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        With UcGridToolBar1
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        ' "and (1=1)" adds no restriction, so the first fill is limited only by the range filter.
        WhereCondition_ = "and (1=1)"
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.Fill_Grid()
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' Captures the focused RowID before the data source is replaced, since rebinding loses the
        ' current row.
        Set_current_RowID()

        Dim obj As New AC_DocH

        ' A blank or non-numeric box yields -1 here, e.g. boxes "10" and "" give "DocNo between
        ' '10' and '-1'".
        Dim docno1 As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim docno2 As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        Dim WhereCondition As String = ""

        If optFDate.Checked Then
            ' Single quotes in the date values are doubled so they stay inside the quoted
            ' literals.
            WhereCondition &= "and (FDate between '" & Replace(UcFarsiDate1.Value, "'", "''") & "' and '" & Replace(UcFarsiDate2.Value, "'", "''") & "' )" & vbCrLf
        Else
            WhereCondition &= "and (DocNo between '" & docno1.ToString & "' and '" & docno2.ToString & "' )" & vbCrLf
        End If

        ' The combined text looks like "and (1=1)", then a line break, then "and (FDate between
        ' 'a' and 'b' )", passed whole to Select_All.
        dt_ = obj.Select_All(WhereCondition_ & vbCrLf & WhereCondition)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Find Last Record
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        ' Reset first so every early exit below leaves -1 rather than a stale ID.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub LoadSettings()
        ' Styling errors are swallowed so a failure here does not stop the form from loading.
        Try
            'GridEX1 Settings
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
