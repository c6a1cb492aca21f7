Imports System.Data.SqlClient
Imports WelmeviaLibrary.Msg
Imports ERP_Common.PublicVariables
Imports clsG = ERP_WinFormApp.ClsGeneral
Imports clsF = ERP_DatabaseLayer.General.Functions
Imports WelmeviaLibrary.WelmeviaValidation

''' <summary>
''' The caller shows this form, then reads IsSelected and ReturnRowID after it closes; closing by
''' Escape or the exit button leaves them at False and -1.
''' </summary>
Public Class GN_FrmNewReturnJobs
    ''' <summary>
    ''' Holds the RowID of the row that was current before the grid is rebound, so Fill_Grid can
    ''' reselect it; -1 means there was none.
    ''' </summary>
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable

#Region "Public Property"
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
    ''' Fill_Grid overwrites this on every refill, so any value a caller sets before the form loads
    ''' is replaced by the search filter.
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
    ''' Stays -1 unless btnSelect_Click gets past all of its guards.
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

    ''' <summary>
    ''' Set to True only in btnSelect_Click, so a caller should check it before using ReturnRowID.
    ''' </summary>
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

    Private Sub ThisForm_FormClosed(ByVal sender As Object, _
                      ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                      Handles Me.FormClosed

        SaveSettings()

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, _
                  ByVal e As System.EventArgs) Handles Me.Load

        FormLoadEvents()

    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
              Handles Me.KeyDown

        ' KeyPreview is on, so the form sees these keys before the focused control does: Escape
        ' closes without selecting, and F2 saves the typed name.
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Insert
            Case Keys.F2
                btnSave.PerformClick()
            Case Keys.F3
        End Select

    End Sub

    Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown

        Select Case e.KeyCode
            Case Keys.Home
                If (GridEX1.RowCount > 0) Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If (GridEX1.RowCount > 0) Then
                    GridEX1.MoveLast()
                End If
            ' The key press is suppressed so the grid does not also act on Enter, and the current
            ' row is then picked as if Select were clicked.
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True

                btnSelect.PerformClick()
            ' Pressing Up on the first row moves focus back to the search box; it pairs with Down
            ' in txtSearch_KeyDown.
            Case Keys.Up
                If (IsNothing(GridEX1.CurrentRow)) Then Return
                If (GridEX1.CurrentRow.RowIndex = 0) Then
                    txtSearch.Focus()
                End If
        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) _
      Handles GridEX1.RowDoubleClick

        btnSelect.PerformClick()

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnSelect.Click

        ' If any guard fails, the form stays open and the selection properties keep their earlier
        ' values.
        If (GridEX1.RowCount = 0) Then Return
        If (IsNothing(GridEX1.CurrentRow)) Then Return
        If (GridEX1.CurrentRow.RowIndex < 0) Then Return

        ' -1 is passed as the fallback when the RowID cell can't be read as a number.
        ReturnRowID_ = CLng(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)))
        IsSelected_ = True

        Me.Close()

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles btnExit.Click

        Me.Close()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        SaveData(False)

    End Sub

    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown

        Select Case e.KeyCode

            ' Enter in the search box picks the grid's current row directly, without moving focus
            ' to the grid first.
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True

                btnSelect.PerformClick()
            Case Keys.Down
                GridEX1.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Every change to the text re-queries the database and rebinds the grid, including changes
    ''' made in code by Validating_.
    ''' </summary>
    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        Fill_Grid()
    End Sub

#Region "32. Reload Settings Section"
    ''' <summary>
    ''' The grid is filled before LoadSettings, so the style is applied to a bound grid.
    ''' </summary>
    Private Sub FormLoadEvents()
        If (IsShowMaximized_ = True) Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Fill_Grid()

        SetUserAccess()
        LoadSettings()
    End Sub

    Sub Fill_Grid()
        ' This must run before DataSource is replaced, because rebinding loses the current row.
        Set_current_RowID()

        Dim t_ As New ERP_DatabaseLayer.General.GN_Jobs

        ' Single quotes are doubled to keep the text inside the N'...' literal, so O'Neil becomes
        ' O''Neil, and the filter matches any RowName containing the text.
        WhereCondition_ = "AND (RowName Like N'%" & txtSearch.Text.Trim.Replace("'", "''") & "%') "

        dt_ = t_.Select_All(ERP_Common.Enums.IsActive.Active_و_غیر_فعال, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Searches forward from the start for the remembered RowID and makes that row current if
        ' the new filter still contains it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If (GridEX1.RowCount < 0) Then Return
        If (IsNothing(GridEX1.CurrentRow)) Then Return
        If (GridEX1.CurrentRow.RowIndex < 0) Then Return

        current_RowID = CLng(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)))

    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

#End Region

#Region "Insert And Update Data"

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If (Not Validating_()) Then Return
        If (Not INSERT_()) Then Return
        ' The search box still holds the saved name, so after the refill the new job appears in
        ' the filtered grid.
        Fill_Grid()

    End Sub
    ''' <summary>
    ''' The name is normalized in place first, and because setting Text raises TextChanged, the grid
    ''' refills before the checks run.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim oWork_ As New ERP_DatabaseLayer.General.GN_Jobs

        'نام شغل 
        txtSearch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtSearch.Text.Trim)
        txtSearch.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtSearch.Text)

        If (txtSearch.Text.Trim = "") Then
            WelmeviaLibrary.Msg.Err("نام شغل را وارد کنید", "خطا")
            txtSearch.Focus()
            Return False
        End If
        ' Uniqueness is checked against the normalized text, which is the same text INSERT_ later
        ' writes.
        If (Not oWork_.IsUnique_RowName(txtSearch.Text.Trim, -1)) Then
            WelmeviaLibrary.Msg.Err("نام شغل تکراری می باشد", "خطا")
            txtSearch.Focus()
            Return False
        End If

        Return True

    End Function


#Region "INSRT"

    ''' <summary>
    ''' The insert runs in its own transaction and is committed only when Insert_ returns True; a
    ''' False result or an exception skips the commit, and the failure is reported to the user.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim bRes_ As Boolean = False

        Err_.ClearErr()

        Dim t_Connection As New SqlConnection(CnString)
        Dim t_Transaction As SqlTransaction
        Dim t_Work As ERP_DatabaseLayer.General.GN_Jobs

        Dim m_UniqueIdentifier As String = ""

        Try
            t_Connection.Open()
            t_Transaction = t_Connection.BeginTransaction
            t_Work = New ERP_DatabaseLayer.General.GN_Jobs(t_Transaction, t_Connection)

            ' Each insert gets a fresh identifier from Get_UniqueIdentifier.
            m_UniqueIdentifier = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If Not t_Work.Insert_(txtSearch.Text, "", m_UniqueIdentifier) Then Exit Try
            t_Transaction.Commit()
            bRes_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' Runs on every path, including after a caught exception, so the connection is never
        ' left open.
        If t_Connection.State = ConnectionState.Open Then t_Connection.Close()
        If Not bRes_ Then Err_.MsgErr()
        Return bRes_

    End Function

#End Region


#End Region


#Region "Setting"

    ''' <summary>
    ''' Any exception raised while styling the grid is ignored, so the form still opens.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            clsG.SetDatagridviewStyle(GridEX1)


        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "User Access"

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
