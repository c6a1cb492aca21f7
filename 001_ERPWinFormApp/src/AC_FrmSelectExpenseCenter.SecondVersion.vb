' Lists expense centers under one parent in a Janus grid, and lets the user walk the hierarchy and
' add, edit, view, delete, copy and paste them. The ucfAC_ExpenseCenter control holds the parent.
' FormLoadEvents seeds it from AC_ExpenseCenter_ID_, and drill-down and drill-back change it.
' Every Fill_Grid reloads from AC_ExpenseCenter.Select_All_ using that parent, the active-filter
' combo and WhereCondition_. Copy stores only the selected RowIDs on ClsGeneral; paste later reads
' those records back and recreates them with their whole subtree under the current parent in one
' SQL transaction, and delete likewise runs the whole selection in one transaction.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General.Functions

Public Class AC_FrmSelectExpenseCenter

#Region "Variables Declarations"

    ''' <summary>
    ''' RowID of the grid's current row, captured by Set_current_RowID before each reload so
    ''' Fill_Grid can reselect it; -1 means no row.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last returned by Select_All_ and bound to the grid; SetFastReportDataTable works on a
    ''' copy of it.
    ''' </summary>
    Dim dt_ As New DataTable

#End Region

#Region "Public Variables"

    ''' <summary>
    ''' Parent the form opens under; callers set it before Show, as DrillDown does, and
    ''' FormLoadEvents copies it into ucfAC_ExpenseCenter.ID. Drill-down and drill-back keep it in
    ''' step with the parent shown.
    ''' </summary>
    Public AC_ExpenseCenter_ID_ As Int64 = -1

    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Read only in FormLoadEvents, so setting it after the form has loaded has no effect;
    ''' DrillDown sets it False for child windows.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String
    ''' <summary>
    ''' Filter text passed to Select_All_ on every reload. FormLoadEvents overwrites it, so a value
    ''' set before Load is lost; afterwards only the two search controls replace it.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    ''' <summary>
    ''' Ids of rows created during the current paste. Insert_From_Copied_Data resets it to one
    ''' element, each insert adds one, and Insert_From_Copied_Data_SubItems checks it so freshly
    ''' pasted rows are never copied again.
    ''' </summary>
    Dim Inserted_RowIds(0) As Int64

#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape first hides the search panel if it is open and only closes the form when the
        ' panel is already hidden.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                ' Shortcuts reuse the toolbar handlers but only while the matching button is
                ' visible, so hiding a button also disables its key.
                If UcGridToolBar1.btnNew_Visible = True Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    Private Sub cboIsActive_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboIsActive_AC_ExpenseCenter.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through the edit path, so it gets the same permission check as F2.
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Stops on an empty grid, no current row or a negative RowIndex before the RowID cell is
        ' read.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim CurrentRowID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' btnViewDetails opens the row's children in a new window; btnViewDetails2 re-scopes this
        ' window to them.
        Select Case e.Column.Key.ToUpper

            Case "btnViewDetails".ToUpper 'Drill Down
                DrillDown(CurrentRowID, True)

            Case "btnViewDetails2".ToUpper 'Drill Down
                DrillDown(CurrentRowID, False)

        End Select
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
        ' Both search controls replace the whole filter rather than adding to it, then reload.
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

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Selects every row by index; the button stays disabled while the loop runs and is
            ' re-enabled even if adding fails.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        If IsAccess(4008, True) = False Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub

        ' Copying is refused while the form shows the top level (ReturnId -1), where
        ' FormLoadEvents and DrillDown_Back also disable the button.
        If ucfAC_ExpenseCenter.ReturnId = -1 Then
            Msg.Err("امکان کپی کردن مرکزهزینه های سطح یک وجود ندارد", "خطا")
            Exit Sub
        End If

        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        Try
            btnCopy.Enabled = False
            ProgressBarItem1.Visible = True
            ProgressBarItem1.Maximum = SelectedCount
            ProgressBarItem1.Minimum = 0
            ProgressBarItem1.Value = 0

            ' Replaces any earlier copied set. Only RowIDs are stored, so paste reads the records
            ' as they are at paste time; the array lives on ClsGeneral rather than on this form
            ' instance.
            ReDim ClsGeneral.AC_Copy_Paste_ExpenseCenter_(0 To GridEX1.SelectedItems.Count - 1)
            Dim x As Integer = 0
            For Each ri As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim CurrentRowID As Int64 = GetNumericValue(ri.GetRow.Cells("RowID").Value, -1)
                ClsGeneral.AC_Copy_Paste_ExpenseCenter_(x) = New AC_Copy_Paste_ExpenseCenter
                With ClsGeneral.AC_Copy_Paste_ExpenseCenter_(x)
                    .RowID = CurrentRowID
                End With

                x += 1

                ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint during long selections.
                Application.DoEvents()
            Next

        Catch ex As Exception
        Finally
            ProgressBarItem1.Visible = False
            btnCopy.Enabled = True
        End Try
    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        If IsAccess(4008, True) = False Then Exit Sub

        If ClsGeneral.AC_Copy_Paste_ExpenseCenter_ Is Nothing Then
            Msg.Err("اطلاعاتی کپی نشده است", "خطا")
            Exit Sub
        End If

        If ucfAC_ExpenseCenter.ReturnId = -1 Then
            Msg.Err("امکان کپی کردن مرکزهزینه های سطح یک وجود ندارد", "خطا")
            Exit Sub
        End If

        ' The grid is reloaded only when the whole paste committed.
        If Insert_From_Copied_Data() = True Then Fill_Grid()

    End Sub

    Private Sub btnDrillBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrillBack.Click
        DrillDown_Back()
    End Sub

#End Region

#Region "Form Methods"

    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Toolbar key combines the form name with the current user's RowID; these properties
            ' are set before UserControl_Load runs further down.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        'ucfAC_ExpenseCenter
        With ucfAC_ExpenseCenter
            .ConnectionString = CnString
            Dim strWhere As String = ""

            ' The parent picker is limited to the current company's expense centers.
            strWhere &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = strWhere

            ' Must be set before Fill_Grid, which reads the parent back through ReturnId.
            .ID = AC_ExpenseCenter_ID_
        End With
        ' Neutral starting filter, which also discards any WhereCondition a caller set before
        ' Load.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        ' Runs after the first Fill_Grid; restoring the combo index fires
        ' cboIsActive_SelectedIndexChanged and reloads again when the index changes.
        LoadSettings()

        ' At the top level copy, paste and drill-back start disabled; DrillDown re-enables them.
        If ucfAC_ExpenseCenter.ReturnId = -1 Then 'سطح یک
            btnCopy.Enabled = False
            btnPaste.Enabled = False
            btnDrillBack.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Remembers the current RowID, rebinds the grid to a fresh Select_All_ result for the current
    ''' parent, active filter and WhereCondition_, then searches the new rows for that RowID so the
    ''' cursor stays on the same record after edits, deletes or pastes.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim AC_ExpenseCenter As New AC_ExpenseCenter

        dt_ = AC_ExpenseCenter.Select_All_(cboIsActive_AC_ExpenseCenter.SelectedIndex, ucfAC_ExpenseCenter.ReturnId, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing internal columns and setting report captions does not
        ' change the table bound to the grid. Every named column must exist in Select_All_'s
        ' result, since Remove throws and Item returns Nothing for an unknown name.
        Dim dt_temp As DataTable = dt_.Copy
        With dt_temp.Columns
            .Remove("RowID")

            .Remove("GN_Company_ID")
            .Remove("AC_ExpenseCenter_ID")

            .Item("RowCode").Caption = "کد مرکز هزینه"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام مرکز هزینه"
            .Item("Count_SubItems").Caption = "تعداد زیر مجموعه"
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه اصلی"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه اصلی"
            .Item("FullRowCode").Caption = "کد کامل مرکز هزینه"
            .Item("FullRowName").Caption = "نام کامل مرکز هزینه"
            .Item("RowLevel").Caption = "سطح مرکز هزینه"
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

        UcGridToolBar1.DataTableFastReport = dt_temp
        UcGridToolBar1.DataTableChart = dt_temp
    End Sub


    Private Sub ShowNewForm()
        ' New records are created under the parent currently shown.
        If IsAccess(1003, True) = False Then Exit Sub
        Dim frmNew As New AC_FrmNewExpenseCenter
        With frmNew
            .CalledForm_ = Me
            .AC_ExpenseCenter_ID_ = ucfAC_ExpenseCenter.ReturnId
            .ShowDialog()
        End With
    End Sub

    Private Sub ShowEditForm()
        If IsAccess(2003, True) = False Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim frmNew As New AC_FrmNewExpenseCenter
        With frmNew
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditModes
            ' The editor receives only the RowID; -1 is passed if the cell is not numeric.
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .ShowDialog()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' View has no permission check and opens non-modally, so several views can be open at
        ' once.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim frmNew As New AC_FrmNewExpenseCenter
        With frmNew
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewModes
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If IsAccess(3003, True) = False Then Exit Sub

        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count

        If SelectedCount = 0 Then Exit Sub

        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim DeleteCount As Integer = 0

        Dim TransactionFailed As Boolean = False
        cn.Open()
        ' All deletions share one transaction, so the selection is removed as a whole or not at
        ' all.
        Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim _AC_ExpenseCenter As New AC_ExpenseCenter(tran, cn)

        ProgressBarItem1.Visible = True
        ProgressBarItem1.Maximum = SelectedCount
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0

        Try
            ' Answering No leaves through Finally, which commits the still empty transaction;
            ' DeleteCount is 0, so no reload or message follows.
            If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
                Exit Sub
            End If

            For Each ri As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim CurrentRowID As Int64 = GetNumericValue(ri.GetRow.Cells("RowID").Value, -1)

                ' The first Delete_ that returns False stops the loop, moves the grid to that row
                ' and makes Finally roll back every earlier deletion in the batch.
                If _AC_ExpenseCenter.Delete_(CurrentRowID) = True Then
                    DeleteCount += 1
                Else
                    TransactionFailed = True
                    GridEX1.MoveTo(ri.GetRow)
                    Exit For
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            TransactionFailed = True
            Msg.Err(ex.Message, "خطا")
        Finally
            ' Commit, reload and the count message happen only when no delete failed and no
            ' exception was raised.
            If TransactionFailed = False Then
                tran.Commit()
                If DeleteCount > 0 Then
                    Fill_Grid()
                    Msg.Info("تعداد " & DeleteCount.ToString & " رکورد حذف گردید ")
                End If
            Else
                tran.Rollback()
            End If
            cn.Close()
            cn = Nothing
            tran = Nothing
            _AC_ExpenseCenter = Nothing

            ProgressBarItem1.Visible = False
        End Try
    End Sub

#Region "Paste From Copied Data"

    ''' <summary>
    ''' Recreates each copied record under the current parent, then its subtree, on one connection
    ''' and transaction. It returns True only when every step succeeded and the transaction
    ''' committed; a failed insert or subtree copy leaves through Exit Try before Var_Result is set,
    ''' and Finally rolls everything back.
    ''' </summary>
    Private Function Insert_From_Copied_Data() As Boolean
        ReDim Inserted_RowIds(0)
        Dim Var_Result As Boolean = False
        Dim TransactionFailed As Boolean = False
        Dim cn As New SqlClient.SqlConnection(CnString)
        cn.Open()
        Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim _AC_ExpenseCenter As New AC_ExpenseCenter(tran, cn)

        ProgressBarItem1.Visible = True
        ProgressBarItem1.Maximum = ClsGeneral.AC_Copy_Paste_ExpenseCenter_.Length
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0

        Try
            ' DBNull inserts the copies without a parent; a positive ReturnId becomes their
            ' parent.
            Dim New_AC_ExpenseCenter_ID As Object = DBNull.Value

            If ucfAC_ExpenseCenter.ReturnId > 0 Then
                New_AC_ExpenseCenter_ID = ucfAC_ExpenseCenter.ReturnId
            End If

            For x As Integer = LBound(ClsGeneral.AC_Copy_Paste_ExpenseCenter_) To UBound(ClsGeneral.AC_Copy_Paste_ExpenseCenter_)
                Dim Copied_ID As Int64
                Copied_ID = ClsGeneral.AC_Copy_Paste_ExpenseCenter_(x).RowID
                ' A copied RowID that returns no row is skipped and does not advance the progress
                ' bar.
                Dim dt_CopiedRecord As DataTable = _AC_ExpenseCenter.Select_By_RowID(Copied_ID)

                If dt_CopiedRecord.Rows.Count > 0 Then
                    Dim RowCode As String
                    Dim RowName As String
                    Dim RowDesc As String
                    Dim UniqueIdentifierValue As String
                    Dim LastInsertedRowID As Int64

                    RowCode = GetStringValue(dt_CopiedRecord.Rows(0).Item("RowCode"), "")
                    RowName = GetStringValue(dt_CopiedRecord.Rows(0).Item("RowName"), "")
                    RowDesc = GetStringValue(dt_CopiedRecord.Rows(0).Item("RowDesc"), "")
                    ' A fresh identifier is written with the row so its new RowID can be looked up
                    ' right after the insert.
                    UniqueIdentifierValue = Get_UniqueIdentifier.ToString

                    ' A record whose trimmed code or name already exists under the target parent
                    ' is skipped, with its whole subtree; this is not treated as a failure.
                    If _AC_ExpenseCenter.IsUnique_RowCode(RowCode.Trim, -1, New_AC_ExpenseCenter_ID) = True AndAlso _
                    _AC_ExpenseCenter.IsUnique_RowName(RowName.Trim, -1, New_AC_ExpenseCenter_ID) = True Then
                        'add to database
                        If _AC_ExpenseCenter.Insert_(New_AC_ExpenseCenter_ID, RowCode, RowName, RowDesc, UniqueIdentifierValue) = False Then
                            TransactionFailed = True
                            Exit Try
                        Else
                            LastInsertedRowID = Get_RowID_By_UniqueIdentifier("AC_ExpenseCenter", UniqueIdentifierValue)
                            ' ReDim Preserve grows the array by one and keeps earlier ids; element
                            ' 0 is the placeholder left by the reset.
                            ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            Inserted_RowIds(UBound(Inserted_RowIds)) = LastInsertedRowID
                            If Insert_From_Copied_Data_SubItems(tran, cn, Copied_ID, LastInsertedRowID) = False Then
                                TransactionFailed = True
                                Exit Try
                            End If
                        End If
                    End If

                    ProgressBarItem1.Value += 1
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End If
            Next

            Var_Result = True

        Catch ex As Exception
            TransactionFailed = True
            Msg.Err(ex.Message, "خطا")
        Finally
            If TransactionFailed = False Then
                tran.Commit()
            Else
                tran.Rollback()
            End If

            cn.Close()
            _AC_ExpenseCenter = Nothing

            ProgressBarItem1.Visible = False
        End Try

        Return Var_Result
    End Function

    ''' <summary>
    ''' Copies the children of AC_ExpenseCenter_ID_ under New_AC_ExpenseCenter_ID_, recursing into
    ''' each inserted child on the caller's transaction so all inserts commit or roll back together.
    ''' Exceptions are swallowed here and make it return False, which the caller turns into a
    ''' rollback.
    ''' </summary>
    Private Function Insert_From_Copied_Data_SubItems(ByVal tran_ As SqlClient.SqlTransaction, ByVal cn_ As SqlClient.SqlConnection, ByVal AC_ExpenseCenter_ID_ As Int64, ByVal New_AC_ExpenseCenter_ID_ As Int64) As Boolean
        Dim Var_Result As Boolean = False
        Dim TransactionFailed As Boolean = False
        Dim _AC_ExpenseCenter As New AC_ExpenseCenter(tran_, cn_)
        ' Passes 2 where Fill_Grid passes the active-filter combo index; the children are read
        ' inside the transaction, so they include rows inserted earlier in this paste.
        Dim dt_Children As DataTable = _AC_ExpenseCenter.Select_All_(2, AC_ExpenseCenter_ID_, "")
        Try
            For Each RowChildren As System.Data.DataRow In dt_Children.Rows
                Dim Copied_ID As Int64
                Copied_ID = GetNumericValue(RowChildren.Item("RowID"), -1)

                Dim IsInserted As Boolean = False
                ' Example: copy A, drill into A and paste. A' is inserted under A, and when A's
                ' children are read A' is among them; finding its id here skips it, which keeps
                ' the copy from recursing into itself.
                For xx As Integer = 0 To Inserted_RowIds.Length - 1
                    If Inserted_RowIds(xx) = Copied_ID Then
                        IsInserted = True
                        Exit For
                    End If
                Next

                If IsInserted = False Then

                    Dim RowCode As String
                    Dim RowName As String
                    Dim RowDesc As String
                    Dim UniqueIdentifierValue As String
                    Dim LastInsertedRowID As Int64

                    RowCode = GetStringValue(RowChildren.Item("RowCode"), "")
                    RowName = GetStringValue(RowChildren.Item("RowName"), "")
                    RowDesc = GetStringValue(RowChildren.Item("RowDesc"), "")
                    UniqueIdentifierValue = Get_UniqueIdentifier.ToString

                    If _AC_ExpenseCenter.IsUnique_RowCode(RowCode.Trim, -1, New_AC_ExpenseCenter_ID_) = True AndAlso _
                    _AC_ExpenseCenter.IsUnique_RowName(RowName.Trim, -1, New_AC_ExpenseCenter_ID_) = True Then
                        'add to database
                        If _AC_ExpenseCenter.Insert_(New_AC_ExpenseCenter_ID_, RowCode, RowName, RowDesc, UniqueIdentifierValue) = False Then
                            TransactionFailed = True
                            Exit Try
                        Else

                            LastInsertedRowID = Get_RowID_By_UniqueIdentifier("AC_ExpenseCenter", UniqueIdentifierValue)
                            ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            Inserted_RowIds(UBound(Inserted_RowIds)) = LastInsertedRowID
                            If Insert_From_Copied_Data_SubItems(tran_, cn_, Copied_ID, LastInsertedRowID) = False Then
                                TransactionFailed = True
                                Exit Try
                            End If

                        End If
                    End If

                End If
                ' Keeps the window responsive while a deep subtree is copied.
                My.Application.DoEvents()
            Next


            Var_Result = True

        Catch ex As Exception
        Finally
            _AC_ExpenseCenter = Nothing
            dt_Children = Nothing
        End Try

        Return Var_Result
    End Function

#End Region


#Region "DrillDown"

    ''' <summary>
    ''' DrillInNewForm_ True opens a separate, non-maximized window scoped to the row. False
    ''' re-scopes this window to the row's children and enables copy, paste and drill-back, which
    ''' are off at the top level.
    ''' </summary>
    Private Sub DrillDown(ByVal CurrentRowID_ As Int64, ByVal DrillInNewForm_ As Boolean)
        If DrillInNewForm_ = False Then

            AC_ExpenseCenter_ID_ = CurrentRowID_
            ucfAC_ExpenseCenter.ID = CurrentRowID_
            Fill_Grid()
            btnDrillBack.Enabled = True
            btnCopy.Enabled = True
            btnPaste.Enabled = True

        Else
            'Show in new form 
            Dim frmNew As New AC_FrmSelectExpenseCenter
            With frmNew
                .AC_ExpenseCenter_ID_ = CurrentRowID_ 'Drill Down ID
                .IsShowMaximized = False
                .Show()
                .Focus()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Moves up one level by reading the record of the parent now shown and making its
    ''' AC_ExpenseCenter_ID the new parent. Example: when showing the children of C, whose parent is
    ''' B, the grid switches to the children of B; if C's parent value cannot be read as a number,
    ''' the fallback -1 returns to the top level and disables the buttons.
    ''' </summary>
    Private Sub DrillDown_Back()
        If ucfAC_ExpenseCenter.ReturnId = -1 Then
            btnDrillBack.Enabled = False
            btnCopy.Enabled = False
            btnPaste.Enabled = False
            Exit Sub
        End If

        Dim _AC_ExpenseCenter As New AC_ExpenseCenter
        ' If the record is not found, nothing changes, but the top-level check below still runs.
        Dim dt As DataTable = _AC_ExpenseCenter.Select_By_RowID(ucfAC_ExpenseCenter.ReturnId)

        Dim Parent_RowID As Int64 = -1
        If dt.Rows.Count > 0 Then
            Parent_RowID = GetNumericValue(dt.Rows(0).Item("AC_ExpenseCenter_ID"), -1)
            AC_ExpenseCenter_ID_ = Parent_RowID
            ucfAC_ExpenseCenter.ID = Parent_RowID
            Fill_Grid()
        End If

        If ucfAC_ExpenseCenter.ReturnId = -1 Then
            btnDrillBack.Enabled = False
            btnCopy.Enabled = False
            btnPaste.Enabled = False
        End If

    End Sub

#End Region

#Region "Load Save Setting"
    Private Sub LoadSettings()
        Try
            ' Restores the combo index saved on close; errors are ignored so a bad setting does
            ' not stop the form from opening.
            cboIsActive_AC_ExpenseCenter.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_ExpenseCenter

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Saved on FormClosed so the next instance opens with the same active filter; errors
            ' are ignored.
            Settings_cboIsActive.Default.cboIsActive_AC_ExpenseCenter = cboIsActive_AC_ExpenseCenter.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
