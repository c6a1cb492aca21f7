Imports ERP_DatabaseLayer.Banking
Imports ERP_DatabaseLayer.General
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

''' <summary>
''' Lets the user pick a legal account type from a grid, or add the search text as a new type, and
''' hands the result back through ReturnRowID and IsSelected after the form closes. Every change to
''' the search box calls Fill_Grid. Fill_Grid remembers the current row's RowID, reloads the table
''' filtered by a LIKE condition on RowName, and then moves back to that row if it is still listed.
''' Enter in the search box or the grid, a double-click on a row, and btnSelect all go through
''' btnSelect_Click. F2 and btnSave go through SaveData, which validates the text, inserts it inside
''' a transaction, and then refills the grid. Callers should check IsSelected before using
''' ReturnRowID, which stays -1 unless a row is picked.
''' </summary>
Public Class BN_FrmNewReturnLegalAccountType

    ''' <summary>
    ''' RowID of the row that was current before the last refill; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    Private dt_ As New DataTable
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' FormLoadEvents reads this on Load, so it must be set before the form is shown.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = False

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    ''' <summary>
    ''' Fill_Grid rebuilds this on every refill, so any value a caller assigns is replaced.
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property ReturnRowID() As Long
        Get
            Return Me.ReturnRowID_
        End Get
        Set(ByVal value As Long)
            Me.ReturnRowID_ = value
        End Set
    End Property
    ''' <summary>
    ''' Stays -1 unless btnSelect_Click reads a RowID from the grid.
    ''' </summary>
    Dim ReturnRowID_ As Long = -1

    Public Property IsSelected() As Boolean
        Get
            Return Me.IsSelected_
        End Get
        Set(ByVal value As Boolean)
            Me.IsSelected_ = value
        End Set
    End Property
    ''' <summary>
    ''' Only btnSelect_Click sets this to True, just before closing, so Escape, btnExit and the
    ''' close box all leave it False.
    ''' </summary>
    Dim IsSelected_ As Boolean = False

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so these keys reach the form before the focused control sees them.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
                Exit Sub
            Case Keys.Insert
            Case Keys.F2
                btnSave.PerformClick()
            Case Keys.F3

        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
                Exit Sub
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
                Exit Sub

            Case Keys.Return
                ' Marking the key handled stops the grid from acting on Enter itself, so Enter
                ' only selects.
                e.Handled = True
                e.SuppressKeyPress = True
                btnSelect.PerformClick()
                Exit Sub
            Case Keys.Up
                ' On the first row, Up sends focus back to the search box so the user can keep
                ' typing; on other rows the grid moves up as usual, because the key is not marked
                ' handled.
                If Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex = 0 Then
                    txtSearch.Focus()
                End If
                Exit Sub
        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If


        ' A negative RowIndex is not a data row, so there is no RowID to return.
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        ReturnRowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        IsSelected_ = True
        Me.Close()

    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveData(False)
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Select Case e.KeyCode


            Case Keys.Return
                e.Handled = True
                e.SuppressKeyPress = True
                btnSelect.PerformClick()
                Exit Sub
            ' Down moves into the grid, which pairs with Up on the grid's first row.
            Case Keys.Down
                GridEX1.Focus()
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Each keystroke reloads the grid from the database, so the list always matches the current
    ''' text.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Fill_Grid()
    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' The grid is filled before LoadSettings applies the shared style to it.
        Fill_Grid()
        SetUserAccess()
        LoadSettings()

    End Sub
    '-----------------------------------------------------------------------------------
    Public Sub Fill_Grid()
        ' The current row is captured before DataSource is replaced, because rebinding loses the
        ' position; the Find after binding moves back to that RowID.
        Set_current_RowID()

        Dim lab As New BN_LegalAccountType
        ' Single quotes are doubled so typed apostrophes stay inside the N'...' literal, for
        ' example A'B becomes AND (RowName Like N'%A''B%'). Empty text gives N'%%', which matches
        ' any name.
        WhereCondition_ = "AND (RowName Like N'%" & txtSearch.Text.Trim.Replace("'", "''") & "%') "
        dt_ = lab.Select_All(Enums.IsActive.All, WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        '-----------------------------------------------------------------------------------
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub Set_current_RowID()
        ' The reset comes first so that every early exit leaves -1 and no row is restored.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub SetFastReportDataTable()
    End Sub

    '-----------------------------------------------------------------------------------
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' The grid is refilled only after a successful insert, so failed validation or a failed
        ' insert leaves the grid and the text as they were.
        If Not Validating_() Then
            Exit Sub
        End If
        If Not INSERT_() Then
            Exit Sub
        End If

        Fill_Grid()

    End Sub
    '-----------------------------------------------------------------------------------
    Private Function Validating_() As Boolean
        Validating_ = False
        Dim NewAccount As New BN_LegalAccountType

        ' The text is normalized in the box itself, so the name that is checked and inserted is
        ' the one the user sees; if this changes the text, TextChanged refills the grid.
        txtSearch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtSearch.Text.Trim)
        txtSearch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtSearch.Text)

        If txtSearch.Text.Trim = "" Then
            Msg.Err("نوع حساب حقوقی را وارد کنید", "خطا")
            txtSearch.Focus()
            Exit Function
        End If

        ' Duplicate names are refused before any connection is opened for the insert.
        If NewAccount.IsUnique_RowName(txtSearch.Text.Trim, -1) = False Then
            Msg.Err("نوع حساب حقوقی تکراری می باشد", "خطا")
            txtSearch.Focus()
            Exit Function
        End If

        Return True
    End Function
    '-----------------------------------------------------------------------------------
    Private Function INSERT_() As Boolean
        ' INSERT_ starts as False and becomes True only after Commit, so an exception or a failed
        ' Insert_ both reach the error message at the end.
        INSERT_ = False
        Err_.ClearErr()
        Dim cnDesktop As New SqlConnection(CnString)
        Dim tr As SqlTransaction
        Try
            cnDesktop.Open()
            tr = cnDesktop.BeginTransaction
            Dim lbl As New BN_LegalAccountType(tr, cnDesktop)
            ' Each new row gets a freshly generated unique identifier string along with its name.
            Dim NewUniqu As String = Functions.Get_UniqueIdentifier().ToString()
            If lbl.Insert_(txtSearch.Text, "", NewUniqu) = False Then
                GoTo jump
            End If

            tr.Commit()
            INSERT_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Both the success path and the failure path arrive here, so an open connection is closed either
' way.
jump:
        If cnDesktop.State = ConnectionState.Open Then
            cnDesktop.Close()
        End If
        If INSERT_ = False Then
            Err_.MsgErr()
        End If

    End Function

    '-----------------------------------------------------------------
    Private Sub LoadSettings()
        Try


            ' Applies the application's shared grid style to GridEX1.
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub
    '-----------------------------------------------------------------
    Private Sub SaveSettings()
        Try


        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

End Class
