Imports ERP_DatabaseLayer
Imports MelriRia
Imports WelmeviaLibrary
Imports ERP_Common
Imports System.Data.SqlClient
''' <summary>
''' Lists the direct sub-accounts of one chart-of-accounts node and lets the user search, filter by
''' active status, drill into children and back, and add, edit, view or delete accounts. The
''' selector ucfAC_AccountTree holds the node being shown, and every refill, title and drill step
''' reads its ReturnId, so its ID must be set before Fill_Grid or Get_AccountLevelName run.
''' Fill_Grid is the single refresh path: status filter, search text and parent ID go to
''' Select_All_SubAccounts, and the result feeds both the grid and the toolbar's report and chart
''' copies. Copy stores only the selected RowIDs in ClsGeneral, and Paste later re-reads those rows
''' and recreates each branch under the shown account inside one transaction, recursing through all
''' descendants. Delete also runs in one transaction and rolls back the whole batch when any row
''' fails.
''' </summary>
Public Class AC_FrmSelectAccountTree

    ''' <summary>
    ''' RowID of the grid's current row, captured just before each refill so Fill_Grid can put the
    ''' cursor back on the same account; -1 when there is no current row.
    ''' </summary>
    Private current_RowID As Int64
    ''' <summary>
    ''' Latest result of Select_All_SubAccounts; the grid binds to it and SetFastReportDataTable
    ''' works on a copy of it.
    ''' </summary>
    Private dt_ As DataTable
    ''' <summary>
    ''' Account whose children are listed. A caller sets it before Show, DrillDown and
    ''' DrillDown_Back change it, and FormLoadEvents copies it into the selector, whose ReturnId is
    ''' what the rest of the form reads.
    ''' </summary>
    Public AC_AccountTree_ID_ As Int64
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown.
    ''' </summary>
    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Extra filter text that Fill_Grid passes to the data layer with every query; search controls
    ''' replace it, and load resets it to a match-all clause.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' New RowIDs created during one paste. Sub-account copying skips any child whose ID is listed,
    ''' so rows made by this paste are never copied again.
    ''' </summary>
    Private Inserted_RowIds() As Int64
    ''' <summary>
    ''' Positions that ApplyLanguage moves these controls to for the left-to-right English layout.
    ''' </summary>
    Private ucWhere1_Left_Location, ucWhere2_Left_Location As System.Drawing.Point
    Private cboIsActive_AC_AccountTree_Left_Location As System.Drawing.Point
    Private lblucfAC_AccountTree_Left_Location As System.Drawing.Point
    Private ucfAC_AccountTree_Left_Location As System.Drawing.Point

    '----------------------------------------------------------------
    Public Property IsShowMaximized() As Boolean
        Get
            ' Only FormLoadEvents reads this value, so setting it after the form has loaded has no
            ' effect.
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    '----------------------------------------------------------------
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            ' Setting this does not refresh the grid, and FormLoadEvents replaces it with the
            ' match-all default when the form loads.
            WhereCondition_ = value
        End Set
    End Property
    '----------------------------------------------------------------
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Saves the status filter on every close, so the next window of this screen opens with the
        ' same filter.
        SaveSettings()
    End Sub
    '----------------------------------------------------------------
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All startup work lives in FormLoadEvents, so the selector ID, first fill and settings
        ' run in a fixed order.
        FormLoadEvents()
    End Sub
    '----------------------------------------------------------------
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is on in the designer, so these keys reach the form even when the grid has
        ' focus.
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape closes the advanced search panel first; only a second Escape closes the
                ' form.
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                ' Each shortcut runs only when the matching toolbar button is visible, so hiding a
                ' button also turns off its key.
                If Me.UcGridToolBar1.btnNew_Visible = True Then
                    UcGridToolBar1_Add_Click()
                End If

            Case Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible = True Then
                    UcGridToolBar1_Edit_Click()
                End If

            Case Keys.F3
                If Me.UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub
    '----------------------------------------------------------------
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountTree.SelectedIndexChanged
        Fill_Grid()
    End Sub
    '----------------------------------------------------------------
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount check avoids a move on an empty grid, where there is no first or
                ' last row.
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()
        End Select
    End Sub
    '----------------------------------------------------------------
    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click opens the edit dialog, so it passes through the same edit access check as
        ' the toolbar button.
        UcGridToolBar1_Edit_Click()
    End Sub
    '----------------------------------------------------------------
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Column buttons need a real data row; a missing or negative-index row, such as a header
        ' or the new-row line, is ignored.
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim CurrentRowID_ As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))

        ' Keys are compared upper-cased, so a layout column key in different case still matches.
        ' btnViewDetails opens the child list in a new window; btnViewDetails2 drills into it in
        ' this window.
        Select Case e.Column.Key.ToUpper
            Case "btnViewDetails".ToUpper
                DrillDown(CurrentRowID_, True)
            Case "btnViewDetails2".ToUpper
                DrillDown(CurrentRowID_, False)
        End Select
    End Sub
    '----------------------------------------------------------------
    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        ShowNewForm()
    End Sub
    '----------------------------------------------------------------
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub
    '----------------------------------------------------------------
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub
    '----------------------------------------------------------------
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    '----------------------------------------------------------------
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating advanced search panel and brings it above the grid it overlaps.
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub
    '----------------------------------------------------------------
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The simple search bar replaces the whole filter; the grid keeps the parent account and
        ' status filter and applies this clause on top.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    '----------------------------------------------------------------
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The advanced panel hides itself after a search, so the refreshed grid is visible.
        ucWhere2.Visible = False
    End Sub
    '----------------------------------------------------------------
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    '----------------------------------------------------------------
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled while selecting and re-enabled in Finally, so a repeat click
            ' cannot start a second pass and an error cannot leave it disabled.
            btnSelectAll.Enabled = False

            For J_ As Integer = 0 To Me.GridEX1.RowCount - 1


                ' Adds every row by index to the selection; any failure is swallowed and the rows
                ' added so far stay selected.
                Me.GridEX1.SelectedItems.Add(J_)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    '----------------------------------------------------------------
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Copy and Paste share the same access check, so a user who may copy may also paste.
        If ERP_DatabaseLayer.General.Functions.IsAccess(4005, True) = False Then Exit Sub

        If Me.GridEX1.SelectedItems.Count = 0 Then Exit Sub

        ' ReturnId of -1 means no parent account is shown, so the grid holds top-level accounts,
        ' which this form refuses to copy.
        If ucfAC_AccountTree.ReturnId = -1 Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    Msg.Err("امکان کپی کردن حساب های سطح یک وجود ندارد", "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("There is no possibility of copying accounts level one.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("ليس هناك إمكانية نسخ حسابات مستوى واحد", "خطأ")

            End Select

            Exit Sub
        End If


        Dim c_ = GridEX1.SelectedItems.Count

        Try
            btnCopy.Enabled = False

            With ProgressBarItem1
                .Visible = True
                .Maximum = c_
                .Minimum = 0
                .Value = 0
            End With


            ' The copy buffer is held outside the form, so it outlives this window and can be
            ' pasted in another window of this screen, such as one opened by drilling into a new
            ' form. It is resized to exactly the selection count, and each copy replaces any
            ' earlier buffer.
            ReDim ClsGeneral.AC_Copy_Paste_AccountTree_(Me.GridEX1.SelectedItems.Count - 1)


            Dim i_ As Integer = 0
            For Each Item_ As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems

                ' Only the RowID is stored; the code, name and description are read again at paste
                ' time, so edits made between Copy and Paste are what get copied.
                Dim RowID_ As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(Item_.GetRow.Cells("RowID").Value, -1))

                ClsGeneral.AC_Copy_Paste_AccountTree_(i_) = New Accounting.AC_Copy_Paste_AccountTree
                With ClsGeneral.AC_Copy_Paste_AccountTree_(i_)
                    .RowID = RowID_


                End With
                i_ += 1

                With ProgressBarItem1
                    .Value += 1
                End With
                ' DoEvents lets the progress bar repaint during long selections, but it also
                ' processes other input while the loop runs.
                Application.DoEvents()
            Next


        Catch ex As Exception

        Finally
            ProgressBarItem1.Visible = False

            btnCopy.Enabled = True
        End Try
    End Sub
    '----------------------------------------------------------------
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        If ERP_DatabaseLayer.General.Functions.IsAccess(4005, True) = False Then Exit Sub

        ' Nothing means Copy has never run since the buffer was created.
        If ClsGeneral.AC_Copy_Paste_AccountTree_ Is Nothing Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    Msg.Err("اطلاعاتی کپی نشده است", "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("Information is not copied.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("لا يتم نسخ المعلومات", "خطأ")

            End Select

            Exit Sub
        End If

        ' Pasting also needs a shown parent account, because the copies are inserted as its
        ' children.
        If ucfAC_AccountTree.ReturnId = -1 Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    Msg.Err("امکان کپی کردن حساب های سطح یک وجود ندارد", "خطا")
                Case ERP_Common.Enums.Language.English
                    Msg.Err("There is no possibility of copying accounts level one.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    Msg.Err("ليس هناك إمكانية نسخ حسابات مستوى واحد", "خطأ")

            End Select

            Exit Sub
        End If

        ' The grid is refilled only after a paste that reports success; on failure the transaction
        ' was rolled back and the list did not change.
        If Insert_From_Copied_Data() = True Then
            Fill_Grid()
        End If
    End Sub
    '----------------------------------------------------------------
    Private Sub btnDrillBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrillBack.Click
        DrillDown_Back()
    End Sub
    '----------------------------------------------------------------
    Private Sub FormLoadEvents()


        ' Applied at load, so IsShowMaximized set by a caller before Show decides the window
        ' state; DrillDown sets it False for new windows.
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Toolbar key is built from the form name plus the current user's RowID, so each user
            ' gets a separate key; the report key is the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString

        End With

        With ucfAC_AccountTree
            .ConnectionString = PublicVariables.CnString

            Dim where_ = ""
            ' Limits the account selector to the current company and financial year.
            where_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            where_ &= "and (AC_FinancialYear_ID = " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & " ) " & vbNewLine
            .WhereClause = where_

            ' Setting the ID here, before the title and the first fill, matters because both read
            ' the selector's ReturnId.
            .ID = AC_AccountTree_ID_
        End With


        Select Case PublicVariables.CurrentLanguage
            Case ERP_Common.Enums.Language.Persian
                Me.Text = "حسابهای " & Get_AccountLevelName()
            Case ERP_Common.Enums.Language.English
                Me.Text = "Accounts " & Get_AccountLevelName()
            Case ERP_Common.Enums.Language.Arabic
                Me.Text = "حسابات " & Get_AccountLevelName()
        End Select

        ' Default filter that matches every row; search controls replace it later.
        WhereCondition_ = "and (1=1)"
        ' The first fill happens before LoadSettings restores the status combo. If the restored
        ' index differs, SelectedIndexChanged refills the grid with the saved filter.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()

        ' Checks the shown account's own parent and disables the back button when it has none.
        btnDrillBack_Disable()
    End Sub
    '----------------------------------------------------------------
    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, because it reads the current row of the old
        ' data.
        Set_current_RowID()

        Dim OBJ_ As New Accounting.AC_AccountTree
        ' The combo's SelectedIndex is cast straight to IsActive, so the item order Active,
        ' Inactive, All must match the enum's values. The parent is always the selector's
        ' ReturnId, not AC_AccountTree_ID_.
        dt_ = OBJ_.Select_All_SubAccounts(CType(cboIsActive_AC_AccountTree.SelectedIndex, ERP_Common.Enums.IsActive), CLng(ucfAC_AccountTree.ReturnId), WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Moves the cursor back to the account that was current before the refill. If it is gone,
        ' for example deleted or filtered out, or current_RowID is -1, nothing matches and the
        ' grid keeps its default position.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    '----------------------------------------------------------------
    Private Sub Set_current_RowID()
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    '----------------------------------------------------------------
    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns and changing captions never touches the grid's
        ' own data source. Every column named below must exist in dt_, or Remove and Item fail.
        Dim dt_Fast As DataTable = dt_.Copy

        With dt_Fast.Columns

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

        UcGridToolBar1.DataTableFastReport = dt_Fast
        UcGridToolBar1.DataTableChart = dt_Fast
    End Sub
    '----------------------------------------------------------------
    Private Sub ShowNewForm()
        ' Stops unless the user passes the access check for adding.
        If ERP_DatabaseLayer.General.Functions.IsAccess(1002, True) = False Then Exit Sub

        Dim frmNew As New AC_FrmNewAccountTree
        With frmNew
            .ApplyLanguage()
            .CalledForm_ = Me

            ' The new account's parent is the account whose children are shown, or -1 at the top
            ' level.
            .AC_AccountTree_ID_ = CLng(ucfAC_AccountTree.ReturnId)

            .ShowDialog()
            .Dispose()
        End With
    End Sub
    '----------------------------------------------------------------
    Private Sub ShowEditForm()
        ' Editing needs its own access check and a current row; the dialog is modal, so this form
        ' waits until it closes.
        If ERP_DatabaseLayer.General.Functions.IsAccess(2002, True) = False Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub

        Dim frmNew As New AC_FrmNewAccountTree
        With frmNew
            .ApplyLanguage()
            .CalledForm_ = Me

            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .ShowDialog()
            .Dispose()
        End With
    End Sub
    '----------------------------------------------------------------
    Private Sub ShowViewForm()
        ' Viewing has no access check and opens without blocking, so several view windows can be
        ' open at once.
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub

        Dim frmNew As New AC_FrmNewAccountTree
        With frmNew
            .ApplyLanguage()
            .CalledForm_ = Me

            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
            ' Show, not ShowDialog, so the user can keep working in this list while the view
            ' window is open.
            .Show()
        End With
    End Sub
    '----------------------------------------------------------------
    Private Sub DeleteRecord()
        ' Stops unless the user passes the access check for deleting.
        If ERP_DatabaseLayer.General.Functions.IsAccess(3002, True) = False Then Exit Sub

        Dim c_ = GridEX1.SelectedItems.Count

        If c_ = 0 Then Exit Sub

        ' The connection is opened and the transaction begun before the user confirms. Answering
        ' No exits inside Try, so Finally still runs, commits the empty transaction and closes the
        ' connection.
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Dim ind As Integer = 0
        Dim ErrorOccured As Boolean = False
        Dim Res As Boolean


        Cn_.Open()
        Dim Tran_ As SqlTransaction = Cn_.BeginTransaction
        ' The data object works inside this transaction, so each Delete_ below can be undone
        ' together.
        Dim OBJ_ As New Accounting.AC_AccountTree(Tran_, Cn_)

        With ProgressBarItem1
            .Visible = True
            .Maximum = c_
            .Minimum = 0
            .Value = 0
        End With

        Try

            Select Case PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
                Case ERP_Common.Enums.Language.English
                    If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub
                Case ERP_Common.Enums.Language.Arabic
                    If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub
            End Select



            ' Deletes the selected rows one by one. The first failure moves the grid to that row
            ' and stops the loop, and Finally then rolls back every delete made in this batch.
            For Each Item_ As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems

                Dim RowID_ As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(Item_.GetRow.Cells("RowID").Value, -1))

                ' RowID_ is already numeric, so the second GetNumericValue call only repeats the
                ' -1 default.
                Res = OBJ_.Delete_(CLng(WelmeviaValidation.Validating.GetNumericValue(RowID_, -1)))
                If Res = True Then
                    ind += 1
                Else
                    ErrorOccured = True
                    Me.GridEX1.MoveTo(Item_.GetRow)
                    Exit For
                End If

                With ProgressBarItem1
                    .Value += 1
                End With
                ' Refreshing the bar and calling DoEvents repaints the progress item between
                ' deletes.
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            ErrorOccured = True
            Msg.Err(ex.Message, "خطا")
        Finally
            ' Commits only when no delete returned False or threw; the grid is refilled and the count
            ' reported only if at least one row was deleted. For example, with 3 rows selected and
            ' all deletes succeeding, the user sees 3 rows deleted.
            If ErrorOccured = False Then
                Tran_.Commit()
                If ind > 0 Then
                    Fill_Grid()
                    Select Case PublicVariables.CurrentLanguage
                        Case ERP_Common.Enums.Language.Persian
                            Msg.Info("تعداد " & ind.ToString & " رکورد حذف گردید ", "توجه")
                        Case ERP_Common.Enums.Language.English
                            Msg.Info(ind.ToString & " rows affected. ", "Attention")
                        Case ERP_Common.Enums.Language.Arabic
                            Msg.Info(ind.ToString & " الصفوف المتأثرة ", "اهتمام")
                    End Select

                End If
            Else
                Tran_.Rollback()
            End If

            Cn_.Close()
            Cn_ = Nothing
            Tran_ = Nothing
            OBJ_ = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub
    '----------------------------------------------------------------
    Private Function Insert_From_Copied_Data() As Boolean
        ' Starts the list with one slot, which holds 0 until the first new ID is written into it.
        ReDim Inserted_RowIds(0)

        Dim Result_ As Boolean = False
        Dim ErrorOccured As Boolean = False

        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Cn_.Open()
        ' One connection and transaction cover this method and every recursive sub-account call,
        ' because the same Tran_ and Cn_ are passed down.
        Dim Tran_ As SqlTransaction = Cn_.BeginTransaction
        Dim OBJ_ As New Accounting.AC_AccountTree(Tran_, Cn_)

        With ProgressBarItem1
            .Visible = True
            .Maximum = ClsGeneral.AC_Copy_Paste_AccountTree_.Length
            .Minimum = 0
            .Value = 0
        End With

        Try

            ' Holds the ID of the account shown in the selector; it is passed to Insert_ in the
            ' same position where the sub-account copy passes the new parent's ID.
            Dim AC_FinancialYear_ID_ As Object = DBNull.Value
            If ucfAC_AccountTree.ReturnId > 0 Then AC_FinancialYear_ID_ = ucfAC_AccountTree.ReturnId


            ' Walks the copy buffer in order; each entry is one branch root to recreate under the
            ' shown account.
            For i_ As Integer = LBound(ClsGeneral.AC_Copy_Paste_AccountTree_) To UBound(ClsGeneral.AC_Copy_Paste_AccountTree_)
                Dim AC_AccountTree_ID_ As Int64 = ClsGeneral.AC_Copy_Paste_AccountTree_(i_).RowID
                ' Re-reads the source row inside the transaction; if it no longer exists, the
                ' entry is skipped and the progress bar does not advance for it.
                Dim dt_ As DataTable = OBJ_.Select_By_RowID(AC_AccountTree_ID_)

                If dt_.Rows.Count > 0 Then
                    Dim RowCode_ As String = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowCode"), "")
                    Dim RowName_ As String = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowName"), "")
                    Dim RowDesc_ As String = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowDesc"), "")

                    ' A fresh unique identifier is stored with the new row so its RowID can be
                    ' found again right after the insert.
                    Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString


                    ' The root is inserted only when its trimmed code and name are both unique;
                    ' otherwise it and its whole branch are skipped without error.
                    If OBJ_.IsUnique_RowCode(RowCode_.Trim, -1, CLng(AC_FinancialYear_ID_)) = True _
                    AndAlso OBJ_.IsUnique_RowName(RowName_.Trim, -1, CLng(AC_FinancialYear_ID_)) = True Then

                        If OBJ_.Insert_(-1, AC_FinancialYear_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
                            ErrorOccured = True
                            ' Exit Try leaves Result_ False and ErrorOccured True, so Finally
                            ' rolls back everything inserted by this paste.
                            Exit Try
                        Else


                            ' Finds the new row's RowID through the unique identifier saved with
                            ' it.
                            Dim New_AC_AccountTree_ID_ As Int64 = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", UniqueIdentifierValue_))

                            ' With one slot, the first ID goes into index 0 without growing the
                            ' array; the array grows once that first slot is already used.
                            If Inserted_RowIds.Length > 1 OrElse Inserted_RowIds(0) <> 0 Then
                                ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            End If
                            Inserted_RowIds(UBound(Inserted_RowIds)) = New_AC_AccountTree_ID_



                            ' Copies every descendant of the source root under the new root; any
                            ' failure in that recursion rolls back the whole paste.
                            If Insert_From_Copied_Data_SubItems(Tran_, Cn_, AC_AccountTree_ID_, New_AC_AccountTree_ID_) = False Then
                                ErrorOccured = True
                                Exit Try
                            End If
                        End If

                    End If

                    With ProgressBarItem1
                        .Value += 1
                    End With

                    Bar1.Refresh()
                    My.Application.DoEvents()
                End If
            Next
            ' Reached only when every entry was processed without Exit Try.
            Result_ = True

        Catch ex As Exception
            ErrorOccured = True
        Finally
            If ErrorOccured = False Then
                Tran_.Commit()

            Else
                Tran_.Rollback()

            End If

            Cn_.Close()
            OBJ_ = Nothing
            ProgressBarItem1.Visible = False

        End Try

        Return Result_

    End Function
    '----------------------------------------------------------------
    Private Function Insert_From_Copied_Data_SubItems(ByVal tran_ As SqlTransaction, ByVal cn_ As SqlConnection, ByVal AC_AccountTree_ID_ As Int64, ByVal New_AC_AccountTree_ID_ As Int64) As Boolean
        ' Copies the children of one source account under a new parent, then recurses into each
        ' copied child, so a whole subtree is recreated level by level inside the caller's
        ' transaction.
        Dim Result_ As Boolean = False
        Dim ErrorOccured As Boolean = False


        Dim OBJ_ As New Accounting.AC_AccountTree(tran_, cn_)
        ' Reads all children whatever their active status and with no search filter, so inactive
        ' sub-accounts are copied too.
        Dim dt_ As DataTable = OBJ_.Select_All_SubAccounts(ERP_Common.Enums.IsActive.All, AC_AccountTree_ID_, "")

        Try
            For Each row_ As DataRow In dt_.Rows


                Dim Old_AC_AccountTree_ID_ As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(row_("RowID"), -1))
                Dim IsInsertedRowBefore_ As Boolean = False
                ' Skips any child that this paste itself created. For example, pasting account A
                ' under A makes the copy A2 a child of A; when A's children are listed, A2
                ' appears, is found in Inserted_RowIds and is not copied again, which stops an
                ' endless copy of copies.
                For i_ As Integer = 0 To Inserted_RowIds.Length - 1
                    If Inserted_RowIds(i_) = Old_AC_AccountTree_ID_ Then
                        IsInsertedRowBefore_ = True
                        Exit For
                    End If
                Next
                If IsInsertedRowBefore_ = False Then


                    Dim RowCode_ As String = WelmeviaValidation.Validating.GetStringValue(row_("RowCode"), "")
                    Dim RowName_ As String = WelmeviaValidation.Validating.GetStringValue(row_("RowName"), "")
                    Dim RowDesc_ As String = WelmeviaValidation.Validating.GetStringValue(row_("RowDesc"), "")

                    Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                    ' Uniqueness is checked within the new parent; a child that fails the check is
                    ' not inserted.
                    If OBJ_.IsUnique_RowCode(RowCode_.Trim, -1, New_AC_AccountTree_ID_) = True _
                    AndAlso OBJ_.IsUnique_RowName(RowName_.Trim, -1, New_AC_AccountTree_ID_) = True Then
                        If OBJ_.Insert_(-1, New_AC_AccountTree_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
                            ErrorOccured = True
                            Exit Try
                        End If
                    Else
                        Continue For
                    End If


                    ' The child's new RowID is looked up through its unique identifier, recorded
                    ' in Inserted_RowIds, and used as the parent for the next level.
                    Dim New_AC_AccountTree_ID2_ As Int64 = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", UniqueIdentifierValue_))

                    ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                    Inserted_RowIds(UBound(Inserted_RowIds)) = New_AC_AccountTree_ID2_

                    ' Recurses into the source child's own children. A False result from any depth
                    ' makes this level return False too, so the failure reaches
                    ' Insert_From_Copied_Data.
                    If Insert_From_Copied_Data_SubItems(tran_, cn_, Old_AC_AccountTree_ID_, New_AC_AccountTree_ID2_) = False Then
                        ErrorOccured = True
                        Exit Try
                    End If
                End If

                My.Application.DoEvents()
            Next

            ' True only when every child at this level and below was handled without Exit Try.
            Result_ = True

        Catch ex As Exception
        Finally

            OBJ_ = Nothing
            dt_ = Nothing
        End Try

        Return Result_
    End Function
    '----------------------------------------------------------------
    Private Sub DrillDown(ByVal CurrentRowID_ As Int64, ByVal DrillInNewForm_ As Boolean)
        ' True opens an independent list window for the clicked account, leaving this one
        ' unchanged; False replaces this window's account and refills it.
        If DrillInNewForm_ = True Then

            Dim frmNew As New AC_FrmSelectAccountTree
            With frmNew
                .ApplyLanguage()
                ' ApplyLanguage runs before the account ID is set and before Show, so the new
                ' window is localized before its Load event reads the ID.
                .AC_AccountTree_ID_ = CurrentRowID_

                .IsShowMaximized = False
                .Show()
                .Focus()

            End With

        Else
            AC_AccountTree_ID_ = CurrentRowID_

            ' The selector ID must change before Fill_Grid and Get_AccountLevelName, because both
            ' read its ReturnId.
            ucfAC_AccountTree.ID = CurrentRowID_

            Fill_Grid()
            ' After drilling in place there is always a level to return to, so Back is enabled.
            btnDrillBack.Enabled = True

            Select Case PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    Me.Text = "حسابهای " & Get_AccountLevelName()
                Case ERP_Common.Enums.Language.English
                    Me.Text = "Accounts " & Get_AccountLevelName()
                Case ERP_Common.Enums.Language.Arabic
                    Me.Text = "حسابات " & Get_AccountLevelName()
            End Select
        End If
    End Sub
    '----------------------------------------------------------------
    Private Sub DrillDown_Back()
        Dim OBJ_ As New Accounting.AC_AccountTree
        ' Reads the row of the account currently shown to find its parent account and its group.
        Dim Current_dt As DataTable = OBJ_.Select_By_RowID(CLng(ucfAC_AccountTree.ReturnId))

        Dim AC_AccountTree_ID_ As Int64 = -1
        Dim AC_AccountGroup_ID_ As Int64 = -1

        If Current_dt.Rows.Count > 0 Then
            AC_AccountTree_ID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(Current_dt.Rows(0)("AC_AccountTree_ID"), -1))
            AC_AccountGroup_ID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(Current_dt.Rows(0)("AC_AccountGroup_ID"), -1))
        End If

        ' A shown account with no group (-1) moves up one level to its parent. Otherwise this is
        ' treated as the highest level this screen can go back to, and Back is disabled instead.
        If AC_AccountGroup_ID_ = -1 Then
            'Fill prev level
            Me.AC_AccountTree_ID_ = AC_AccountTree_ID_

            ucfAC_AccountTree.ID = AC_AccountTree_ID_
            Fill_Grid()
        Else
            btnDrillBack.Enabled = False
        End If

        Select Case PublicVariables.CurrentLanguage
            Case ERP_Common.Enums.Language.Persian
                Me.Text = "حسابهای " & Get_AccountLevelName()
            Case ERP_Common.Enums.Language.English
                Me.Text = "Accounts " & Get_AccountLevelName()
            Case ERP_Common.Enums.Language.Arabic
                Me.Text = "حسابات " & Get_AccountLevelName()
        End Select

        ' After moving up, Back is disabled again when the newly shown account has no parent.
        btnDrillBack_Disable()
    End Sub
    '----------------------------------------------------------------
    Private Sub btnDrillBack_Disable()
        Dim OBJ_ As New Accounting.AC_AccountTree
        Dim Current_dt As DataTable = OBJ_.Select_By_RowID(CLng(ucfAC_AccountTree.ReturnId))

        If Current_dt.Rows.Count > 0 Then
            Dim AC_AccountTree_ID_ As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(Current_dt.Rows(0)("AC_AccountTree_ID"), -1))

            ' Disables Back only when the shown account exists and has no parent; it never enables
            ' the button.
            If AC_AccountTree_ID_ = -1 Then
                btnDrillBack.Enabled = False
            End If
        End If
    End Sub
    '----------------------------------------------------------------
    Private Function Get_AccountLevelName() As String
        Dim AccountLevel_Name As String = ""

        Dim OBJ_ As New Accounting.AC_AccountTree
        ' The title part depends on the shown account's level.
        Dim AccountLevel_ As Integer = OBJ_.Get_RowLevel(CLng(ucfAC_AccountTree.ReturnId))

        ' Level 1 gives the first-level name; any higher level n is shown as detailed level n-1,
        ' so level 3 reads as detailed level 2. Level 0 or below leaves the name empty, and the
        ' title is just the prefix.
        Select Case AccountLevel_
            Case 1
                Select Case PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Persian
                        AccountLevel_Name = "معین"
                    Case ERP_Common.Enums.Language.English
                        AccountLevel_Name = "Certain"
                    Case ERP_Common.Enums.Language.Arabic
                        AccountLevel_Name = "معين"
                End Select
            Case Is > 1

                Select Case PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Persian
                        AccountLevel_Name = "تفصیلی سطح " & CStr(AccountLevel_ - 1)
                    Case ERP_Common.Enums.Language.English
                        AccountLevel_Name = "Detailed level of " & CStr(AccountLevel_ - 1)
                    Case ERP_Common.Enums.Language.Arabic
                        AccountLevel_Name = "مستوى تفصيلا من " & CStr(AccountLevel_ - 1)
                End Select
        End Select

        Return AccountLevel_Name
    End Function
    '----------------------------------------------------------------
    Private Sub LoadSettings()
        Try
            ' Restores the status filter index saved in application settings by SaveSettings; any
            ' error, such as an out-of-range index, is ignored and the combo keeps its current
            ' state.
            cboIsActive_AC_AccountTree.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountTree
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub
    '----------------------------------------------------------------
    Private Sub SaveSettings()
        Try
            ' Stores the combo index, which Fill_Grid casts to IsActive, and writes the settings
            ' to disk at once.
            Settings_cboIsActive.Default.cboIsActive_AC_AccountTree = cboIsActive_AC_AccountTree.SelectedIndex
            Settings_cboIsActive.Default.Save()

        Catch ex As Exception
        End Try
    End Sub
    '----------------------------------------------------------------
    Private Sub SetUserAccess()


    End Sub
    '----------------------------------------------------------------
    Public Sub ApplyLanguage()
        ' Must be called before the form is shown; DrillDown and the show methods do this. The
        ' title set here is replaced in FormLoadEvents by the level-based title, and any error
        ' leaves the texts set before it unchanged.
        Try
            Select Case PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    Me.UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Persian
                    Me.ucfAC_AccountTree.CurrentLanguage = MelriRia.Enums.Language.Persian


                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "زیر حسابهای حساب انتخاب شده"
                    Me.lblucfAC_AccountTree.Text = "حساب"

                    ucfAC_AccountTree.FieldCodeCaption = "کد حساب"
                    ucfAC_AccountTree.FieldDescCaption = "نام حساب"

                    btnDrillBack.Tooltip = "بازگشت به صفحه قبل"
                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"

                    ' Captions are set on the grid's current table by column key, so these keys
                    ' must exist in the grid layout.
                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "کد حساب"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "نام حساب"
                    GridEX1.CurrentTable.Columns("HasAccountFloat").Caption = "دارای شناور"
                    GridEX1.CurrentTable.Columns("HasProject").Caption = "دارای پروژه "
                    GridEX1.CurrentTable.Columns("HasExpenseCenter").Caption = "دارای مرکز هزینه"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "توضیحات"

                    ' Item texts are set by index, matching the Active, Inactive, All order that
                    ' Fill_Grid casts to IsActive.
                    cboIsActive_AC_AccountTree.Items(0).Text = "فعال"
                    cboIsActive_AC_AccountTree.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountTree.Items(2).Text = "همه"
                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"
                Case ERP_Common.Enums.Language.English
                    Me.UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.ucfAC_AccountTree.CurrentLanguage = MelriRia.Enums.Language.English

                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Accounts under the selected account"
                    Me.lblucfAC_AccountTree.Text = "Account"

                    ucfAC_AccountTree.FieldCodeCaption = "Account code"
                    ucfAC_AccountTree.FieldDescCaption = "Account name"

                    btnDrillBack.Tooltip = "Back to previous page"
                    btnSelectAll.Tooltip = "Select all records"


                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "Account code"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "Account name"
                    GridEX1.CurrentTable.Columns("HasAccountFloat").Caption = "Has float"
                    GridEX1.CurrentTable.Columns("HasProject").Caption = "Has Project"
                    GridEX1.CurrentTable.Columns("HasExpenseCenter").Caption = "Has Cost Center"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "Active"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description"

                    cboIsActive_AC_AccountTree.Items(0).Text = "Active"
                    cboIsActive_AC_AccountTree.Items(1).Text = "Inactive"
                    cboIsActive_AC_AccountTree.Items(2).Text = "All"
                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"


                    ' For left-to-right layout, the search bars, status combo and selector move to
                    ' their stored left-side positions and are re-anchored, so they stay in place
                    ' when the form is resized.
                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location
                    cboIsActive_AC_AccountTree.Location = cboIsActive_AC_AccountTree_Left_Location
                    lblucfAC_AccountTree.Location = lblucfAC_AccountTree_Left_Location
                    ucfAC_AccountTree.Location = ucfAC_AccountTree_Left_Location

                    ucWhere1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucWhere2.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    cboIsActive_AC_AccountTree.Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    lblucfAC_AccountTree.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucfAC_AccountTree.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                Case ERP_Common.Enums.Language.Arabic
                    Me.UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.ucfAC_AccountTree.CurrentLanguage = MelriRia.Enums.Language.Arabic

                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "حسابات تحت الحساب المحدد"
                    Me.lblucfAC_AccountTree.Text = "حساب"

                    ucfAC_AccountTree.FieldCodeCaption = "رمز الحساب"
                    ucfAC_AccountTree.FieldDescCaption = "اسم الحساب"

                    btnDrillBack.Tooltip = "العودة إلى الصفحة السابقة"
                    btnSelectAll.Tooltip = "تحديد كافة السجلات"


                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "رمز الحساب"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "اسم الحساب"
                    GridEX1.CurrentTable.Columns("HasAccountFloat").Caption = "لديه تعويم"
                    GridEX1.CurrentTable.Columns("HasProject").Caption = "لديه مشروع"
                    GridEX1.CurrentTable.Columns("HasExpenseCenter").Caption = "لديه مركز التكلفة"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف"

                    cboIsActive_AC_AccountTree.Items(0).Text = "فعال"
                    cboIsActive_AC_AccountTree.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountTree.Items(2).Text = "كل"
                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

            End Select
        Catch ex As Exception


        End Try
    End Sub
    '----------------------------------------------------------------
End Class
