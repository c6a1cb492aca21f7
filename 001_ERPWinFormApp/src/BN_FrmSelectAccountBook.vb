Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
''' <summary>
''' Lists the books of one bank account in the upper grid and the pages of the current book in the
''' lower grid, and sends new, edit, view and delete requests to modal dialogs that receive this
''' form as CalledForm_. Loading sets the usability filter to its first item, fills the upper grid,
''' then prepares the search and toolbar controls. Every change of current cell in the upper grid
''' reloads the lower grid. For cheque-book types, the lower grid reveals the return and
''' adverse-effect columns and buttons. Deletes and mark-clearing updates run inside their own SQL
''' transactions and refresh the affected grid only after a commit.
''' </summary>
Public Class BN_FrmSelectAccountBook
    ''' <summary>
    ''' RowID of the upper grid's current row, saved just before a reload so the same book can be
    ''' reselected afterwards; -1 means none.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last loaded into the upper grid; SetFastReportDataTable copies it for reports and
    ''' charts.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Account whose books are listed; passed to Select_All and to the new-book dialog, and stays
    ''' -1 unless the caller sets it.
    ''' </summary>
    Public BN_Account_ID_ As Int64 = -1
    ''' <summary>
    ''' Read once in FormLoadEvents; leaving it True opens the form maximized.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Caller-supplied or search-built condition that Fill_Grid passes to Select_All after the
    ''' usability filter; FormLoadEvents overwrites it with "and (1=1)".
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
#Region "Form Events"
    ''' <summary>
    ''' Runs SaveSettings whenever the form closes, however it was closed.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Call SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub
    ''' <summary>
    ''' The form has KeyPreview on, so these keys act before the focused control sees them.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides an open advanced-search panel and only closes the form when
                ' that panel is already hidden.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                ' Shortcuts call the toolbar handlers only when the matching toolbar button is
                ' visible, so hiding a button also disables its key.
                If UcGridToolBar1.btnNew_Visible Then Call UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then Call UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then Call UcGridToolBar1_View_Click()
        End Select
    End Sub
    ''' <summary>
    ''' Keeps the page grid in step with the selected book; any cell move, even within the same row,
    ''' reloads it.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Call Fill_Grid_2()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount check keeps MoveFirst and MoveLast away from an empty grid.
                If GridEX1.RowCount > 0 Then Call GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then Call GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-click goes straight to edit without the btnEdit_Visible check that F2 makes.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Call UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX2.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX2.RowCount > 0 Then Call GridEX2.MoveFirst()
            Case Keys.End
                If GridEX2.RowCount > 0 Then Call GridEX2.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' PerformClick reuses the edit button's handler, including its empty-grid and no-current-row
    ''' guards.
    ''' </summary>
    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        Call btnEdit_D.PerformClick()
    End Sub

#End Region

#Region "Grid and Form Events"
    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        Call ShowNewForm()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Call DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        Call ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Call ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the advanced-search panel; BringToFront keeps it above the split container that
        ' it overlaps.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Replaces the whole stored condition, so a new search never adds to an earlier one.
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' Same as the simple search, but the panel hides itself once the grid is reloaded.
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    ''' <summary>
    ''' Adds every row index to the selection so DeleteRecord can act on all listed books at once.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled during the loop and re-enabled in Finally even if adding a
            ' row throws.
            btnSelectAll.Enabled = False

            Dim i As Integer
            For i = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next

        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    Private Sub btnView_D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnView_D.Click
        ' These three guards stop the dialog from opening when the page grid has no rows, no
        ' current row, or a non-data current row such as a total row.
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID cell becomes -1, which is still passed to the dialog.
        Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
        With New BN_FrmNewAccountBookPage
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = RowID
            Call .ShowDialog()
        End With
    End Sub
    Private Sub btnEdit_D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit_D.Click
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
        With New BN_FrmNewAccountBookPage
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = RowID
            Call .ShowDialog()
        End With
    End Sub

    Private Sub btnUpdateIsReturned_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateIsReturned.Click
        ' The button only opens its drop-down; the two sub-items do the actual work.
        Me.btnUpdateIsReturned.Expanded = True
    End Sub
    ''' <summary>
    ''' Opens the page editor in the mode that records a bounced cheque; the page grid is not
    ''' reloaded here.
    ''' </summary>
    Private Sub btnUpdateIsReturned_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateIsReturned_1.Click
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
        With New BN_FrmEditAccountBookPage_1
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            .UpdateMode_ = BN_FrmEditAccountBookPage_1.UpdateMode.برگشت_زدن_چک
            .RowID_ = RowID
            Call .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Clears the bounced mark directly, without a dialog: validate, ask the user, update, then
    ''' reload the page grid.
    ''' </summary>
    Private Sub btnUpdateIsReturned_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateIsReturned_2.Click
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim page_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
        ' Validating_UPDATE_IsReturned always returns True, so this check never stops the action.
        If Validating_UPDATE_IsReturned(page_RowID) = False Then
            Exit Sub
        End If
        If Msg.Question("آیا از لغو برگشت زدن برگه چک انتخاب شده مطمئن هستید", "لغو عملیات برگشت زدن چک") = MsgBoxResult.No Then
            Exit Sub
        End If
        ' On a failed update the grid is left as it was and no message is shown here.
        If UPDATE_IsReturned(page_RowID) = False Then
            Exit Sub
        End If
        Call Fill_Grid_2()
    End Sub

    Private Sub btnUpdateIsEliminateAdverseEffect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateIsEliminateAdverseEffect.Click
        Me.btnUpdateIsEliminateAdverseEffect.Expanded = True
    End Sub
    ''' <summary>
    ''' Opens the page editor in the mode that records removal of the bounced cheque's adverse
    ''' effect.
    ''' </summary>
    Private Sub btnUpdateIsEliminateAdverseEffect_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateIsEliminateAdverseEffect_1.Click
            If GridEX2.RowCount = 0 Then Exit Sub
            If IsNothing(GridEX2.CurrentRow) Then Exit Sub
            If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

            Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
            With New BN_FrmEditAccountBookPage_1
                .CalledForm_ = Me
                .FormMode_ = FrmNewEditModes.Edit
                .UpdateMode_ = BN_FrmEditAccountBookPage_1.UpdateMode.رفع_سوء_اثر_چک_برگشتی
                .RowID_ = RowID
                Call .ShowDialog()
            End With
    End Sub
    ''' <summary>
    ''' Clears the adverse-effect mark with the same validate, confirm, update, reload order as
    ''' btnUpdateIsReturned_2_Click.
    ''' </summary>
    Private Sub btnUpdateIsEliminateAdverseEffect_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateIsEliminateAdverseEffect_2.Click
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim page_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
        If Validating_UPDATE_IsEliminateAdverseEffect(page_RowID) = False Then
            Exit Sub
        End If
        If Msg.Question("آیا از لغو رفع سوء اثر برگه چک انتخاب شده مطمئن هستید", "لغو عملیات رفع سوء اثر چک برگشتی") = MsgBoxResult.No Then
            Exit Sub
        End If
        If UPDATE_IsEliminateAdverseEffect(page_RowID) = False Then
            Exit Sub
        End If
        Call Fill_Grid_2()
    End Sub

#End Region

#Region "Grid and Form Functions"
    Private Sub FormLoadEvents()
            If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
            ' Set before Fill_Grid so the first load shows only usable books (not finished and not
            ' void).
            cboFilter_UsableStatus.SelectedIndex = 0
            Call Fill_Combo()

            With UcGridToolBar1
                ' Appending the current user's RowID gives each user a separate grid-settings key;
                ' reports share one key per form.
                .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
                .UniqNameReport = Me.Name
                .ConnectionString = PublicVariables.CnString
            End With

            ' An always-true condition so Fill_Grid can append it after the usability filter as a
            ' valid clause.
            WhereCondition_ = "and (1=1)"
            Call Fill_Grid()


            ' The search and toolbar controls are loaded after the grid has a data source.
            Me.ucWhere1.UserControl_Load()
            Me.ucWhere2.UserControl_Load()
            Me.UcGridToolBar1.UserControl_Load()

            Call SetUserAccess()
            Call LoadSettings()
    End Sub
    ''' <summary>
    ''' Reloads the upper grid from the usability filter plus WhereCondition_ and keeps the same
    ''' book selected when it still appears.
    ''' </summary>
    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, because the new data resets the current row.
        Call Set_current_RowID()

        Dim AB As New ERP_DatabaseLayer.Banking.BN_AccountBook
        Dim whereCond_ = ""
        ' Index 0 keeps rows with IsFinished and IsVoid both False, index 1 keeps rows with either
        ' True, and index 2 adds no filter.
        Select Case cboFilter_UsableStatus.SelectedIndex
            Case 0 '' قابل استفاده
                whereCond_ &= "AND ((A.IsFinished = 'False') AND (A.IsVoid = 'False')) " & vbCrLf
            Case 1 '' غیر قابل استفاده
                whereCond_ &= "AND ((A.IsFinished = 'True') OR (A.IsVoid = 'True')) " & vbCrLf
            Case 2 ''نمایش همه
        End Select
        ' IsActive.All passes no active-status filter; the usability text and the search text go
        ' in as separate arguments.
        dt_ = AB.Select_All(IsActive.All, BN_Account_ID_, whereCond_, WhereCondition_)
        GridEX1.DataSource = dt_
        Call SetFastReportDataTable()
        ' Reselects the saved book. For example, if RowID 42 was current before the reload, Find
        ' searches the RowID column for 42 and moves there; with -1 or a deleted book nothing is
        ' matched.
        Call GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy so removing RowID for reports and charts leaves the grid's own table
        ' untouched.
        Dim dt_FastReport As DataTable = dt_.Copy
        With dt_FastReport.Columns
            .Remove("RowID")
        End With
        UcGridToolBar1.DataTableFastReport = dt_FastReport
        UcGridToolBar1.DataTableChart = dt_FastReport
    End Sub
    ''' <summary>
    ''' Reloads the page grid for the upper grid's current row and shows return columns and buttons
    ''' only for cheque books.
    ''' </summary>
    Public Sub Fill_Grid_2()
        ' Everything cheque-specific is hidden first, so a non-cheque book never keeps them from a
        ' previously selected cheque book.
        Me.btnUpdateIsReturned.Visible = False
        Me.btnUpdateIsEliminateAdverseEffect.Visible = False
        GridEX2.CurrentTable.Columns("IsReturned").Visible = False
        GridEX2.CurrentTable.Columns("ReturnFDate").Visible = False
        GridEX2.CurrentTable.Columns("ReturnDesc").Visible = False
        GridEX2.CurrentTable.Columns("IsEliminateAdverseEffect").Visible = False
        GridEX2.CurrentTable.Columns("IsEliminateAdverseEffectFDate").Visible = False
        GridEX2.CurrentTable.Columns("EliminateAdverseEffectDesc").Visible = False

        Dim BN_Account_ID As Int64 = -1
        ' With no current row in the upper grid, -1 is passed to both queries below.
        If GridEX1.RowCount > 0 AndAlso Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex > -1 Then
            ' The value comes from the upper grid's RowID column, that is, the current book's row,
            ' and is used both to select pages and to look up the book type.
            BN_Account_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        End If

        Dim dt_BN_AccountBookPage_ As DataTable
        With New ERP_DatabaseLayer.Banking.BN_AccountBookPage
            dt_BN_AccountBookPage_ = .Select_All(IsActive.All, BN_Account_ID, "")
        End With
        GridEX2.DataSource = dt_BN_AccountBookPage_
        Dim BN_Fix_AccountBookType_ID As Int32
        With New ERP_DatabaseLayer.Banking.BN_AccountBook
            BN_Fix_AccountBookType_ID = .Get_BN_Fix_AccountBookType_ID(BN_Account_ID)
        End With
        ' Only BN_Fix_AccountBookType.دسته_چک reveals the six return and adverse-effect columns
        ' and both mark buttons; every other type leaves them hidden.
        Select Case BN_Fix_AccountBookType_ID
            Case ERP_Common.Enums.BN_Fix_AccountBookType.دسته_چک
                Me.btnUpdateIsReturned.Visible = True
                Me.btnUpdateIsEliminateAdverseEffect.Visible = True
                GridEX2.CurrentTable.Columns("IsReturned").Visible = True
                GridEX2.CurrentTable.Columns("ReturnFDate").Visible = True
                GridEX2.CurrentTable.Columns("ReturnDesc").Visible = True
                GridEX2.CurrentTable.Columns("IsEliminateAdverseEffect").Visible = True
                GridEX2.CurrentTable.Columns("IsEliminateAdverseEffectFDate").Visible = True
                GridEX2.CurrentTable.Columns("EliminateAdverseEffectDesc").Visible = True

            Case Else
        End Select
    End Sub

    '' New
    Private Sub ShowNewForm()
        ' The dialog gets this form's account so the new book belongs to it.
        With New BN_FrmNewAccountBook
            .CalledForm_ = Me
            .BN_Account_ID_ = BN_Account_ID_
            Call .ShowDialog()
        End With
    End Sub

    '' Edit
    Private Sub ShowEditForm()
        '' Check For No Data
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        '' Check For Editing
        With New ERP_DatabaseLayer.Banking.BN_AccountBook
            ' A book that CanEdit refuses never reaches the edit dialog.
            If .CanEdit(RowID, True) = False Then Exit Sub
        End With

        With New BN_FrmNewAccountBook
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = RowID
            Call .ShowDialog()
        End With
    End Sub

    '' View
    Private Sub ShowViewForm()
        '' Check For No Data
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        With New BN_FrmNewAccountBook
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = RowID
            Call .ShowDialog()
        End With
    End Sub

    '' Delete
    Private Sub DeleteRecord()
        ' The delete works on every selected row, not only the current one.
        Dim selected_Items_Count As Integer = GridEX1.SelectedItems.Count
        If selected_Items_Count = 0 Then Exit Sub

        ' General permission check first; a refusal ends the delete before any row is examined.
        If General.GN_Validation.CanDelete(True) Then

        Else
            Exit Sub

        End If

        '' Check For Deleting
        For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
            With New ERP_DatabaseLayer.Banking.BN_AccountBook
                If .CanDelete(RowID, True) = False Then
                    GridEX1.MoveTo(row.GetRow)
                    Exit Sub
                End If
            End With
        Next

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        '' Delete Procedure
        PublicVariables.Err_.ClearErr()
        ' Both data-layer objects share this connection and transaction, so all deletes of one run
        ' commit or roll back together.
        Dim cn_ = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim deleted_Items_Count As Integer = 0
        Dim error_ = False
        cn_.Open()
        Dim tr_ = cn_.BeginTransaction

        Dim AB_ As New ERP_DatabaseLayer.Banking.BN_AccountBook(tr_, cn_)
        Dim ABP_ As New ERP_DatabaseLayer.Banking.BN_AccountBookPage(tr_, cn_)
        With ProgressBarItem1
            .Visible = True
            ' The bar counts books, one step for each book deleted.
            .Maximum = selected_Items_Count
            .Minimum = 0
            .Value = 0
        End With

        Try
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)

                '' Delete Records Of BN_AccountBookPage
                If ABP_.Delete_By_BN_AccountBook_ID(RowID) = False Then
                    ' Any failure stops the loop at that book and makes it current. For example,
                    ' with three books selected and the second failing, deleted_Items_Count is 1
                    ' but the rollback restores the first book as well.
                    error_ = True
                    Call GridEX1.MoveTo(row.GetRow)
                    Exit For
                End If

                '' Delete Record Of BN_AccountBook
                If AB_.Delete_(RowID) Then
                    deleted_Items_Count += 1
                Else
                    error_ = True
                    Call GridEX1.MoveTo(row.GetRow)
                    Exit For
                End If

                ProgressBarItem1.Value += 1
                Call Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during a long delete.
                Call My.Application.DoEvents()
            Next
        Catch ex As Exception
            error_ = True
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            ' Commit happens only when error_ is still False, and the grid reloads and the count
            ' message appears only when at least one book was deleted.
            If error_ = False Then
                tr_.Commit()
                If deleted_Items_Count > 0 Then
                    Call Fill_Grid()
                    Call WelmeviaLibrary.Msg.Info("تعداد " & deleted_Items_Count.ToString & " رکورد حذف گردید ", "توجه")
                End If
            Else
                tr_.Rollback()
            End If
            cn_.Close()
            cn_ = Nothing
            tr_ = Nothing
            AB_ = Nothing

            ProgressBarItem1.Visible = False
            ' The stored error message is shown only after the rollback and connection close.
            If error_ Then
                PublicVariables.Err_.MsgErr()
            End If
        End Try
    End Sub
#End Region

#Region "Combos Fill"
    Private Sub Fill_Combo()
    End Sub
#End Region

#Region "Form Transactions"
    Private Function Validating_UPDATE_IsReturned(ByVal RowID__ As Int64) As Boolean
        With New ERP_DatabaseLayer.Banking.BN_AccountBookPage

        End With

        Return True
    End Function
    ''' <summary>
    ''' Clears a page's bounced mark by writing False with null date and description in a
    ''' transaction of its own.
    ''' </summary>
    Private Function UPDATE_IsReturned(ByVal RowID__ As Int64) As Boolean
        Dim Success_ As Boolean = False

        Dim cnn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim trn As SqlClient.SqlTransaction

        Try
            cnn.Open()
            trn = cnn.BeginTransaction()

            With New ERP_DatabaseLayer.Banking.BN_AccountBookPage(trn, cnn)
                ' Commit and Success_ = True happen only when the update reports success;
                ' otherwise the uncommitted transaction is dropped when the connection closes.
                If .Update_IsReturned(RowID__, False, DBNull.Value, DBNull.Value) Then
                    trn.Commit()
                    Success_ = True
                Else
                    Exit Try
                End If
            End With

        Catch ex As Exception
            Call WelmeviaLibrary.Msg.Info(ex.Message, "توجه")
            Exit Try
        Finally

        End Try
        ' Close is guarded because Open may have thrown before the connection was opened.
        If cnn.State = ConnectionState.Open Then cnn.Close()
        trn = Nothing
        cnn = Nothing

        ' False covers both a refused update and any exception, whose message is shown to the
        ' user.
        Return Success_
    End Function
    Private Function Validating_UPDATE_IsEliminateAdverseEffect(ByVal RowID__ As Int64) As Boolean
        With New ERP_DatabaseLayer.Banking.BN_AccountBookPage

        End With

        Return True
    End Function
    ''' <summary>
    ''' Clears a page's adverse-effect mark the same way, writing False with null date and
    ''' description.
    ''' </summary>
    Private Function UPDATE_IsEliminateAdverseEffect(ByVal RowID__ As Int64) As Boolean
        Dim Success_ As Boolean = False

        Dim cnn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim trn As SqlClient.SqlTransaction

        Try
            cnn.Open()
            trn = cnn.BeginTransaction()

            With New ERP_DatabaseLayer.Banking.BN_AccountBookPage(trn, cnn)
                ' Commit happens only on a reported success, so a failure leaves the page
                ' unchanged.
                If .Update_IsEliminateAdverseEffect(RowID__, False, DBNull.Value, DBNull.Value) Then
                    trn.Commit()
                    Success_ = True
                Else
                    Exit Try
                End If
            End With

        Catch ex As Exception
            Call WelmeviaLibrary.Msg.Info(ex.Message, "توجه")
            Exit Try
        Finally

        End Try
        If cnn.State = ConnectionState.Open Then cnn.Close()
        trn = Nothing
        cnn = Nothing

        Return Success_
    End Function
#End Region

#Region "Settings"
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style to both grids; any failure is ignored so the form
            ' still opens.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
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
