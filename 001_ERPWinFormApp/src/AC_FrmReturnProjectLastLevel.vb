' Shows projects from AC_Project.Select_All_LastNode in a grid, queries again on each change to
' the search box, and returns the chosen row through properties. The caller sets IsActive and
' OnlyShowLastNodes before showing the form, since both are first read when the grid fills on
' load. Enter, double-click and the select button all go through btnSelect_Click, which copies the
' row's values and sets IsSelected before closing. Escape and the exit button close without
' touching the outputs, so the caller checks IsSelected after the form closes.
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports Janus.Windows
Public Class AC_FrmReturnProjectLastLevel
    ' RowID value that stands for no project chosen.
    Const Unknow As Int64 = -1
    ''' <summary>
    ''' RowID of the row that was current just before a refill, so Fill_Grid can return to it.
    ''' Unknow means there is none.
    ''' </summary>
    Dim current_RowID As Int64 = Unknow
    ''' <summary>
    ''' Keeps whatever the caller set, Unknow by default, unless a row is selected.
    ''' </summary>
    Dim AC_Project_ID_ As Int64 = Unknow
    Dim FullRowCode_ As String = ""
    Dim FullRowName_ As String = ""
    ''' <summary>
    ''' Passed as the last argument of the query; True is the default.
    ''' </summary>
    Dim OnlyShowLastNodes_ As Boolean = True
    Dim IsActive_ As Enums.IsActive = Enums.IsActive.All
    ''' <summary>
    ''' Becomes True only in btnSelect_Click and is never reset here.
    ''' </summary>
    Dim IsSelected_ As Boolean = False

#Region " Public Section "
    Property AC_Project_ID() As Int64
        Get
            Return AC_Project_ID_
        End Get
        Set(ByVal value As Int64)
            AC_Project_ID_ = value
        End Set
    End Property

    Property FullRowCode() As String
        Get
            Return FullRowCode_
        End Get
        Set(ByVal value As String)
            FullRowCode_ = value
        End Set
    End Property
    Property FullRowName() As String
        Get
            Return FullRowName_
        End Get
        Set(ByVal value As String)
            FullRowName_ = value
        End Set
    End Property

    Property OnlyShowLastNodes() As Boolean
        Get
            Return OnlyShowLastNodes_
        End Get
        Set(ByVal value As Boolean)
            OnlyShowLastNodes_ = value
        End Set
    End Property

    Property IsActive() As Enums.IsActive
        Get
            Return IsActive_
        End Get
        Set(ByVal value As Enums.IsActive)
            IsActive_ = value
        End Set
    End Property

    Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

#End Region

#Region " Private Section "
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Leaves everything unchanged if the grid is empty, has no current row, or has a current row
    ''' with a negative RowIndex.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        ' An empty cell falls back to Unknow for the ID and to "" for the code and name.
        AC_Project_ID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, Unknow)
        FullRowCode_ = GetStringValue(GridEX1.CurrentRow.Cells("FullRowCode").Value, "")
        FullRowName_ = GetStringValue(GridEX1.CurrentRow.Cells("FullRowName").Value, "")

        IsSelected_ = True

        Me.Close()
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
            Case Keys.Enter
                btnSelect.PerformClick()
            Case Keys.Up
                ' Pairs with Down in txtSearch_KeyDown, so arrow keys move focus between the
                ' search box and the grid.
                If Not IsNothing(Me.GridEX1.CurrentRow) AndAlso Me.GridEX1.CurrentRow.RowIndex = 0 Then
                    txtSearch.Focus()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    ''' <summary>
    ''' Each keystroke queries the database again.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Fill_Grid()
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ' Stops the text box from also handling the Enter key press.
                e.Handled = True
                e.SuppressKeyPress = True
                btnSelect.PerformClick()
            Case Keys.Down
                If GridEX1.RowCount > 0 Then
                    GridEX1.Focus()
                    ' Focus goes to the first row, and only when a row exists; otherwise
                    ' focus stays in the search box.
                    GridEX1.MoveTo(0)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The grid is filled before the minimum size is taken and before LoadSettings styles the grid.
    ''' </summary>
    Private Sub FormLoadEvents()
        SetUserAccess()
        Fill_Grid()
        ' The size at load becomes the smallest size the user can shrink the form to.
        Me.MinimumSize = Me.Size
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, because the new table discards the grid's
        ' current row.
        Set_current_RowID()
        '------------------- Fill
        Dim dt As New DataTable
        Dim o As New ERP_DatabaseLayer.Accounting.AC_Project

        ' The trimmed search text goes into both text arguments.
        dt = o.Select_All_LastNode(IsActive_, txtSearch.Text.Trim, txtSearch.Text.Trim, OnlyShowLastNodes_)

        GridEX1.DataSource = dt
        ' Reselects the remembered row if it is still listed. For example, if RowID 42 was current
        ' and still matches the new text, it stays current. On first load current_RowID is Unknow,
        ' so no row is matched.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), GridEX.ConditionOperator.Equal, current_RowID)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = Unknow
        If GridEX1.RowCount < 0 Then Exit Sub
        ' Guards that leave current_RowID at Unknow when no usable row is current.
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, Unknow)
    End Sub


    Private Sub LoadSettings()
        Try
            ' Any exception from styling is ignored so that loading the form goes on.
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
