' Lists the child accounts of one account in an account tree, scoped to the current company and
' financial year, and lets the user add, edit, view, delete, copy and paste them. The parent
' picker ucfAC_AccountTree holds the current parent, and Fill_Grid reads its ReturnId together
' with the active-state combo and WhereCondition_ to reload GridEX1. Drill-down moves the picker
' to a child, either in place or in a new instance of this form, and drill-back moves it up one
' level. Copy stores only the selected RowIDs on ClsGeneral. Paste re-reads those rows and inserts
' them, with their whole subtrees, under the current parent in a single transaction, using
' Inserted_RowIds so that freshly created rows are not copied again.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports Janus.Windows.GridEX
Imports MelriRia
Public Class AC_FrmSelectAccountTree
#Region "Variables"
    ''' <summary>
    ''' RowID of the grid row that was current before the last reload, kept so Fill_Grid can return
    ''' to the same row; -1 means no row.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest result of Select_All_SubAccounts. It is bound to the grid and copied for reports.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Parent account whose children are listed. A caller sets it before showing the form, and
    ''' FormLoadEvents passes it to the picker.
    ''' </summary>
    Public AC_AccountTree_ID_ As Int64 = -1
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String
    ''' <summary>
    ''' New RowIDs created during one paste. It starts as a single slot holding 0, which counts as
    ''' "unused" until the first insert fills it.
    ''' </summary>
    Private Inserted_RowIds(0) As Int64
#End Region

#Region "Properties"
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
#End Region

#Region "System Handles"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first closes the open search panel, and only closes the form when the
                ' panel is already hidden.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                ' Shortcut keys only act when the matching toolbar button is visible, so they
                ' follow the same availability as the buttons.
                If UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
            Case Else
                Exit Sub
        End Select
    End Sub
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountTree.SelectedIndexChanged
        Fill_Grid()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Both column buttons act on the current row's RowID, with -1 as the fallback value. Keys
        ' are compared in upper case, so the match ignores case.
        Dim currentPrimaryKey_ As Int64 = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
        Select Case e.Column.Key.ToUpper
            Case "btnViewDetails".ToUpper
                ' The first button drills into the row in a new window. The second drills in
                ' place.
                DrillDown(currentPrimaryKey_, True)
            Case "btnViewDetails2".ToUpper
                DrillDown(currentPrimaryKey_, False)
        End Select

    End Sub
#End Region

#Region "ToolBar & Where Builders"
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
        ' The clause is stored before Fill_Grid runs because Fill_Grid passes WhereCondition_
        ' straight to the query.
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
#End Region

#Region "btnCopy && btnPaste"
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Adds every row index from 0 to RowCount - 1 to the selection. Any exception is
            ' ignored, and the button is always re-enabled.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next i
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try

    End Sub
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Checks permission code 4005, the same code paste uses.
        If Not (General.Functions.IsAccess(4005, True)) Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        ' A ReturnId of -1 means the picker has no parent selected, which is the top level.
        ' Copying is refused there.
        If ucfAC_AccountTree.ReturnId = -1 Then WelmeviaLibrary.Msg.Err("امکان کپی کردن حساب های سطح یک وجود ندارد", "خطا") : Exit Sub

        Dim total_rows As Integer = GridEX1.SelectedItems.Count
        Dim number_row_ As Integer

        Try
            With ProgressBarItem1
                btnCopy.Enabled = False
                .Visible = True
                .Maximum = total_rows
                .Minimum = 0
                .Value = 0
            End With

            ' The copy buffer lives on ClsGeneral rather than on this form instance, so other
            ' instances can paste it. It is sized to the selection, and each copy replaces the
            ' previous buffer.
            ReDim ClsGeneral.AC_Copy_Paste_AccountTree_(GridEX1.SelectedItems.Count - 1)
            number_row_ = 0

            For Each row_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                ' Despite its name, GN_Company_ID_ holds the selected row's RowID. Only IDs are
                ' stored, so paste reads the rows' current values from the database at paste time.
                Dim GN_Company_ID_ As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row_.GetRow().Cells("RowID").Value, -1), Int64)

                ClsGeneral.AC_Copy_Paste_AccountTree_(number_row_) = New AC_Copy_Paste_AccountTree
                With ClsGeneral.AC_Copy_Paste_AccountTree_(number_row_)
                    .RowID = GN_Company_ID_
                End With
                number_row_ = number_row_ + 1
                ' DoEvents lets the progress bar repaint during long selections.
                ProgressBarItem1.Value += 1 : System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
        Finally
            ProgressBarItem1.Visible = False
            btnCopy.Enabled = True
        End Try

    End Sub
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        If Not (General.Functions.IsAccess(4005, True)) Then Exit Sub
        ' Paste needs a non-empty copy buffer and a real parent. The grid is only reloaded when
        ' the insert transaction succeeded.
        If ClsGeneral.AC_Copy_Paste_AccountTree_ Is Nothing Then WelmeviaLibrary.Msg.Err("اطلاعاتی کپی نشده است", "خطا") : Exit Sub
        If ucfAC_AccountTree.ReturnId = -1 Then WelmeviaLibrary.Msg.Err("امکان کپی کردن حساب های سطح یک وجود ندارد", "خطا") : Exit Sub
        If (Insert_From_Copied_Data()) Then
            Fill_Grid()
        End If
    End Sub
#End Region

#Region "Form Helper Functions"
    Private Sub btnDrillBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrillBack.Click
        DrillDown_Back()
    End Sub
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The toolbar's unique name includes the user's RowID, so toolbar layout is stored per
            ' user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfAC_AccountTree
            Dim whereCondition As String

            .ConnectionString = PublicVariables.CnString
            whereCondition = ""
            ' The picker only offers accounts of the current company and financial year.
            whereCondition &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            whereCondition &= "and (AC_FinancialYear_ID = " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & " ) " & vbCrLf
            .WhereClause = whereCondition
            ' The picker is configured before Fill_Grid below, because Fill_Grid and
            ' Get_AccountLevelName both read its ReturnId.
            .ID = AC_AccountTree_ID_
        End With

        Me.Text = "حسابهای " & Get_AccountLevelName()
        ' The neutral clause starts with "and", so search clauses are appended to the query's own
        ' conditions in the same form.
        WhereCondition_ = "and (1=1)"

        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        ' LoadSettings runs after the first fill. If it changes the combo's index,
        ' SelectedIndexChanged fires and the grid is filled again with the restored filter.
        LoadSettings()
        btnDrillBack_Disable()

    End Sub
    Public Sub Fill_Grid()
        ' The current RowID is captured before the data source changes, because rebinding resets
        ' the current row.
        Set_current_RowID()

        Dim AC_AccountTree_ As New AC_AccountTree

        ' The combo's SelectedIndex is passed as the active-state filter, so the order of the
        ' combo's items must match what Select_All_SubAccounts expects.
        dt_ = AC_AccountTree_.Select_All_SubAccounts(cboIsActive_AC_AccountTree.SelectedIndex, ucfAC_AccountTree.ReturnId, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Tries to reselect the previously current row by RowID. When current_RowID is -1, nothing
        ' matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If (GridEX1.RowCount < 0) Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing columns for reports does not touch the grid's own table.
        ' Every column named below must exist in the query result, or Remove or Item throws.
        Dim dt_frp_ As DataTable = dt_.Copy

        With dt_frp_.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_FinancialYear_ID")
            .Remove("AC_AccountGroup_ID")
            .Remove("AC_AccountTree_ID")
            .Item("RowCode").Caption = "کد حساب"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام حساب"
            .Item("Count_SubItems").Caption = "تعداد زیر حساب"
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب اصلی"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب اصلی"
            .Item("FullRowCode").Caption = "کد کامل حساب"
            .Item("FullRowName").Caption = "نام کامل حساب"
            .Item("RowLevel").Caption = "سطح حساب"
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

        ' The same trimmed table, with its captions, feeds both the report and the chart tool.
        Me.UcGridToolBar1.DataTableFastReport = dt_frp_
        Me.UcGridToolBar1.DataTableChart = dt_frp_

    End Sub
    Private Sub ShowNewForm()
        ' A new account is created under the picker's current parent. The dialog is modal, so this
        ' form waits until it closes.
        If Not (General.Functions.IsAccess(1002, True)) Then Exit Sub

        Dim NewForm As New AC_FrmNewAccountTree
        With NewForm
            .CalledForm_ = Me
            .AC_AccountTree_ID_ = ucfAC_AccountTree.ReturnId

            .ShowDialog()
        End With
    End Sub
    Private Sub ShowEditForm()
        If Not (General.Functions.IsAccess(2002, True)) Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        Dim NewForm As New AC_FrmNewAccountTree
        With NewForm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
            ' Edit mode opens the current row by RowID, with -1 as the fallback value. View mode
            ' below needs no permission check and opens modelessly.
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)

            .ShowDialog()
        End With
    End Sub
    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim NewForm As New AC_FrmNewAccountTree
        With NewForm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewMode
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)

            .Show()
        End With

    End Sub
    Private Sub DeleteRecord()
        If Not (General.Functions.IsAccess(3002, True)) Then Exit Sub

        Dim total_rows As Integer = GridEX1.SelectedItems.Count
        If total_rows = 0 Then Exit Sub

        ' All deletions share one connection and one transaction. Either every selected row is
        ' removed or none is.
        Dim cn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim total_deleted_row As Integer = 0
        Dim HasError As Boolean = False

        cn.Open()
        Dim tran As System.Data.SqlClient.SqlTransaction = cn.BeginTransaction
        Dim AC_AccountTree_ As New AC_AccountTree(tran, cn)
        With ProgressBarItem1
            .Visible = True
            .Maximum = total_rows
            .Minimum = 0
            .Value = 0
        End With

        Try
            ' Declining the confirmation still runs the Finally block. With HasError False and
            ' zero rows deleted, that commits an empty transaction and closes the connection
            ' without reloading.
            If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = Microsoft.VisualBasic.MsgBoxResult.No Then
                Exit Sub
            End If

            For Each row_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim AC_AccountTree_ID_DEL As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row_.GetRow().Cells("RowID").Value, -1), Int64)
                ' The first failed delete moves the grid to that row and stops the loop. The
                ' rollback then undoes every delete that had already succeeded.
                If AC_AccountTree_.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_AccountTree_ID_DEL, -1), Int64)) Then
                    total_deleted_row = total_deleted_row + 1
                Else
                    HasError = True
                    GridEX1.MoveTo(row_.GetRow)
                    Exit For
                End If
                ProgressBarItem1.Value += 1 : Me.Bar1.Refresh() : My.Application.DoEvents()
            Next

        Catch ex As Exception
            HasError = True
        Finally
            If HasError Then
                tran.Rollback()
            Else
                tran.Commit()
                ' The grid is refreshed and the count reported only after a commit. For example, 3
                ' selected rows all deleted gives a message with 3.
                If total_deleted_row > 0 Then
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & total_deleted_row.ToString & " رکورد حذف گردید ")
                End If
            End If
            cn.Close()
            cn = Nothing
            tran = Nothing
            AC_AccountTree_ = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub
    Private Function Insert_From_Copied_Data() As Boolean
        ' Resets the tracker to one zero slot at the start of each paste.
        ReDim Inserted_RowIds(0)

        Dim Result_ As Boolean = False
        Dim HasError As Boolean = False
        Dim cn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)

        cn.Open()
        Dim tran As System.Data.SqlClient.SqlTransaction = cn.BeginTransaction
        Dim AC_AccountTree_ As New AC_AccountTree(tran, cn)
        With ProgressBarItem1
            .Visible = True
            .Maximum = ClsGeneral.AC_Copy_Paste_AccountTree_.Length
            .Minimum = 0
            .Value = 0
        End With

        Try
            ' The picker's parent is used when it is positive. Otherwise NewParentID_ stays
            ' DBNull.
            Dim NewParentID_ As Object = DBNull.Value : If ucfAC_AccountTree.ReturnId > 0 Then NewParentID_ = ucfAC_AccountTree.ReturnId

            Dim Dt_ As DataTable
            For i = LBound(ClsGeneral.AC_Copy_Paste_AccountTree_) To UBound(ClsGeneral.AC_Copy_Paste_AccountTree_)
                Dim CurrentRowID_ As Int64 = ClsGeneral.AC_Copy_Paste_AccountTree_(i).RowID
                ' Each copied ID is re-read inside the transaction. IDs that no longer exist are
                ' skipped without advancing the progress bar.
                Dt_ = AC_AccountTree_.Select_By_RowID(CurrentRowID_)

                If Dt_.Rows.Count > 0 Then
                    Dim RowCode_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dt_.Rows(0)("RowCode"), "")
                    Dim RowName_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dt_.Rows(0)("RowName"), "")
                    Dim RowDesc_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dt_.Rows(0)("RowDesc"), "")
                    Dim UniqueIdentifier_ As String = General.Functions.Get_UniqueIdentifier().ToString
                    ' A copied account whose trimmed code or name already exists under the target
                    ' parent is skipped silently. Its subtree is skipped too.
                    If Not AC_AccountTree_.IsUnique_RowCode(RowCode_.Trim, -1, CType(NewParentID_, Int64)) Then GoTo NextRowCopyData
                    If Not AC_AccountTree_.IsUnique_RowName(RowName_.Trim, -1, CType(NewParentID_, Int64)) Then GoTo NextRowCopyData

                    ' A failed insert jumps to Finally with HasError set, so the whole paste is
                    ' rolled back.
                    If Not AC_AccountTree_.Insert_(-1, NewParentID_, RowCode_, RowName_, RowDesc_, UniqueIdentifier_) Then HasError = True : Exit Try

                    Dim NewRowID_ As Int64

                    ' The new RowID is found through the unique identifier generated just before
                    ' the insert, on the connection used by General.Functions.
                    NewRowID_ = General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", UniqueIdentifier_)
                    ' Grows the tracker only once slot 0 is used. For example, first insert:
                    ' length 1 with value 0, so the ID goes into index 0. Second insert: value now
                    ' non-zero, so the array grows to length 2 and the ID goes into index 1.
                    If Inserted_RowIds.Length > 1 OrElse Inserted_RowIds(0) <> 0 Then ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                    Inserted_RowIds(UBound(Inserted_RowIds)) = NewRowID_

                    ' Copies the source account's children under the new account. A false result
                    ' rolls back everything, including earlier top-level accounts.
                    If Not Insert_From_Copied_Data_SubItems(tran, cn, CurrentRowID_, NewRowID_) Then HasError = True : Exit Try

NextRowCopyData:

                    ProgressBarItem1.Value += 1 : Me.Bar1.Refresh() : My.Application.DoEvents()
                End If
            Next

            ' Only set when the loop finished without a jump to Finally, so the caller refreshes
            ' only after a commit.
            Result_ = True
        Catch ex As Exception
            HasError = True
        Finally
            If HasError Then
                tran.Rollback()
            Else
                tran.Commit()
            End If
            cn.Close()
            AC_AccountTree_ = Nothing
            ProgressBarItem1.Visible = False
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Recursively copies every child of AC_AccountTree_ID_ under New_AC_AccountTree_ID_, using the
    ''' caller's transaction and connection so all inserts commit or roll back together. It returns
    ''' False on a failed insert, on a failed nested copy or on any exception.
    ''' </summary>
    Private Function Insert_From_Copied_Data_SubItems(ByVal tran_ As System.Data.SqlClient.SqlTransaction, ByVal cn_ As System.Data.SqlClient.SqlConnection, ByVal AC_AccountTree_ID_ As Int64, ByVal New_AC_AccountTree_ID_ As Int64) As Boolean
        Dim Result_ As Boolean = False
        Dim HasError As Boolean = False

        Dim AC_AccountTree_ As New AC_AccountTree(tran_, cn_)
        ' Reads children with no active-state filter and no extra clause, so inactive children are
        ' copied too.
        Dim dt_SubItems As DataTable = AC_AccountTree_.Select_All_SubAccounts(ERP_Common.Enums.IsActive.All, AC_AccountTree_ID_, "")

        Try
            Dim CurrentRowID_ As Int64 = AC_AccountTree_ID_
            Dim row_exists As Boolean
            For Each row_ As DataRow In dt_SubItems.Rows
                CurrentRowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row_("RowID"), -1), Int64)
                row_exists = False
                ' Skips rows created earlier in this paste. Without this, pasting an account under
                ' one of its own descendants would meet its new copies while walking its subtree
                ' and copy them again without end.
                For i = 0 To Inserted_RowIds.Length - 1
                    If Inserted_RowIds(i) = CurrentRowID_ Then
                        row_exists = True
                        Exit For
                    End If
                Next

                If row_exists = False Then
                    Dim RowCode_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(row_("RowCode"), "")
                    Dim RowName_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(row_("RowName"), "")
                    Dim RowDesc_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(row_("RowDesc"), "")
                    Dim UniqueIdentifier_ As String = General.Functions.Get_UniqueIdentifier().ToString
                    ' Both the code and the name must be unique under the new parent. Otherwise
                    ' this child and its subtree are skipped.
                    If AC_AccountTree_.IsUnique_RowCode(RowCode_.Trim, -1, CType(New_AC_AccountTree_ID_, Int64)) AndAlso AC_AccountTree_.IsUnique_RowName(RowName_.Trim, -1, CType(New_AC_AccountTree_ID_, Int64)) Then
                        If Not AC_AccountTree_.Insert_(-1, New_AC_AccountTree_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifier_) Then HasError = True : Exit Try
                    Else
                        Continue For
                    End If

                    Dim NewRowID_ As Int64
                    NewRowID_ = General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", UniqueIdentifier_)
                    ' Grows unconditionally, because by the time this runs the top-level insert
                    ' has already filled slot 0.
                    ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                    Inserted_RowIds(UBound(Inserted_RowIds)) = NewRowID_

                    ' Descends into this child's own children, under the copy just created.
                    If Not Insert_From_Copied_Data_SubItems(tran_, cn_, CurrentRowID_, NewRowID_) Then HasError = True : Exit Try
                End If

                My.Application.DoEvents()
            Next

            Result_ = True
        Catch ex As Exception
        Finally
            AC_AccountTree_ = Nothing
            dt_SubItems = Nothing
        End Try
        Return Result_
    End Function

    Private Sub DrillDown(ByVal CurrentRowID_ As Int64, ByVal DrillInNewForm_ As Boolean)
        If Not DrillInNewForm_ Then
            ' In-place drill-down changes the picker, reloads the grid and retitles the form. It
            ' always enables the back button, since a parent now exists.
            AC_AccountTree_ID_ = CurrentRowID_
            ucfAC_AccountTree.ID = CurrentRowID_
            Fill_Grid()
            btnDrillBack.Enabled = True
            Me.Text = "حسابهای " & Get_AccountLevelName()
        Else
            ' The new window opens at the chosen row, not maximized. This form keeps its own
            ' state.
            Dim NewForm As New AC_FrmSelectAccountTree
            With NewForm
                .AC_AccountTree_ID_ = CurrentRowID_
                .IsShowMaximized = False
                .Show()
                .Focus()
            End With
        End If
    End Sub
    Private Sub DrillDown_Back()
        Dim AC_AccountTree_ As New AC_AccountTree
        ' Reads the current parent's record to find its own parent (AC_AccountTree_ID) and its
        ' AC_AccountGroup_ID, both falling back to -1.
        Dim dt As DataTable = AC_AccountTree_.Select_By_RowID(ucfAC_AccountTree.ReturnId)
        Dim AC_AccountTree_ID_ As Int64 = -1
        Dim AC_AccountGroup_ID_ As Int64 = -1
        If dt.Rows.Count > 0 Then
            AC_AccountTree_ID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountTree_ID"), -1), Int64)
            AC_AccountGroup_ID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountGroup_ID"), -1), Int64)

        End If

        ' Moves up only when the record has no AC_AccountGroup_ID. Otherwise the back button is
        ' disabled and the grid stays as it is.
        If AC_AccountGroup_ID_ = -1 Then
            Me.AC_AccountTree_ID_ = AC_AccountTree_ID_
            ucfAC_AccountTree.ID = AC_AccountTree_ID_
            Fill_Grid()
        Else
            btnDrillBack.Enabled = False
        End If
        Me.Text = "حسابهای " & Get_AccountLevelName()

        ' Disables the button again if the parent just reached has no parent of its own.
        btnDrillBack_Disable()

    End Sub
    Private Sub btnDrillBack_Disable()
        Dim AC_AccountTree_ As New AC_AccountTree
        Dim dt As DataTable = AC_AccountTree_.Select_By_RowID(ucfAC_AccountTree.ReturnId)
        If dt.Rows.Count > 0 Then
            Dim AC_AccountTree_ID_ As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountTree_ID"), -1), Int64)
            ' A parent ID of -1 means the current account is at the top, so there is nowhere to go
            ' back to. The button is never enabled here, only disabled.
            If AC_AccountTree_ID_ = -1 Then
                btnDrillBack.Enabled = False
            End If
        End If
    End Sub
    Private Function Get_AccountLevelName() As String
        Dim rowLevel_ As Integer
        Dim Result_ As String = ""

        Dim AC_AccountTree_ As New AC_AccountTree
        ' The label depends on the current parent's level. For example, level 1 gives the first
        ' label, and level 3 gives the second label followed by 3 - 1 = 2. Level 0 or a negative
        ' level leaves the label empty, so the title shows only its prefix.
        rowLevel_ = AC_AccountTree_.Get_RowLevel(ucfAC_AccountTree.ReturnId)
        Select Case rowLevel_
            Case 1
                Result_ = "معین"
            Case Is > 1
                Result_ = "تفصیلی سطح " & rowLevel_ - 1
            Case Else
        End Select

        Return Result_
    End Function
#End Region

#Region "Form Setting Save & Load/Initialize Controls"
    Private Sub LoadSettings()
        Try
            ' Restores the active-state filter saved by SaveSettings when the form last closed.
            ' Errors are ignored, so the defaults stay in place.
            cboIsActive_AC_AccountTree.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountTree

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' Runs on FormClosed, so the filter choice persists across sessions. Errors are
            ' ignored.
            Settings_cboIsActive.Default.cboIsActive_AC_AccountTree = cboIsActive_AC_AccountTree.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()

    End Sub
#End Region
End Class
