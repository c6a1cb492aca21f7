' A picker dialog that lists account-tree rows and hands the chosen row back to its caller. The
' caller sets IsActive and OnlyShowLastNodes before the form loads, because every grid fill reads
' them as query filters. Fill_Grid runs on load and again on each change to the search box, and it
' keeps the highlighted row by its RowID across reloads. A selection made by Enter, double-click
' or the Select button copies the row's id, code and name into the properties, sets IsSelected,
' then closes the form.
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports ERP_Common.Enums
Imports WelmeviaLibrary

Public Class AC_FrmReturnAccountLastLevel
    ''' <summary>
    ''' RowID of the row that was current before the last refill, so Fill_Grid can move back to it;
    ''' -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long = -1

#Region "Props"
    ''' <summary>
    ''' Stays -1 until a row is selected; -1 is also the default given to GetNumericValue when the
    ''' RowID cell is read.
    ''' </summary>
    Private AC_AccountTree_ID_ As Long = -1
    Public Property AC_AccountTree_ID() As Long
        Get
            Return AC_AccountTree_ID_
        End Get
        Set(ByVal Value As Long)
            AC_AccountTree_ID_ = Value
        End Set
    End Property

    Private FullRowCode_ As String = ""
    Public Property FullRowCode() As String
        Get
            Return FullRowCode_
        End Get
        Set(ByVal Value As String)
            FullRowCode_ = Value
        End Set
    End Property

    Private FullRowName_ As String = ""
    Public Property FullRowName() As String
        Get
            Return FullRowName_
        End Get
        Set(ByVal Value As String)
            FullRowName_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to Select_All_LastNode on every fill, so a change after load only takes effect on the
    ''' next search.
    ''' </summary>
    Private OnlyShowLastNodes_ As Boolean = True
    Public Property OnlyShowLastNodes() As Boolean
        Get
            Return OnlyShowLastNodes_
        End Get
        Set(ByVal Value As Boolean)
            OnlyShowLastNodes_ = Value
        End Set
    End Property

    Private IsActive_ As IsActive = IsActive.All
    Public Property IsActive() As IsActive
        Get
            Return IsActive_
        End Get
        Set(ByVal Value As IsActive)
            IsActive_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays False when the form is closed by Escape, Exit or the close box, so callers should
    ''' check it before trusting the three result properties.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property
#End Region

#Region "Buttons"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Form"
    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
#End Region

#Region "Select"
    ''' <summary>
    ''' Up on the first row sends focus back to txtSearch, which mirrors Down in txtSearch_KeyDown
    ''' and lets the user move between search and grid with arrows only.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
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
                If Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex = 0 Then
                    txtSearch.Focus()
                End If
            Case Else
        End Select
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Pressing Enter on an empty result or with no current row closes nothing and leaves every
        ' result property unchanged.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        AC_AccountTree_ID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        FullRowCode_ = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowCode").Value, "")
        FullRowName_ = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowName").Value, "")
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Call Fill_Grid()
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter is swallowed here so the text box does not process it, then the current
                ' grid row is selected without leaving the search box.
                e.Handled = True
                e.SuppressKeyPress = True
                btnSelect.PerformClick()
            Case Keys.Down
                If GridEX1.RowCount > 0 Then
                    GridEX1.Focus()
                    GridEX1.MoveTo(0)
                End If
            Case Else
        End Select
    End Sub
#End Region


    Private Sub FormLoadEvents()
        SetUserAccess()
        Fill_Grid()
        ' Runs after the first fill, so the form's starting size becomes the smallest it can be
        ' resized to.
        Me.MinimumSize = Me.Size
        LoadSettings()

    End Sub

    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim DT As New DataTable
        Dim DB As New ERP_DatabaseLayer.Accounting.AC_AccountTree

        ' The same trimmed search text is passed for both search arguments of the query.
        DT = DB.Select_All_LastNode(IsActive_, txtSearch.Text.Trim, txtSearch.Text.Trim, OnlyShowLastNodes_)

        GridEX1.DataSource = DT
        ' Looks up the remembered RowID in the new data; for example, if row 42 was current and
        ' the user types another letter, the grid is refilled and row 42 becomes current again if
        ' it still matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so an empty grid or a missing current row leaves nothing to restore.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub LoadSettings()
        Try
            ' Any styling error is swallowed, so the form still opens with its default grid look.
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


End Class
