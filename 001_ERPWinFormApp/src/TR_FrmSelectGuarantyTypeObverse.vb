' Lists guaranty type obverse records from the treasury data layer in a Janus grid, and starts
' add, edit, view, delete and batch account-tree actions on them. Fill_Grid is the one reload
' path: the active-state combo, both search controls and a successful delete all update state and
' call it. Each reload also rebuilds the report table for the toolbar. WhereCondition_ holds the
' filter text that the search controls and Fill_Grid share, and current_RowID carries the selected
' record across a reload. Closing the form saves the combo index that loading restores.
Imports ERP_Common
Imports WelmeviaLibrary
Public Class TR_FrmSelectGuarantyTypeObverse

     ''' <summary>
     ''' Record ID of the grid row that was current before the latest reload; -1 means none, and
     ''' Fill_Grid searches for it after rebinding.
     ''' </summary>
     Dim current_RowID As Long = -1
    ''' <summary>
    ''' Last result of Select_All, bound to the grid and copied for reports, so it must be assigned
    ''' before SetFastReportDataTable runs.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Filter text passed unchanged to Select_All; either search control replaces it whole, and on
    ''' load it is reset to "and (1=1)", which matches every row.
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property


    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape hides the floating search panel first and closes the form only when that panel is
    ''' already hidden; the other shortcuts act only when the matching toolbar button is visible, so
    ''' hiding a button also disables its key.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select

    End Sub

    ''' <summary>
    ''' Changing the active filter reloads at once; this also fires when LoadSettings restores a
    ''' saved index that differs from the current one.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_TR_GuarantyTypeObverse.SelectedIndexChanged
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-click goes through the edit handler, so it gets the same permission check as F2 and
    ''' the toolbar button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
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

    ''' <summary>
    ''' ucWhere1 reloads and stays on screen; ucWhere2 is the panel the toolbar toggles, so it also
    ''' hides itself after a search.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()

    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False

    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False

    End Sub

    ''' <summary>
    ''' Adds every row index to the selection that DeleteRecord and the batch dialog act on; the
    ''' button is disabled while it runs, and any exception is ignored.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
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

    ''' <summary>
    ''' Requires the permission, a non-empty grid, at least one selected row and a valid current
    ''' row; the dialog then receives this form as CalledForm_ and this form's account type
    ''' category.
    ''' </summary>
    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(14001, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New AC_FrmBatchUpdateAccountTree_ForOtherParts
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.TR_FrmSelectGuarantyTypeObverse
            .CalledForm_ = Me
            .ShowDialog()
        End With
    End Sub


    ''' <summary>
    ''' The toolbar's UniqName joins the form name and the user's RowID, so it differs per user,
    ''' while UniqNameReport is the form name alone.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        With Me.UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' The filter must be set before the first Fill_Grid; settings load last, so a restored
        ' combo index can trigger a second reload.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' The current ID is captured before the data source is replaced, because rebinding moves the
    ''' current row; Find then moves back to the row with that RowID if it is still in the new
    ''' result.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim TR_GTO As New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse()
        dt_ = TR_GTO.Select_All(cboIsActive_TR_GuarantyTypeObverse.SelectedIndex, WhereCondition_)
        GridEX1.DataSource = dt_
        'fastreport
        SetFastReportDataTable()

        GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Each guard leaves current_RowID at -1, so a missing current row or a negative RowIndex
    ''' restores nothing.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    ''' <summary>
    ''' Works on a copy so that removing the ID and audit columns and setting report captions leaves
    ''' the grid's table untouched; every name here must exist in the Select_All result or Remove
    ''' and Item fail.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_Fix_GuarantyTypeCategory_ID")

            .Item("TR_Fix_GuarantyTypeCategory_ID_N").Caption = "گروه نوع تضمین"

            .Item("RowName").Caption = "نوع طرف تضمین"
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

        Me.UcGridToolBar1.DataTableFastReport = dt
        Me.UcGridToolBar1.DataTableChart = dt
    End Sub
    ''' <summary>
    ''' The editor opens non-modally and receives this form's name; new records use the editor's
    ''' default mode, while edit and view pass the current row's RowID.
    ''' </summary>
    Private Sub ShowNewForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(11005, True) Then Exit Sub
        With New TR_FrmNewGuarantyTypeObverse
            .CalledFormName_ = Me.Name
            .Show()
        End With

    End Sub

    Private Sub ShowEditForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(12005, True) Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        With New TR_FrmNewGuarantyTypeObverse
            .CalledFormName_ = Me.Name
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' View has no permission check, unlike new, edit and delete.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        With New TR_FrmNewGuarantyTypeObverse
            .CalledFormName_ = Me.Name
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' All selected rows are deleted inside one transaction: first the record, then its
    ''' account-tree entry for this form's category. A failure in either step moves the grid to that
    ''' row and jumps past Commit. Example: with three rows selected and the second failing, count
    ''' is 1, ShowMsg is True, Commit is skipped, and neither the reload nor the count message
    ''' appears.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(13005, True) Then Exit Sub

        Dim C As Integer = GridEX1.SelectedItems.Count
        If C = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim Cn_ As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)

        Dim count As Integer = 0
        Dim ShowMsg As Boolean = False
        Cn_.Open()
        Dim Tr_ As System.Data.SqlClient.SqlTransaction = Cn_.BeginTransaction
        Dim TR_GTO As New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse(Tr_, Cn_)
        With ProgressBarItem1
            .Visible = True
            .Maximum = C
            .Minimum = 0
            .Value = 0
        End With
        Try
            For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)
                If TR_GTO.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then
                    count += 1
                Else
                    ShowMsg = True
                    GridEX1.MoveTo(item.GetRow)
                    GoTo Exit_
                End If

                Dim AC_AccountTree_ForOtherParts As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(Tr_, Cn_)

                If Not AC_AccountTree_ForOtherParts.Delete_(Enums.AC_Fix_AutoDocAccountTypeCategory.TR_FrmSelectGuarantyTypeObverse, RowID) Then
                    ShowMsg = True
                    GridEX1.MoveTo(item.GetRow)
                    GoTo Exit_
                End If

                ' Progress advances once per fully deleted row; DoEvents lets the bar repaint
                ' during the loop.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            Tr_.Commit()
Exit_:

        Catch ex As Exception
            ShowMsg = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The connection is closed on every path; the grid reloads and the count is shown only
            ' when no row failed and no exception occurred.
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
            If Not ShowMsg Then
                If count > 0 Then
                    Fill_Grid()
                    Msg.Info("تعداد " & count.ToString() & " رکورد حذف گردید ")
                End If
            End If
            ProgressBarItem1.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Any failure while restoring the combo index or the grid style is swallowed, so loading
    ''' continues.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_TR_GuarantyTypeObverse.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_TR_GuarantyTypeObverse

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the combo index to application settings for the next load; errors are ignored so
    ''' closing always completes.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_TR_GuarantyTypeObverse = cboIsActive_TR_GuarantyTypeObverse.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

End Class
