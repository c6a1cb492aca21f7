' A picker dialog lets the user choose a company in GridEX1 and then one of that company's
' financial years in GridEX2, and hands both row IDs back through public properties. Loading fills
' the company grid. Every current-cell move in it refills the year grid, filtered by the current
' company's RowID. Before showing the form, the caller can narrow both lists through the
' WhereCondition properties. After it closes, the caller reads IsSelected to tell a choice from a
' cancel, and the two active-filter combo positions are saved to settings for the next session.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation

Public Class AC_FrmReturnFinancialYear_ID

    '------------------------------------------------------------------------------------------------------------- Defines
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Holds the same remembered RowID for GridEX2, the financial-year grid.
    ''' </summary>
    Dim current_RowID_2 As Int64 = -1

#Region "Controls"
    '------------------------------------------------------------------------------------------------------------- Controls

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub chkShowInActive_GN_Company_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Changing the company filter reloads only the company grid. The year grid follows only when
    ''' the current cell in GridEX1 moves.
    ''' </summary>
    Private Sub cboIsActive_GN_Company_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_GN_Company.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub cboIsActive_AC_FinancialYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_FinancialYear.SelectedIndexChanged
        Fill_Grid_2()
    End Sub

    ''' <summary>
    ''' This fires on any cell move, including one inside the same company row, so the year grid is
    ''' reloaded each time. Set_current_RowID_2 keeps the chosen year current when the company has
    ''' not changed.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' ====================================================== Validating
        If GridEX1.RowCount = 0 Then Exit Sub
        ' Both grids must have a real current data row. Otherwise the handler returns without
        ' closing and IsSelected stays False.
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) = True Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        ' ====================================================== 
        Dim GN_Company_ID As Int64 = Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim AC_FinancialYear_ID As Int64 = Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)

        Me.GN_Company_ID_ = GN_Company_ID
        Me.AC_FinancialYear_ID_ = AC_FinancialYear_ID
        ' This is the only place IsSelected becomes True. Escape, the Exit button or the window
        ' close box all leave it False.
        Me.IsSelected_ = True

        Me.Close()
    End Sub

    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        ' A double-click goes through the same checks as the Select button.
        btnSelect.PerformClick()
    End Sub

#End Region

#Region "Others"

    ' ---------------------------------------------------------------- Public Exchanging
    Private GN_Company_ID_ As Integer = -1
    Public Property GN_Company_ID() As Integer
        Get
            Return GN_Company_ID_
        End Get
        Set(ByVal value As Integer)
            GN_Company_ID_ = value
        End Set
    End Property

    Private AC_FinancialYear_ID_ As Integer = -1
    Public Property AC_FinancialYear_ID() As Integer
        Get
            Return AC_FinancialYear_ID_
        End Get
        Set(ByVal value As Integer)
            AC_FinancialYear_ID_ = value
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

    ''' <summary>
    ''' This is passed unchanged to the company query and stays Nothing unless the caller sets it.
    ''' </summary>
    Private WhereCondition_Company_ As String
    Public Property WhereCondition_Company() As String
        Get
            Return WhereCondition_Company_
        End Get
        Set(ByVal value As String)
            WhereCondition_Company_ = value
        End Set
    End Property

    Private WhereCondition_FinancialYear_ As String
    Public Property WhereCondition_FinancialYear() As String
        Get
            Return WhereCondition_FinancialYear_
        End Get
        Set(ByVal value As String)
            WhereCondition_FinancialYear_ = value
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------- FormLoadEvents
    Private Sub FormLoadEvents()
        '-------------------- SetUserAccess
        SetUserAccess()

        '-------------------- Fill_Grid Data
        Fill_Grid()

        '-------------------- Form
        MinimumSize = Size

        '-------------------- LoadSettings
        LoadSettings()
    End Sub

    '------------------------------------------------------------------------------------------------------------- Fill_Grid
    Sub Fill_Grid()

        '-------------------- Set current_RowID
        Set_current_RowID()

        '-------------------- Fill Grid
        Dim Cls As New ERP_DatabaseLayer.General.GN_Company
        Dim dt As New DataTable
        ' The combo's SelectedIndex itself is passed as the activity argument, so the order of the
        ' combo's items must line up with what Select_All expects.
        dt = Cls.Select_All(cboIsActive_GN_Company.SelectedIndex, WhereCondition_Company_)
        ' Replacing the DataSource loses the current row, which is why its RowID was captured
        ' first. The Find below then moves back to it. For example, if RowID 7 was current, the
        ' grid is searched for 7 after the reload; a -1 or a vanished row matches nothing.
        GridEX1.DataSource = dt

        '-------------------- Find RowID
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    '------------------------------------------------------------------------------------------------------------- Fill_Grid_2
    Sub Fill_Grid_2()

        '-------------------- Set current_RowID
        Set_current_RowID_2()

        '-------------------- Cls
        Dim GN_Company_ID As Int64 = -1
        ' When no company row is current, -1 is passed as the company filter for the year query.
        If GridEX1.RowCount > 0 AndAlso IsNothing(GridEX1.CurrentRow) = False AndAlso GridEX1.CurrentRow.RowIndex >= 0 Then
            GN_Company_ID = GridEX1.CurrentRow.Cells("RowID").Value
        End If

        '-------------------- Fill Grid
        Dim Cls As New ERP_DatabaseLayer.Accounting.AC_FinancialYear
        Dim dt As New DataTable
        dt = Cls.Select_All(cboIsActive_AC_FinancialYear.SelectedIndex, GN_Company_ID, WhereCondition_FinancialYear_)
        GridEX2.DataSource = dt

        '-------------------- Find RowID
        GridEX2.Find(GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID_2, -1, 1)
    End Sub

    '------------------------------------------------------------------------------------------------------------- Set current_RowID
    Private Sub Set_current_RowID()
        ' The value is reset first, so every early exit below leaves -1 and the later Find matches
        ' nothing.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub

        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' This must run before the DataSource is replaced, because the new table no longer has the
        ' old current row.
        current_RowID = Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    '------------------------------------------------------------------------------------------------------------- Set current_RowID_2
    Private Sub Set_current_RowID_2()
        current_RowID_2 = -1
        If GridEX2.RowCount < 0 Then Exit Sub

        If IsNothing(GridEX2.CurrentRow) = True Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID_2 = Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    '------------------------------------------------------------------------------------------------------------- LoadSettings
    Private Sub LoadSettings()
        Try
            ' Setting SelectedIndex raises SelectedIndexChanged whenever the index actually
            ' changes. So restoring the settings can reload the grids again after FormLoadEvents
            ' has already filled them.
            cboIsActive_GN_Company.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Company
            cboIsActive_AC_FinancialYear.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_FinancialYear

            ' Both grids get the shared style after the data is bound.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
        Catch ex As Exception
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------- SaveSettings
    Private Sub SaveSettings()
        ' Any exception here is swallowed. A bad or missing setting leaves the combos and grids
        ' unchanged instead of stopping the close.
        Try
            ' This runs from FormClosed, so the filter choices are saved whether the user picked a
            ' row or cancelled.
            Settings_cboIsActive.Default.cboIsActive_GN_Company = cboIsActive_GN_Company.SelectedIndex
            Settings_cboIsActive.Default.cboIsActive_AC_FinancialYear = cboIsActive_AC_FinancialYear.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------- SetUserAccess
    Private Sub SetUserAccess()
    End Sub


#End Region

End Class
