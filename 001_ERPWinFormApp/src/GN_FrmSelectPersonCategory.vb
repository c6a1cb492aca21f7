' Shows the person categories of one category type under one parent category in a grid, and lets
' the user add, edit, view, delete, activate or deactivate them, drill into sub-categories and
' copy-paste whole subtrees. The caller sets GN_PersonCategoryType_ID_ and optionally
' GN_PersonCategory_ID_ before showing the form. Loading pushes the parent into
' ucfGN_PersonCategory, and from then on Fill_Grid reads the parent back from that control's
' ReturnId together with the active-state combo and WhereCondition_. Every batch action runs
' inside one SQL transaction and refreshes the grid through Fill_Grid when it succeeds.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General.Functions
Imports Janus.Windows.GridEX

Public Class GN_FrmSelectPersonCategory

    ''' <summary>
    ''' RowID of the grid's current row, captured just before each reload so the same record can be
    ''' reselected afterwards; -1 means nothing to restore.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Last result of Select_All_, bound to the grid and copied for the report and chart tables.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Parent category whose children are listed; -1 means the top level. The caller sets it before
    ''' the form loads, and drilling up or down changes it.
    ''' </summary>
    Public GN_PersonCategory_ID_ As Long = -1
    ''' <summary>
    ''' Category type that scopes every query, insert and uniqueness check on this form, including
    ''' those made in child windows opened by drill-down.
    ''' </summary>
    Public GN_PersonCategoryType_ID_ As Long = -1
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String
    ''' <summary>
    ''' IDs of the rows created by the current paste. A value of 0 in slot 0 means the list is still
    ''' empty, which lets the first insert reuse that slot instead of growing the array.
    ''' </summary>
    Private Inserted_RowIds(0) As Long

#Region "Properties"

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

#End Region

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating search panel, if it is open, and closes the form only when
    ''' that panel is already hidden. The shortcut keys run a toolbar action only when the matching
    ''' toolbar button is visible, so hidden buttons cannot be reached from the keyboard.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible = True Then
                    UcGridToolBar1_Add_Click()
                End If

            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then
                    UcGridToolBar1_Edit_Click()
                End If

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' LoadSettings sets SelectedIndex during load, so this handler can trigger an extra Fill_Grid
    ''' there as well.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_GN_PersonCategory.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If

            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    ''' <summary>
    ''' The grid has two button columns: btnViewDetails opens the clicked category's children in a
    ''' new window, and btnViewDetails2 drills into them in this same window.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim CurrentRowID As Long = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Select Case e.Column.Key.ToUpper
            Case "btnViewDetails".ToUpper
                DrillDown(CurrentRowID, True)
            Case "btnViewDetails2".ToUpper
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
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' The search control returns a where fragment that replaces WhereCondition_ wholesale, so an
    ''' earlier filter is not combined with the new one.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Selects rows by index from 0 to RowCount - 1. The button stays disabled while the loop runs,
    ''' to avoid re-entry.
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

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub

    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub

    ''' <summary>
    ''' Copying stores only RowIDs, in ClsGeneral.GN_Copy_Paste_PersonCategory_ rather than on this
    ''' form, so a later paste reads whatever was copied last. The array is resized to the selection
    ''' count, and index i follows the order of the selected items.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If ucfGN_PersonCategory.ReturnId = -1 Then
            Msg.Err("امکان کپی کردن طبقه بندی های سطح یک وجود ندارد", "خطا")
        End If
        Dim GridRowCount_ As Integer = GridEX1.SelectedItems.Count

        Try
            btnCopy.Enabled = False

            With ProgressBarItem1
                .Visible = True
                .Maximum = GridRowCount_
                .Minimum = 0
                .Value = 0
            End With

            ' The ReDim throws away any previously copied list, even if the copy later fails
            ' partway.
            ReDim ClsGeneral.GN_Copy_Paste_PersonCategory_(GridEX1.SelectedItems.Count - 1)
            Dim i As Integer = 0
            For Each Item As GridEXSelectedItem In GridEX1.SelectedItems
                Dim CurrentRowID As Long = GetNumericValue(Item.GetRow.Cells("RowID").Value, -1)

                ClsGeneral.GN_Copy_Paste_PersonCategory_(i) = New ERP_DatabaseLayer.General.GN_Copy_Paste_PersonCategory
                With ClsGeneral.GN_Copy_Paste_PersonCategory_(i)
                    .RowID = CurrentRowID
                End With
                i = i + 1
                ProgressBarItem1.Value += 1
                Application.DoEvents()
            Next

        Catch ex As Exception

        Finally
            ProgressBarItem1.Visible = False
            btnCopy.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Pastes the copied categories, with all their descendants, under the parent shown now, and
    ''' reloads the grid only if the whole paste reports success.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        If ucfGN_PersonCategory.ReturnId = -1 Then
            Msg.Err("امکان کپی کردن طبقه بندی های سطح یک وجود ندارد", "خطا")
        End If

        If Insert_From_Copied_Data() Then
            Fill_Grid()
        End If

    End Sub

    Private Sub btnDrillBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrillBack.Click
        DrillDown_Back()
    End Sub

    ''' <summary>
    ''' The order matters here. ucfGN_PersonCategory must get its connection, company filter and ID
    ''' before Fill_Grid, because Fill_Grid reads ReturnId from it. LoadSettings runs last and may
    ''' change the combo, which reloads the grid again.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' Appending the user's RowID to the toolbar's unique name keeps the toolbar state of
            ' this form separate for each user.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        With ucfGN_PersonCategory
            .ConnectionString = CnString
            Dim s_ As String = ""

            s_ = s_ & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

            .WhereClause = s_
            .ID = GN_PersonCategory_ID_

        End With
        ' The where fragment is appended after the data layer's own conditions, so it starts with
        ' "and". The (1=1) term is a neutral filter that matches every row.
        WhereCondition_ = "and (1=1)"
        SET_FormMode_GN_Fix_PersonType_ID()
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()

        ' At the top level (ReturnId of -1) there is no parent to go back to, so drill-back, copy
        ' and paste all start disabled.
        If ucfGN_PersonCategory.ReturnId = -1 Then
            btnCopy.Enabled = False
            btnPaste.Enabled = False
            btnDrillBack.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the category type's fixed person-type value and its name in lblINFO as "code : name".
    ''' Any failure is swallowed, so the label simply stays unchanged.
    ''' </summary>
    Private Sub SET_FormMode_GN_Fix_PersonType_ID()
        Try
            Dim NameCode_ As String = ""
            Dim NameShow_ As String = ""

            Dim obj_ As New ERP_DatabaseLayer.General.GN_PersonCategoryType
            NameCode_ = obj_.Get_GN_Fix_PersonType_ID_N(GN_PersonCategoryType_ID_)
            NameShow_ = obj_.Get_RowName(GN_PersonCategoryType_ID_)
            lblINFO.Text = NameCode_ & " : " & NameShow_

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid from four inputs: the combo's SelectedIndex cast to the IsActive enum, the
    ''' parent from ucfGN_PersonCategory.ReturnId, the category type and WhereCondition_. It
    ''' remembers the current RowID first and searches for it after rebinding, so the cursor stays
    ''' on the same record when that record is still listed.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim Ojb_ As New ERP_DatabaseLayer.General.GN_PersonCategory
        dt_ = Ojb_.Select_All_(CType(cboIsActive_GN_PersonCategory.SelectedIndex, ERP_Common.Enums.IsActive), CLng(ucfGN_PersonCategory.ReturnId), GN_PersonCategoryType_ID_, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy so that the grid's own table keeps its ID columns, which Fill_Grid and the
    ''' actions need. The copy drops the internal and ID columns and gives the rest display captions
    ''' for the toolbar's report and chart. Every name used here must exist in Select_All_'s result,
    ''' or Remove or Item will throw.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dtFR_ As DataTable = dt_.Copy
        With dtFR_.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_PersonCategory_ID")
            .Remove("GN_PersonCategoryType_ID")

            .Item("RowCode").Caption = "کد طبقه بندی"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام طبقه بندی"
            .Item("Count_SubItems").Caption = "تعداد زیر مجموعه"

            .Item("GN_PersonCategory_ID_C").Caption = "کد طبقه بندی اصلی"
            .Item("GN_PersonCategory_ID_N").Caption = "نام طبقه بندی اصلی"

            .Item("FullRowCode").Caption = "کد کامل طبقه بندی"
            .Item("FullRowName").Caption = "نام کامل طبقه بندی"
            .Item("RowLevel").Caption = "سطح طبقه بندی"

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
        UcGridToolBar1.DataTableFastReport = dtFR_
        UcGridToolBar1.DataTableChart = dtFR_
    End Sub

    ''' <summary>
    ''' A new record goes under the parent currently shown and into this form's category type. The
    ''' dialog gets this form as CalledForm_.
    ''' </summary>
    Private Sub ShowNewForm()

        With New GN_FrmNewPersonCategory
            .CalledForm_ = Me
            .GN_PersonCategory_ID_ = CLng(ucfGN_PersonCategory.ReturnId)
            .GN_PersonCategoryType_ID_ = GN_PersonCategoryType_ID_

            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Opens the edit dialog modally for the current row's RowID, and only when a real data row is
    ''' current.
    ''' </summary>
    Private Sub ShowEditForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New GN_FrmNewPersonCategory
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' View mode opens modelessly with Show, unlike edit, so the user can keep working in this list
    ''' at the same time.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New GN_FrmNewPersonCategory
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Deletes every selected row in one transaction. Commit is reached only if each Delete_
    ''' returns True. On the first False the grid moves to that row and Exit Try skips Commit, so
    ''' bIsOk stays False and no delete from this batch is committed. The count message and the
    ''' reload happen only after a successful commit.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim GridRowCount_ As Integer = GridEX1.SelectedItems.Count
        If GridRowCount_ = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim bIsOk As Boolean = False
        Err_.ClearErr()
        Dim CN As New SqlClient.SqlConnection(CnString)
        Dim IntDeleteRecord As Integer = 0
        Dim SqlTran As SqlClient.SqlTransaction

        With ProgressBarItem1
            .Visible = True
            .Maximum = GridRowCount_
            .Minimum = 0
            .Value = 0
        End With

        Try
            CN.Open()
            SqlTran = CN.BeginTransaction
            ' The data object is built with the transaction and connection, so each Delete_ in the
            ' loop joins the same transaction.
            Dim ObjTrans__ As New ERP_DatabaseLayer.General.GN_PersonCategory(SqlTran, CN)
            For Each Item As GridEXSelectedItem In GridEX1.SelectedItems
                Dim CurrentRowID As Long = GetNumericValue(Item.GetRow.Cells("RowID").Value, -1)

                If ObjTrans__.Delete_(GetNumericValue(CurrentRowID, -1)) Then
                    IntDeleteRecord += 1
                Else
                    GridEX1.MoveTo(Item.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next


            '---------------------------
            SqlTran.Commit()
            bIsOk = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try

        ' The connection is closed here, outside the Try, so it happens on success, on failure and
        ' on the early Exit Try alike.
        If CN.State = ConnectionState.Open Then CN.Close()

        If bIsOk Then
            If IntDeleteRecord > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & IntDeleteRecord.ToString & " رکورد حذف گردید ")
            End If

        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Copies each stored category under the parent shown now, then recursively copies its
    ''' descendants, all inside one transaction. A source row whose trimmed code or name already
    ''' exists under the target parent is skipped, together with its whole subtree, and this does
    ''' not count as a failure. A failed insert, a failed subtree or any exception rolls back
    ''' everything. The function returns True only when the loop finished and the transaction was
    ''' committed.
    ''' </summary>
    Private Function Insert_From_Copied_Data() As Boolean

        ReDim Inserted_RowIds(0)

        Dim bTestCompleted_ As Boolean = False
        Dim bFatalError_ As Boolean = False

        Dim CN As New SqlClient.SqlConnection(CnString)
        CN.Open()
        Dim SqlTran As SqlClient.SqlTransaction = CN.BeginTransaction
        Dim obj_ As New ERP_DatabaseLayer.General.GN_PersonCategory(SqlTran, CN)
        Dim dt As DataTable

        With ProgressBarItem1
            .Visible = True
            .Maximum = ClsGeneral.GN_Copy_Paste_PersonCategory_.Length
            .Minimum = 0
            .Value = 0
        End With

        Try
            ' ReturnId of 0 or less means the top level, and there the new rows get a NULL parent
            ' instead of a numeric ID.
            Dim New_ParentID As Object = DBNull.Value
            If ucfGN_PersonCategory.ReturnId > 0 Then
                New_ParentID = ucfGN_PersonCategory.ReturnId
            End If
            ' Each stored entry is reread with Select_By_RowID, so the paste uses the current
            ' code, name and description, not values taken at copy time. A RowID that no longer
            ' exists is skipped without moving the progress bar.
            For i As Integer = LBound(ClsGeneral.GN_Copy_Paste_PersonCategory_) To UBound(ClsGeneral.GN_Copy_Paste_PersonCategory_)
                Dim CurrentRowID As Long = ClsGeneral.GN_Copy_Paste_PersonCategory_(i).RowID

                dt = obj_.Select_By_RowID(CurrentRowID)
                If dt.Rows.Count > 0 Then

                    Dim RowCode_ As String = GetStringValue(dt.Rows(0)("RowCode"), "")
                    Dim RowName_ As String = GetStringValue(dt.Rows(0)("RowName"), "")
                    Dim Rowdesc_ As String = GetStringValue(dt.Rows(0)("RowDesc"), "")

                    ' A fresh identifier is written with the row so that
                    ' Get_RowID_By_UniqueIdentifier can find the RowID the insert just created.
                    Dim UniqueIdentifierValue_ As String = Get_UniqueIdentifier.ToString
                    If obj_.IsUnique_RowCode(RowCode_.Trim, -1, New_ParentID, GN_PersonCategoryType_ID_) Then
                        If obj_.IsUnique_RowName(RowName_.Trim, -1, New_ParentID, GN_PersonCategoryType_ID_) Then

                            If obj_.Insert_(New_ParentID, GN_PersonCategoryType_ID_, RowCode_, RowName_, Rowdesc_, UniqueIdentifierValue_) = False Then
                                bFatalError_ = True
                                Exit Try
                            End If
                            Dim New_RowId As Long = Get_RowID_By_UniqueIdentifier("GN_PersonCategory", UniqueIdentifierValue_)
                            ' Slot 0 starts at 0 after the ReDim, so the first new ID fills it and
                            ' each later ID grows the array by one. For example, after inserts 120
                            ' and 121 the array is {120, 121}.
                            If Inserted_RowIds(0) <> 0 Then
                                ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            End If
                            Inserted_RowIds(UBound(Inserted_RowIds)) = New_RowId

                            ' The subtree copy shares SqlTran and CN, so its inserts are committed
                            ' or rolled back together with the top-level ones.
                            If Insert_From_Copied_Data_SubItems(SqlTran, CN, CurrentRowID, New_RowId) = False Then
                                bFatalError_ = True
                                Exit Try
                            End If
                        End If
                    End If

                    ProgressBarItem1.Value += 1
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End If
            Next
            bTestCompleted_ = True
        Catch ex As Exception
            bFatalError_ = True
        Finally
            ' This runs in Finally, so the transaction is always finished and the connection
            ' closed, whether the loop completed, exited early or threw.
            If bFatalError_ = False Then
                SqlTran.Commit()
            Else
                SqlTran.Rollback()
            End If
            CN.Close()
            obj_ = Nothing
            ProgressBarItem1.Visible = False
        End Try
        Return bTestCompleted_
    End Function

    ''' <summary>
    ''' Copies every child of GN_PersonCategory_ID_, whatever its active state, under
    ''' New_GN_PersonCategory_ID_, then recurses into each copied child. Children whose RowID is
    ''' already in Inserted_RowIds are skipped. They are copies made by this same paste, and this
    ''' matters when pasting into the copied row itself or into one of its descendants. Example:
    ''' copy row 5, which has child 7, and paste under 5. The new row 20 goes under 5, and the
    ''' recursion then finds children 7 and 20 under 5. It copies 7 but skips 20, which would
    ''' otherwise copy itself without end.
    ''' </summary>
    Private Function Insert_From_Copied_Data_SubItems(ByVal tran_ As SqlClient.SqlTransaction, ByVal cn_ As SqlClient.SqlConnection, ByVal GN_PersonCategory_ID_ As Long, ByVal New_GN_PersonCategory_ID_ As Long) As Boolean

        Dim bTestCompleted_ As Boolean = False
        Dim bFatalError_ As Boolean = False

        Dim obj_ As New ERP_DatabaseLayer.General.GN_PersonCategory(tran_, cn_)
        ' The query runs before the Try, so an exception here reaches the caller's Catch, which
        ' rolls back the whole paste.
        Dim dt As DataTable = obj_.Select_All_(ERP_Common.Enums.IsActive.NONE, GN_PersonCategory_ID_, GN_PersonCategoryType_ID_, "")
        Try

            Dim AlreadyExists As Boolean
            For Each Item As DataRow In dt.Rows
                Dim CurrentRowID As Long = GetNumericValue(Item("RowID"), -1)
                AlreadyExists = False
                For i As Integer = 0 To Inserted_RowIds.Length - 1
                    If Inserted_RowIds(i) = CurrentRowID Then
                        AlreadyExists = True
                        Exit For
                    End If
                Next
                If AlreadyExists = False Then

                    Dim RowCode_ As String = GetStringValue(Item("RowCode"), "")
                    Dim RowName_ As String = GetStringValue(Item("RowName"), "")
                    Dim Rowdesc_ As String = GetStringValue(Item("RowDesc"), "")

                    Dim UniqueIdentifierValue_ As String = Get_UniqueIdentifier.ToString
                    If obj_.IsUnique_RowCode(RowCode_.Trim, -1, New_GN_PersonCategory_ID_, GN_PersonCategoryType_ID_) Then
                        If obj_.IsUnique_RowName(RowName_.Trim, -1, New_GN_PersonCategory_ID_, GN_PersonCategoryType_ID_) Then

                            If obj_.Insert_(New_GN_PersonCategory_ID_, GN_PersonCategoryType_ID_, RowCode_, RowName_, Rowdesc_, UniqueIdentifierValue_) = False Then
                                bFatalError_ = True
                                Exit Try
                            End If
                            Dim New_RowId As Long = Get_RowID_By_UniqueIdentifier("GN_PersonCategory", UniqueIdentifierValue_)

                            ' Unlike the top level, this always grows the array, because by now
                            ' slot 0 already holds the first inserted ID.
                            ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            Inserted_RowIds(UBound(Inserted_RowIds)) = New_RowId

                            If Insert_From_Copied_Data_SubItems(tran_, cn_, CurrentRowID, New_RowId) = False Then
                                bFatalError_ = True
                                Exit Try
                            End If
                        End If
                    End If
                End If

                My.Application.DoEvents()
            Next
            bTestCompleted_ = True
        Catch ex As Exception
            ' The exception message is shown here, and the function still returns False, so the
            ' top-level paste rolls back.
            Msg.Err(ex.Message, "خطا")
        Finally
            obj_ = Nothing
            dt = Nothing
        End Try
        Return bTestCompleted_
    End Function

    ''' <summary>
    ''' Drilling in place makes the clicked row the new parent and reloads. Copy, paste and
    ''' drill-back are enabled because the form is now below the top level. The new-window option
    ''' opens a separate, non-maximized instance of this form with the same category type, leaving
    ''' this one unchanged.
    ''' </summary>
    Private Sub DrillDown(ByVal CurrentRowID_ As Long, ByVal DrillInNewForm_ As Boolean)
        If DrillInNewForm_ = False Then
            Me.GN_PersonCategory_ID_ = CurrentRowID_
            ucfGN_PersonCategory.ID = CurrentRowID_
            Fill_Grid()
            btnDrillBack.Enabled = True
            btnCopy.Enabled = True
            btnPaste.Enabled = True
        Else
            With New GN_FrmSelectPersonCategory
                .GN_PersonCategory_ID_ = CurrentRowID_
                .GN_PersonCategoryType_ID_ = Me.GN_PersonCategoryType_ID_
                .IsShowMaximized = False
                .Show()
                .Focus()

            End With
        End If
    End Sub

    ''' <summary>
    ''' Moves up one level by reading the parent column of the category now used as the filter and
    ''' making that the new filter. If that lookup finds no row, the level stays as it is. When the
    ''' result is the top level (ReturnId of -1), the level-dependent buttons are disabled again.
    ''' </summary>
    Private Sub DrillDown_Back()
        If ucfGN_PersonCategory.ReturnId = -1 Then
            btnDrillBack.Enabled = False
            btnCopy.Enabled = False
            btnPaste.Enabled = False
            Exit Sub
        End If

        Dim dt_ As DataTable
        Dim Obj_ As New ERP_DatabaseLayer.General.GN_PersonCategory
        dt_ = Obj_.Select_By_RowID(CLng(ucfGN_PersonCategory.ReturnId))
        Dim ParentID_ As Long = -1
        If dt_.Rows.Count > 0 Then
            ParentID_ = GetNumericValue(dt_.Rows(0)("GN_PersonCategory_ID"), -1)
            Me.GN_PersonCategory_ID_ = ParentID_
            ucfGN_PersonCategory.ID = ParentID_
            Fill_Grid()
        End If

        If ucfGN_PersonCategory.ReturnId = -1 Then
            btnDrillBack.Enabled = False
            btnCopy.Enabled = False
            btnPaste.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the active flag of every selected row through SharedSQL in one transaction, with the
    ''' same all-or-nothing rule as DeleteRecord. The first failed update moves the grid to that row
    ''' and skips Commit. True activates the rows and False deactivates them, and the confirmation
    ''' text changes to match.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        Dim GridRowCount_ As Integer = GridEX1.SelectedItems.Count
        If GridRowCount_ = 0 Then Exit Sub

        Dim sTitle_ As String = ""
        If IsActive__ Then
            sTitle_ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            sTitle_ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If Msg.Question(sTitle_, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim bIsOk As Boolean = False
        Err_.ClearErr()
        Dim CN As New SqlClient.SqlConnection(CnString)
        Dim IntUpdateRecord As Integer = 0
        Dim SqlTran As SqlClient.SqlTransaction

        With ProgressBarItem1
            .Visible = True
            .Maximum = GridRowCount_
            .Minimum = 0
            .Value = 0
        End With

        Try
            CN.Open()
            SqlTran = CN.BeginTransaction
            Dim ObjTrans__ As New ERP_DatabaseLayer.SharedSQL.SharedSQL(SqlTran, CN)
            For Each Item As GridEXSelectedItem In GridEX1.SelectedItems
                Dim CurrentRowID As Long = GetNumericValue(Item.GetRow.Cells("RowID").Value, -1)

                If ObjTrans__.Update_IsActive("GN_PersonCategory", CurrentRowID, IsActive__) Then
                    IntUpdateRecord += 1
                Else
                    GridEX1.MoveTo(Item.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next


            '---------------------------
            SqlTran.Commit()
            bIsOk = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try

        If CN.State = ConnectionState.Open Then CN.Close()

        If bIsOk Then
            If IntUpdateRecord > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & IntUpdateRecord.ToString & " رکورد بروزرسانی گردید ")
            End If

        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False

    End Sub
#Region "Load/Save Settings"
    ''' <summary>
    ''' Restores the last active-state filter. Assigning SelectedIndex fires the combo's handler, so
    ''' this can reload the grid. Any error is ignored, and the defaults stay in place.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_GN_PersonCategory.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_PersonCategory

            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called from FormClosed, so the active-state filter persists across sessions. Any failure to
    ''' save is silently ignored.
    ''' </summary>
    Private Sub SaveSettings()

        Try
            Settings_cboIsActive.Default.cboIsActive_GN_PersonCategory = cboIsActive_GN_PersonCategory.SelectedIndex

            Settings_cboIsActive.Default.Save()

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "User Access Setting"
    Private Sub SetUserAccess()

    End Sub

#End Region
End Class
