' Lists coffer records from the treasury data layer in a grid, filtered by an active-state combo
' box and by where clauses from two filter controls, and opens a separate editor form for new,
' edit and view actions. Fill_Grid is the single refresh path: it remembers the focused RowID,
' reloads and rebinds the table, hands a trimmed, captioned copy to the toolbar for reports and
' charts, then refocuses the remembered row. Deletion runs every selected row through one SQL
' transaction, removing the coffer and its linked account-tree entries, and commits only if the
' whole loop finishes. The active-filter index is restored from application settings on load and
' saved on close.
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX.EditControls
Imports System.Data.OleDb
Imports WelmeviaLibrary.WelmeviaValidation

Public Class TR_FrmSelectCoffer
    ''' <summary>
    ''' RowID of the row focused just before a reload, or -1 when there was none; Fill_Grid uses it
    ''' to refocus that row after rebinding.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last returned by Select_All and bound to the grid; SetFastReportDataTable works on a
    ''' copy, so its column removals never reach the grid.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Where fragment passed to Select_All on every fill; FormLoadEvents seeds it with the no-op
    ''' "and (1=1)", and each filter search replaces it whole.
    ''' </summary>
    Private WhereCondition_ As String

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' FormLoadEvents overwrites the field on load, so a value set before the form loads is
    ''' replaced; values set later apply from the next Fill_Grid.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region "Form Load & Close ..."
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the open search panel and closes the form only when the panel is already
    ''' hidden; Insert, F2 and F3 fire only when the matching toolbar button is visible, so keys
    ''' respect the same visibility as the toolbar.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If Me.UcGridToolBar1.btnNew_Visible Then
                    Me.UcGridToolBar1_Add_Click()
                End If
            Case Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible Then
                    Me.UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If Me.UcGridToolBar1.btnView_Visible Then
                    Me.UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Also fires when LoadSettings restores the saved index, which reloads the grid.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_TR_Coffer.SelectedIndexChanged
        Me.Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' Moves are guarded by RowCount so Home and End do nothing on an empty grid.
            Case Keys.Home : If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End : If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Routed through the edit handler, so a double-click is subject to the same edit permission
    ''' check.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Me.UcGridToolBar1_Edit_Click()
    End Sub

#Region "GridEX ToolBar events..."
    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        Me.ShowNewForm()
    End Sub

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Me.DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        Me.ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Me.ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
    End Sub
#End Region

#Region "WhereBuilder events..."
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub

    ''' <summary>
    ''' Unlike ucWhere1, this panel is toggled from the toolbar and hides itself once the search has
    ''' run.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub
#End Region

    ''' <summary>
    ''' Adds every row index to the selection; any error is caught and ignored, and Finally
    ''' re-enables the button either way.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            Me.btnSelectAll.Enabled = False
            For i As Integer = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            Me.btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(sender As Object, e As EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        ' Needs permission 14001, at least one row, a selection and a focused row before the batch
        ' dialog opens modally with the coffer category and this form as caller.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(14001, True) Then
            Exit Sub
        End If
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If Me.GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim F As New AC_FrmBatchUpdateAccountTree_ForOtherParts With {.AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.CofferForm, .CalledForm_ = Me}
        F.ShowDialog()
        F = Nothing
    End Sub

#Region "Other Subs & Functions"
    ''' <summary>
    ''' The where clause is seeded before the first Fill_Grid; the toolbar's UniqName joins the form
    ''' name with the current user's RowID, so its key differs per user.
    ''' </summary>
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With Me.UcGridToolBar1
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With


        Me.WhereCondition_ = "and (1=1)"

        Me.Fill_Grid()

        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        Me.SetUserAccess()

        ' Runs after the first fill; if the saved index differs, the combo's change handler fills
        ' the grid again.
        Me.LoadSettings()
    End Sub

    ''' <summary>
    ''' Example: with RowID 42 focused, Set_current_RowID stores 42, the table is reloaded and
    ''' rebound, and Find searches the RowID column for 42 to move focus back to that record.
    ''' </summary>
    Public Sub Fill_Grid()
        Me.Set_current_RowID()
        Dim tr As New ERP_DatabaseLayer.Treasury.TR_Coffer
        ' The combo's SelectedIndex is passed unchanged, so it is -1 when nothing is selected.
        Me.dt_ = tr.Select_All(Me.cboIsActive_TR_Coffer.SelectedIndex, Me.WhereCondition_)
        Me.GridEX1.DataSource = Me.dt_

        Me.SetFastReportDataTable()

        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        Me.current_RowID = -1
        ' current_RowID is reset first, so each early exit leaves -1; GetNumericValue also yields
        ' -1 when the cell is not numeric.
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Me.current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
        ' Drops the ID, foreign-key and user-ID columns, keeps the _N name columns and gives the
        ' rest Persian captions; every listed column must exist in the Select_All result or Remove
        ' and Item throw.
        Dim dt_R As DataTable = Me.dt_.Copy
        With dt_R.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_Fix_RemainedType_ID")

            .Item("RowName").Caption = "نام صندوق"
            .Item("RemainedTot").Caption = "مانده اول دوره"
            .Item("AC_Fix_RemainedType_ID_N").Caption = "نوع مانده اول دوره"

            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"

            .Remove("InsertedBy")
            .Remove("UpdatedBy")

            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"

            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
            .Remove("UniqueIdentifierValue")
        End With

        ' The same trimmed table feeds both the report and the chart, rebuilt on each fill so
        ' exports match the rows currently loaded.
        Me.UcGridToolBar1.DataTableFastReport = dt_R
        Me.UcGridToolBar1.DataTableChart = dt_R

    End Sub
    ''' <summary>
    ''' Opens the editor modeless in its default mode, passing only the caller's name.
    ''' </summary>
    Private Sub ShowNewForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(11003, True) Then Exit Sub

        With New TR_FrmNewCoffer
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        ' Edit needs permission 12003; the editor gets the focused row's RowID, or -1 if that cell
        ' is not numeric.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(12003, True) Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub

        With New TR_FrmNewCoffer
            .CalledFormName_ = Me.Name
            .FormMode_ = Enums.FrmNewEditModes.UpdateMode
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Unlike new, edit and delete, view has no permission check.
    ''' </summary>
    Private Sub ShowViewForm()
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        With New TR_FrmNewCoffer
            .CalledFormName_ = Me.Name
            .FormMode_ = Enums.FrmNewEditModes.ViewMode
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(13003, True) Then Exit Sub

        ' The selection count gates the delete and also sets the progress bar's maximum.
        Dim Cnt As Integer = Me.GridEX1.SelectedItems.Count
        If Cnt = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim CN As New SqlConnection(ERP_Common.PublicVariables.CnString)

        Dim Deleted As Integer = 0
        Dim WasError As Boolean = False
        CN.Open()
        Dim Trans As SqlTransaction = CN.BeginTransaction
        Dim o As New ERP_DatabaseLayer.Treasury.TR_Coffer(Trans, CN)

        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = Cnt
            .Minimum = 0
            .Value = 0
        End With
        
        Try
            Dim _row As Janus.Windows.GridEX.GridEXSelectedItem
            Dim RowID_ As Int64
            For Each _row In Me.GridEX1.SelectedItems
                RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_row.GetRow.Cells("RowID").Value, -1))
                ' Each row's coffer delete and its account-tree delete for the coffer category
                ' share Trans; on the first failure focus moves to that row and GoTo FINAL skips
                ' Commit, so none of this run's deletions are committed.
                If o.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID_, -1))) Then
                    Deleted += 1
                Else
                    WasError = True
                    Me.GridEX1.MoveTo(_row.GetRow)
                    GoTo FINAL
                End If
                Dim oTR As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(Trans, CN)
                If Not oTR.Delete_(ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.CofferForm, RowID_) Then
                    WasError = True
                    Me.GridEX1.MoveTo(_row.GetRow)
                    GoTo FINAL
                End If
                ' Refresh and DoEvents let the progress bar repaint while the loop holds the UI
                ' thread.
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            Trans.Commit()

' The label sits inside Try so both failure paths jump past Commit and still run Finally.
FINAL:
        Catch ex As Exception
            WasError = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If CN.State = ConnectionState.Open Then
                CN.Close()
            End If
            ' Example: five rows selected and all deleted gives Deleted 5, a grid refill and a
            ' count message; any failure sets WasError, so the grid is not refilled and no count
            ' is shown.
            If Not WasError Then
                If Deleted > 0 Then
                    Me.Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & Deleted.ToString & " رکورد حذف گردید ")
                End If
            End If
            Me.ProgressBarItem1.Visible = False
        End Try

    End Sub

    Private Sub LoadSettings()
        Try
            ' Setting the index can trigger a grid reload; errors from settings or styling are
            ' caught and ignored.
            Me.cboIsActive_TR_Coffer.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_TR_Coffer
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Saves the index restored by LoadSettings next time; errors are caught and ignored,
            ' so closing always proceeds.
            Settings_cboIsActive.Default.cboIsActive_TR_Coffer = Me.cboIsActive_TR_Coffer.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub
#End Region
End Class
