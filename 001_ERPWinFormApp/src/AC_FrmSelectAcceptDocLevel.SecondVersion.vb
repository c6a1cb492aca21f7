' Lists accounting document acceptance levels: rows come from
' Accounting.AC_AcceptDocLevel.Select_All, filtered by a where fragment, are bound to a Janus
' grid, and a captioned copy goes to the toolbar for reports and charts. Toolbar buttons, keyboard
' shortcuts and double-click all route to AC_FrmNewAcceptDocLevel in new, edit or view mode, with
' new and edit gated by access codes. Deletion removes every selected row inside one SQL
' transaction and refreshes the grid only when all deletes succeed. Each refresh remembers the
' current RowID before rebinding and searches for it afterwards.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation

Public Class AC_FrmSelectAcceptDocLevel

#Region "Properites"


  ''' <summary>
  ''' RowID of the row that was current before the last rebind, or -1 when there was none; Fill_Grid
  ''' searches the new data for it.
  ''' </summary>
  Private current_RowID As Long = -1

  ''' <summary>
  ''' Last result of Select_All and the grid's data source; SetFastReportDataTable works on a copy
  ''' so this table keeps all its columns.
  ''' </summary>
  Private dt_ As DataTable = New DataTable
  Private IsShowMaximized_ As Boolean = True
  ''' <summary>
  ''' Where fragment passed to Select_All; load sets it to "and (1=1)", and both search panels
  ''' replace it with their own clause.
  ''' </summary>
  Private WhereCondition_ As String
#End Region

#Region "Handles Events"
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


  Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    Me.SaveSettings()

  End Sub

  Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    FormLoadEvents()
  End Sub

  ''' <summary>
  ''' Escape first hides the ucWhere2 panel if it is open and closes the form only when it is
  ''' hidden; Insert, F2 and F3 reuse the toolbar handlers, but only while the matching button is
  ''' visible.
  ''' </summary>
  Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
    Select Case e.KeyCode
      Case Keys.Escape
        If ucWhere2.Visible = True Then
          ucWhere2.Visible = False
        Else
          Me.Close()
        End If
      Case Keys.Insert
        If UcGridToolBar1.btnNew_Visible = False Then Exit Sub
        UcGridToolBar1_Add_Click()

      Case Keys.F2
        If UcGridToolBar1.btnEdit_Visible = False Then Exit Sub
        UcGridToolBar1_Edit_Click()
      Case Keys.F3
        If UcGridToolBar1.btnView_Visible = False Then Exit Sub
        UcGridToolBar1_View_Click()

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

  ''' <summary>
  ''' Double-click goes through the edit path, so it is subject to the same access check as the Edit
  ''' button.
  ''' </summary>
  Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    UcGridToolBar1_Edit_Click()

  End Sub

  Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
    ShowNewForm()
  End Sub

  Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
    DeleteRecord()

  End Sub

  Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
    ShowEditForm()
  End Sub

  Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
    ShowViewForm()

  End Sub

  Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
    ucWhere2.Visible = Not ucWhere2.Visible
  End Sub

  Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
    WhereCondition_ = WhereClasue
    Fill_Grid()
  End Sub

  ''' <summary>
  ''' Unlike ucWhere1, this panel is a toggled popup, so it is hidden once its search has run.
  ''' </summary>
  Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
    WhereCondition_ = WhereClasue
    Fill_Grid()
    ucWhere2.Visible = False
  End Sub

  Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
    ucWhere2.Visible = False
  End Sub

  ''' <summary>
  ''' The button is disabled during the loop so it cannot be pressed again, and the Finally block
  ''' re-enables it even when an exception is swallowed.
  ''' </summary>
  Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectAll.Click
    Try
      btnSelectAll.Enabled = False

      For i As Integer = 0 To GridEX1.RowCount - 1
        GridEX1.SelectedItems.Add(i)
      Next

    Catch ex As Exception

    Finally
      btnSelectAll.Enabled = True

    End Try
  End Sub


#End Region

#Region "Methods"
  Private Sub FormLoadEvents()
    If IsShowMaximized_ = True Then WindowState = FormWindowState.Maximized
    With UcGridToolBar1
      ' The toolbar name combines the form name with the current user's RowID, so it differs from
      ' user to user.
      .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
      .UniqNameReport = Me.Name
      .ConnectionString = PublicVariables.CnString
    End With
    WhereCondition_ = "and (1=1)"
    ' The first fill runs after the toolbar gets its connection string and before the user
    ' controls load.
    Fill_Grid()

    ucWhere1.UserControl_Load()
    ucWhere2.UserControl_Load()
    UcGridToolBar1.UserControl_Load()

    Me.SetUserAccess()
    LoadSettings()

  End Sub

  ''' <summary>
  ''' Order matters: the current RowID must be read before the data source is replaced, because
  ''' rebinding changes the current row.
  ''' </summary>
  Public Sub Fill_Grid()
    Set_current_RowID()
    Dim AcceptLevel_ As New Accounting.AC_AcceptDocLevel
    dt_ = AcceptLevel_.Select_All(WhereCondition_)

    GridEX1.DataSource = dt_
    SetFastReportDataTable()

    ' Example: if RowID 42 was current before a search, the grid looks for 42 in the new data; -1
    ' is the value used when there was no current row.
    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
  End Sub

  Private Sub Set_current_RowID()
    ' Reset first, so every early exit leaves -1 rather than a stale id from an earlier refresh.
    current_RowID = -1
    If GridEX1.RowCount < 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    current_RowID = Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
  End Sub

  Private Sub SetFastReportDataTable()
    ' Copying keeps RowID on the bound table, where Find and the edit and view forms read it; the
    ' copy drops the internal columns and sets Persian captions for level name, level number and
    ' description.
    Dim dt As DataTable = Me.dt_.Copy()
    With dt.Columns
      .Remove("RowID")
      .Remove("GN_Company_ID")
      .Item("RowName").Caption = "نام سطح تایید"
      .Item("AcceptLevel").Caption = "شماره سطح"
      .Item("RowDesc").Caption = "توضیحات"
      .Remove("UniqueIdentifierValue")
    End With

    UcGridToolBar1.DataTableFastReport = dt
    UcGridToolBar1.DataTableChart = dt
  End Sub

  Private Sub ShowNewForm()
    ' Access codes are 1007 for new, 2007 for edit and 3007 for delete; viewing has no access
    ' check.
    If General.Functions.IsAccess(1007, True) = False Then Exit Sub

    With New AC_FrmNewAcceptDocLevel
      .CalledFormName_ = Me.Name
      .Show()
    End With
  End Sub

  Private Sub ShowEditForm()
    If General.Functions.IsAccess(2007, True) = False Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

    With New AC_FrmNewAcceptDocLevel
      .CalledFormName_ = Me.Name
      .FormMode_ = Enums.FrmNewEditModes.frmEdit
      ' The edit form receives the RowID of the current row, with -1 passed as the fallback when
      ' the cell is not numeric.
      .RowID_ = Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
      .Show()
    End With
  End Sub

  Private Sub ShowViewForm()
    If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

    With New AC_FrmNewAcceptDocLevel
      .CalledFormName_ = Me.Name
      .FormMode_ = Enums.FrmNewEditModes.frmView
      .RowID_ = Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
      .Show()
    End With
  End Sub


  Private Sub DeleteRecord()
    If General.Functions.IsAccess(3007, True) = False Then Exit Sub

    Dim RowsCount As Integer = GridEX1.SelectedItems.Count
    If RowsCount = 0 Then Exit Sub
    ' Confirmation is asked only when a selection exists, and answering No exits before any
    ' connection is opened.
    If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

    Dim cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
    Dim Save_sucses As Integer = 0
    Dim Errors As Boolean = False

    cn.Open()
    Dim T As SqlTransaction = cn.BeginTransaction
    ' Passing the transaction and connection makes every Delete_ call share one transaction.
    Dim AcceptLevel_ As New Accounting.AC_AcceptDocLevel(T, cn)

    With ProgressBarItem1
      .Visible = True
      .Maximum = RowsCount
      .Minimum = 0
      .Value = 0
    End With

    Try
      Dim RowID_ As Long
      For Each SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
        RowID_ = Validating.GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)

        ' On the first failed delete, the grid moves to that row and Exit Try skips Commit, so
        ' none of the loop's earlier deletes are committed.
        If AcceptLevel_.Delete_(Validating.GetNumericValue(RowID_, -1)) = True Then
          Save_sucses += 1
        Else
          Errors = True
          GridEX1.MoveTo(SelectedItem.GetRow)
          Exit Try

        End If

        ProgressBarItem1.Value += 1
        Bar1.Refresh()

        ' DoEvents lets the progress bar repaint while a long selection is processed.
        My.Application.DoEvents()

      Next

      T.Commit()

    Catch ex As Exception
      Errors = True

    Finally
      ' Closing happens in Finally, so it runs on success, on a failed delete and on an exception.
      If cn.State = ConnectionState.Open Then cn.Close()

      ' Example: 3 rows selected and all deleted gives a refill and a "3 records deleted" message;
      ' after any failure the grid is left unchanged and no count is shown.
      If Errors = False Then
        If Save_sucses > 0 Then
          Fill_Grid()
          WelmeviaLibrary.Msg.Info("تعداد " & Save_sucses.ToString & " رکورد حذف گردید ")

        End If

      End If

      ProgressBarItem1.Visible = False

    End Try


  End Sub


  Private Sub LoadSettings()
    Try
      ' Applies the shared grid style; any failure is ignored so the form still opens.
      Call ClsGeneral.SetDatagridviewStyle(GridEX1)

    Catch ex As Exception

    Finally

    End Try

  End Sub

  Private Sub SaveSettings()
    Try
      ' Runs on form close; errors while saving are ignored.
      Settings_cboIsActive.Default.Save()

    Catch ex As Exception

    Finally

    End Try

  End Sub
  Private Sub SetUserAccess()
    Try

    Catch ex As Exception

    Finally

    End Try
  End Sub


#End Region

End Class
