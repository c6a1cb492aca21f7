' A picker form that lists expense centers in a Janus grid and hands the chosen one back to its
' caller through public properties. On load it fills the grid using the IsActive and
' OnlyShowLastNodes values, and every edit of the search box runs the query again. Each refill
' tries to keep the same row current by matching its RowID. Choosing a row with the button, Enter
' or a double-click copies RowID, FullRowCode and FullRowName into the properties, sets IsSelected
' and closes the form. Callers should check IsSelected, because Escape, Exit or the close box
' leave the defaults unchanged.
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar.Rendering
Imports DevComponents.Editors
Imports Janus.Windows.GridEX
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary.WelmeviaValidation


Public Class AC_FrmReturnExpenseCenterLastLevel
    ''' <summary>
    ''' Holds the RowID that was current just before a refill, or -1 when there was none, so
    ''' Fill_Grid can select that row again.
    ''' </summary>
    Private current_RowID As Long = -1

    Dim AC_ExpenseCenter_ID_ As Long = -1
    Dim FullRowCode_ As String = ""
    Dim FullRowName_ As String = ""
    Dim OnlyShowLastNodes_ As Boolean = True
    ''' <summary>
    ''' Starts as Empty and is passed unchanged as the first filter to the query, so callers must
    ''' set it before the form loads.
    ''' </summary>
    Dim IsActive_ As ERP_Common.Enums.IsActive = ERP_Common.Enums.IsActive.Empty
    Dim IsSelected_ As Boolean = False

    Public Property AC_ExpenseCenter_ID() As Long
        Get
            Return AC_ExpenseCenter_ID_
        End Get
        Set(ByVal value As Long)
            AC_ExpenseCenter_ID_ = value
        End Set
    End Property
    Public Property FullRowCode() As String
        Get
            Return FullRowCode_
        End Get
        Set(ByVal value As String)
            FullRowCode_ = value
        End Set
    End Property
    Public Property FullRowName() As String
        Get
            Return FullRowName_
        End Get
        Set(ByVal value As String)
            FullRowName_ = value
        End Set
    End Property
    Public Property OnlyShowLastNodes() As Boolean
        Get
            Return OnlyShowLastNodes_
        End Get
        Set(ByVal value As Boolean)
            OnlyShowLastNodes_ = value
        End Set
    End Property
    Public Property IsActive() As ERP_Common.Enums.IsActive
        Get
            Return IsActive_
        End Get
        Set(ByVal value As ERP_Common.Enums.IsActive)
            IsActive_ = value
        End Set
    End Property
    ''' <summary>
    ''' btnSelect_Click is the only place in this form that sets this True.
    ''' </summary>
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveSettings()
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Leaves without selecting when the grid is empty or has no usable current row. Missing or
    ''' non-numeric cell values fall back to -1 and "".
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub

        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        AC_ExpenseCenter_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        FullRowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowCode").Value, "")
        FullRowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowName").Value, "")
        IsSelected_ = True
        Me.Close()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

            Case Keys.Enter
                btnSelect.PerformClick()

            Case Keys.Up
                ' Pressing Up on the first row moves focus back to the search box, so the arrow
                ' keys move between the two controls.
                If GridEX1.CurrentRow IsNot Nothing AndAlso GridEX1.CurrentRow.RowIndex = 0 Then txtSearch.Focus()

        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub
    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Call Fill_Grid()
    End Sub
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Select Case e.KeyCode
            ' The key is marked handled and suppressed so it does not reach the text box. It then
            ' acts like the Select button on the grid's current row.
            Case Is = Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                btnSelect.PerformClick()
            Case Is = Keys.Down
                ' This needs at least two rows, because it moves straight to position 1.
                If GridEX1.RowCount > 1 Then
                    GridEX1.Focus()
                    GridEX1.MoveTo(1)
                End If
        End Select
    End Sub


    Private Sub FormLoadEvents()
        Call SetUserAccess()
        Call Fill_Grid()

        ' Fixing the designer size as the minimum lets the form grow but never shrink below its
        ' first layout.
        Me.MinimumSize = Me.Size
        Call LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        ' The current RowID must be read before DataSource is replaced, because the new table
        ' resets the grid's current row.
        Call Set_current_RowID()

        Dim dt As New DataTable
        Dim c As New ERP_DatabaseLayer.Accounting.AC_ExpenseCenter

        ' The trimmed search text is passed for two separate parameters.
        dt = c.Select_All_LastNode(IsActive_, txtSearch.Text.Trim, txtSearch.Text.Trim, OnlyShowLastNodes_)
        GridEX1.DataSource = dt

        ' If the earlier row was filtered out, or current_RowID is -1, Find may match nothing and
        ' the grid keeps its default position.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub


    Private Sub LoadSettings()
        Try
            ' Errors while styling are swallowed, so the form still opens with the grid's default
            ' look.
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)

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
