' A lookup form that lists TR_Draft records so the user can pick one, filtered by bank account,
' person, a date range and an extra condition from the search controls. Loading sets the filter
' controls and runs a first Fill_Grid. Each search replaces WhereCondition_ and refills the grid,
' keeping the previously current row selected. Selecting a row stores its RowID in ReturnRowID,
' sets IsSelected and closes the form, so the caller reads both properties after the form closes.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports DevComponents.DotNetBar

Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports System.Data.SqlClient.SqlException

Imports ERP_Common.PublicVariables

Public Class TR_FrmReturnDraft
    ''' <summary>
    ''' RowID of the row that was current before a refill, kept so Fill_Grid can find that row
    ''' again; -1 means none.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the rows last returned by Select_All, and is rebound to the grid on every fill.
    ''' </summary>
    Dim dt_ As New DataTable

#Region "Frm Properties"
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
    ''' Passed as the last argument to Select_All. It starts as "and (1=1)" at load and is replaced
    ''' by whatever either search control returns.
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
    ''' Stays -1 unless btnSelect records a row, so callers should check IsSelected before using it.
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

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The first Escape only hides an open search panel, and a second Escape closes the form.
    ''' Insert, F2 and F3 are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
                Return

            Case Keys.Insert, Keys.F2
                Return

            Case Keys.F3
                Return

        End Select

        Return
    End Sub

    ''' <summary>
    ''' Home and End jump only when the grid has rows.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
                Return
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                Return
        End Select

        Return
    End Sub

    ''' <summary>
    ''' A double-click goes through btnSelect, so the same row checks apply.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub
    ''' <summary>
    ''' Unlike ucWhere1, this floating search panel hides itself after it applies its condition.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' All three guards leave IsSelected false and the form open when there is no usable current
    ''' row.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If (IsNothing(GridEX1.CurrentRow)) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The RowID cell is converted with -1 given as the fallback value, and the form closes
        ' right after.
        Me.ReturnRowID_ = GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D)
        Me.IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

#Region "My Functions"
    ''' <summary>
    ''' Order matters here: the dates, the combo index and the lookup company filters must be set
    ''' before the first Fill_Grid, because Fill_Grid reads all of them.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If


        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Call Fill_Combo()
        ' Index 0 makes Fill_Grid order by FDate1.
        cboFDate.SelectedIndex = 0


        Dim strWhere_ As String = ""
        Dim strWhere2_ As String = ""


        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        '-------------------------------------
        With ucfTR_BankAccount
            .ConnectionString = CnString
            strWhere_ = ""
            strWhere_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            .WhereClause = strWhere_
        End With

        With ucfGN_Person
            .ConnectionString = CnString
            strWhere2_ = ""
            strWhere2_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            .WhereClause = strWhere2_
        End With
        ' An always-true condition, so the first fill is limited only by the lookups and dates.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()
        Call LoadSettings()


    End Sub

    ''' <summary>
    ''' Remembers the current row, queries with the current filter values, rebinds the grid and then
    ''' moves back to the remembered RowID.
    ''' </summary>
    Public Sub Fill_Grid()
        Call Set_current_RowID()

        Dim MyCls As New ERP_DatabaseLayer.Treasury.TR_Draft
        Dim s_orderBy_ As String = "FDate1"

        ' Index 1 orders by FDate2. Any other index, including -1, keeps the default FDate1.
        Select Case cboFDate.SelectedIndex
            Case 0
                s_orderBy_ = "FDate1"
            Case 1
                s_orderBy_ = "FDate2"
        End Select

        dt_ = MyCls.Select_All(CLng(ucfTR_BankAccount.ReturnId), _
                               CLng(ucfGN_Person.ReturnId), _
                               s_orderBy_, _
                               UcFarsiDate1.Value, _
                               UcFarsiDate2.Value, _
                               WhereCondition_)

        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        ' Searches the RowID column for the value captured before the refill, so the user's
        ' position survives a new search.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so a missing or invalid current row leaves no stale RowID behind.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If (IsNothing(GridEX1.CurrentRow)) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    Private Sub Fill_Combo()

    End Sub

    ''' <summary>
    ''' Any styling error is swallowed, so form load does not fail because of grid styling.
    ''' </summary>
    Private Sub LoadSettings()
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
#End Region

End Class
