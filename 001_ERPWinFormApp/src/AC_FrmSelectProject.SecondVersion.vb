' Lists one level of the current company's project tree: the parent selector ucfAC_Project picks
' the level, and Fill_Grid reloads the grid with that parent's children, filtered by the
' active-state combo and the where clause from the search controls. Drilling from a row either
' moves this form one level deeper or opens another instance rooted at that row, and drill-back
' climbs to the parent's own parent. Copy stores the selected RowIDs in the shared
' ClsGeneral.AC_Copy_Paste_Project_ array, and paste re-inserts those projects and their whole
' subtree under the current parent inside one transaction. FormLoadEvents must run before any grid
' refresh, because it sets the connection strings, the parent filter and the initial where clause.
Imports ERP_Common
Public Class AC_FrmSelectProject

    ''' <summary>
    ''' RowID of the grid's current row, captured just before a reload so Fill_Grid can move back to
    ''' the same record afterwards; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Last result of Select_All_: it is bound to the grid and copied into the report and chart
    ''' table.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Parent project the form starts at. FormLoadEvents passes it to the parent selector, and
    ''' drilling in place or back overwrites it; it defaults to -1.
    ''' </summary>
    Public AC_Project_ID_ As Long = -1
    ''' <summary>
    ''' When true FormLoadEvents maximizes the window; DrillDown clears it on the extra instances it
    ''' opens, so those open at normal size.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True

    Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' SQL fragment passed to the project query. It is reset to "and (1=1)" at load, so it always
    ''' begins with "and", and it is replaced by whatever either search control returns.
    ''' </summary>
    Private WhereCondition_ As String
    Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    ''' <summary>
    ''' RowIDs of projects created during the current paste, kept across the recursion. Slot 0
    ''' holding 0 means the list is still empty. The subtree copy skips any child found here, so
    ''' pasting a project under itself does not copy its own fresh copies again.
    ''' </summary>
    Private Inserted_RowIds(0) As Long

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape closes the floating search panel first when it is open, and otherwise closes the
    ''' form. Insert, F2 and F3 act only when the matching toolbar button is visible, so the
    ''' shortcuts follow the same visibility as the buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible = True Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()
        End Select
    End Sub
    ''' <summary>
    ''' Changing the active-state filter reloads the grid at once, keeping the current parent and
    ''' where clause.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_Project.SelectedIndexChanged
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
    ''' <summary>
    ''' A double-click goes through the edit path, so the edit permission check in ShowEditForm
    ''' still applies.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' These guards make sure a real data row is current before its RowID cell is read.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim CurrentRowID_ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1))
        Dim btnColumnName_ As String = e.Column.Key.ToUpper
        ' Column keys are compared upper-cased, so a change in letter case in the grid layout
        ' still matches. btnViewDetails opens the row's children in a new window; btnViewDetails2
        ' drills in place in this form.
        Select Case btnColumnName_
            Case "btnViewDetails".ToUpper
                DrillDown(CurrentRowID_, True)
            Case "btnViewDetails2".ToUpper
                DrillDown(CurrentRowID_, False)
        End Select
    End Sub

#End Region

#Region "toolbar events"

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
#End Region

#Region "search control events"

    ''' <summary>
    ''' Both search controls write the same WhereCondition_, so the latest search from either one
    ''' replaces the filter rather than adding to it.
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

#End Region

#Region "Events Copy Paste "

    ''' <summary>
    ''' Adds every row index to the selection. Errors are ignored, and Finally re-enables the button
    ''' whether the loop finishes or not.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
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
    ''' <summary>
    ''' Copy needs a permission check, a non-empty selection and a parent that is set. When ReturnId
    ''' is -1 the grid shows top-level projects and an error message is shown instead.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click


        If ERP_DatabaseLayer.General.Functions.IsAccess(4009, True) = False Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If ucfAC_Project.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("امکان کپی کردن پروژه های سطح یک وجود ندارد", "خطا")
            Exit Sub
        End If

        Dim Icount_ As Integer = GridEX1.SelectedItems.Count
        Try
            btnCopy.Enabled = False
            With ProgressBarItem1
                .Visible = True
                .Maximum = Icount_
                .Minimum = 0
                .Value = 0
            End With

            ' The shared array is resized to exactly the selection count, which replaces any
            ' earlier copy. Only RowIDs are stored, so paste reads each project's values from the
            ' database at paste time, not at copy time.
            ReDim ClsGeneral.AC_Copy_Paste_Project_(GridEX1.SelectedItems.Count - 1)
            Dim i As Integer = 0
            For Each Gs As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Gs.GetRow.Cells.Item("RowID").Value, -1))
                ClsGeneral.AC_Copy_Paste_Project_(i) = New ERP_DatabaseLayer.Accounting.AC_Copy_Paste_Project
                With ClsGeneral.AC_Copy_Paste_Project_(i)
                    .RowID = RowID_
                End With
                i = i + 1
                ProgressBarItem1.Value = ProgressBarItem1.Value + 1
                ' DoEvents lets the progress bar repaint while the loop runs on the UI thread.
                Application.DoEvents()
            Next
        Catch ex As Exception
        Finally
            ProgressBarItem1.Visible = False
            btnCopy.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Paste needs the same permission as copy, a copy made earlier (the array is not Nothing) and
    ''' a parent that is set; the grid reloads only when the insert reports success.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click

        If ERP_DatabaseLayer.General.Functions.IsAccess(4009, True) = False Then Exit Sub
        If ClsGeneral.AC_Copy_Paste_Project_ Is Nothing Then
            WelmeviaLibrary.Msg.Err("اطلاعاتی کپی نشده است", "خطا")
            Exit Sub
        End If
        If ucfAC_Project.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("امکان کپی کردن پروژه های سطح یک وجود ندارد", "خطا")
            Exit Sub
        End If

        If Insert_From_Copied_Data() = True Then
            Fill_Grid()
        End If
    End Sub
    Private Sub btnDrillBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrillBack.Click

        DrillDown_Back()
    End Sub

#End Region

    ''' <summary>
    ''' Order matters: the toolbar and the parent selector are configured, and WhereCondition_ is
    ''' set, before the first Fill_Grid. LoadSettings runs afterwards, and if it changes the combo's
    ''' index, SelectedIndexChanged reloads the grid a second time. At top level, copy, paste and
    ''' drill-back are disabled.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            ' Appending the current user's RowID to the form name makes this toolbar name distinct
            ' for each user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfAC_Project
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause_ As String = ""
            ' Limits the parent selector to projects of the current company.
            WhereClause_ = WhereClause_ & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = WhereClause_
            .ID = AC_Project_ID_
        End With
        ' "and (1=1)" filters nothing but keeps the fragment in the same leading-"and" form the
        ' search controls produce.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()

        If ucfAC_Project.ReturnId = -1 Then
            btnCopy.Enabled = False
            btnPaste.Enabled = False
            btnDrillBack.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Remembers the current RowID, then queries with the combo index cast to IsActive (so the
    ''' combo items must be in the enum's order), the selector's ReturnId as parent and
    ''' WhereCondition_. Afterwards it refreshes the report table and re-finds the remembered row;
    ''' for example, if RowID 57 was current and still exists after the reload, the grid lands on 57
    ''' again.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim obj_ As New ERP_DatabaseLayer.Accounting.AC_Project
        dt_ = obj_.Select_All_(CType(cboIsActive_AC_Project.SelectedIndex, ERP_Common.Enums.IsActive), CLng(ucfAC_Project.ReturnId), WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Searches the RowID column for the remembered value; when current_RowID is -1 no row
        ' matches and the position is left as the grid sets it.
        GridEX1.Find(GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1))
    End Sub
    ''' <summary>
    ''' Builds the report and chart table from a copy, so dropping the key, company, sort and audit
    ''' columns and setting captions leaves the grid's own table untouched. Every column named here
    ''' must exist in the query result, or Remove or the caption assignment throws.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt2 As DataTable = dt_.Copy
        With dt2.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_Project_ID")
            .Item("RowCode").Caption = "کد پروژه"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام پروژه"
            .Item("Count_SubItems").Caption = "تعداد زیر مجموعه"
            .Item("FullRowCode").Caption = "کد کامل پروژه"
            .Item("FullRowName").Caption = "نام کامل پروژه"
            .Item("RowLevel").Caption = "سطح پروژه"
            .Item("AC_Project_ID_C").Caption = "کد پروژه اصلی"
            .Item("AC_Project_ID_N").Caption = "نام پروژه اصلی"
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
        UcGridToolBar1.DataTableFastReport = dt2
        UcGridToolBar1.DataTableChart = dt2
    End Sub

    ''' <summary>
    ''' Opens the new-project dialog modally, with the selector's current parent passed as the new
    ''' project's parent.
    ''' </summary>
    Private Sub ShowNewForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(1004, True) = False Then Exit Sub
        Dim f As New AC_FrmNewProject
        With f
            .CalledForm_ = Me
            .AC_Project_ID_ = CLng(ucfAC_Project.ReturnId)
            .ShowDialog()
        End With

    End Sub
    ''' <summary>
    ''' Edit opens modally for the RowID of the current row, after its permission check.
    ''' </summary>
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(2004, True) = False Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim f As New AC_FrmNewProject
        With f
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1))
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' View opens modeless with Show, so several view windows can stay open alongside this list.
    ''' </summary>
    Private Sub ShowViewForm()
        Dim f As New AC_FrmNewProject
        With f
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1))
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Deletes all selected rows in one transaction. It stops at the first failed delete, moves the
    ''' grid to that row and rolls everything back, so either every selected row goes or none does.
    ''' The count message and the reload follow only a commit that removed at least one row.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(3004, True) = False Then Exit Sub
        Dim Icount_ As Integer = GridEX1.SelectedItems.Count
        If Icount_ = 0 Then Exit Sub

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DeletedRowCounter_ As Integer = 0
        Dim HasError As Boolean = False

        cn.Open()
        Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim obj As New ERP_DatabaseLayer.Accounting.AC_Project(tran, cn)
        With ProgressBarItem1
            .Visible = True
            .Maximum = Icount_
            .Minimum = 0
            .Value = 0
        End With
        Try
            ' The confirmation comes after the transaction has been opened; answering No leaves
            ' through Finally, which commits an empty transaction, skips the reload because the
            ' counter is 0, and closes the connection.
            If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
            For Each Gs As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Gs.GetRow.Cells.Item("RowID").Value, -1))
                If obj.Delete_(RowID_) = True Then
                    DeletedRowCounter_ = DeletedRowCounter_ + 1
                Else
                    HasError = True
                    ' Moves to the row whose delete failed, so the user can see which record
                    ' stopped the batch.
                    GridEX1.MoveTo(Gs.GetRow)
                    Exit For
                End If
                ProgressBarItem1.Value = ProgressBarItem1.Value + 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
        Catch ex As Exception
            HasError = True
        Finally
            If HasError = False Then
                tran.Commit()
                If DeletedRowCounter_ > 0 Then
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & DeletedRowCounter_.ToString & " رکورد حذف گردید ")
                End If
            Else
                tran.Rollback()
            End If
            cn.Close()
            cn = Nothing
            tran = Nothing
            obj = Nothing
            ProgressBarItem1.Visible = False
        End Try

    End Sub
    ''' <summary>
    ''' For each copied RowID it reads the project again, inserts a copy under the current parent
    ''' when both its code and its name pass the uniqueness checks, and then copies the source's
    ''' subtree under the new row. Rows failing either check are skipped without being treated as an
    ''' error. A failed insert or any exception rolls the whole paste back; the result is true only
    ''' when the loop runs to its end.
    ''' </summary>
    Private Function Insert_From_Copied_Data() As Boolean
        ' The list of new RowIDs restarts empty for each paste.
        ReDim Inserted_RowIds(0)
        Dim ROK_ As Boolean = False
        Dim HasErr_ As Boolean = False
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        cn.Open()
        Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim objMaster As New ERP_DatabaseLayer.Accounting.AC_Project(tran, cn)
        With ProgressBarItem1
            .Visible = True
            .Maximum = ClsGeneral.AC_Copy_Paste_Project_.Length
            .Minimum = 0
            .Value = 0
        End With
        Try
            ' The parent goes to the insert as DBNull unless ReturnId is positive; the paste
            ' handler has already refused -1.
            Dim AC_Project_ID_ As Object = DBNull.Value
            If ucfAC_Project.ReturnId > 0 Then
                AC_Project_ID_ = ucfAC_Project.ReturnId
            End If

            Dim dt_ As DataTable
            For i = LBound(ClsGeneral.AC_Copy_Paste_Project_) To UBound(ClsGeneral.AC_Copy_Paste_Project_)
                Dim intRowID As Long = ClsGeneral.AC_Copy_Paste_Project_(i).RowID
                ' A project deleted since it was copied returns no row; it is skipped and the
                ' progress bar does not advance for it.
                dt_ = objMaster.Select_By_RowID(intRowID)
                If dt_.Rows.Count > 0 Then
                    Dim RowCode_ As String
                    Dim RowName_ As String
                    Dim RowDesc_ As String

                    RowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowCode"), "")
                    RowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowName"), "")
                    RowDesc_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowDesc"), "")

                    ' A new unique identifier is stored with the insert so the new row's RowID can
                    ' be looked up afterwards through Get_RowID_By_UniqueIdentifier, because
                    ' Insert_ returns only a success flag.
                    Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    ' Both RowCode and RowName must pass the uniqueness checks for the target
                    ' parent, given as the third argument; otherwise the project and its whole
                    ' subtree are left out.
                    If objMaster.IsUnique_RowCode(RowCode_.Trim, -1, CLng(AC_Project_ID_)) = True Then
                        If objMaster.IsUnique_RowName(RowName_.Trim, -1, CLng(AC_Project_ID_)) = True Then
                            If objMaster.Insert_(AC_Project_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
                                HasErr_ = True
                                Exit Try
                            End If
                            Dim Inserted_Parent_RowID As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_Project", UniqueIdentifierValue_))
                            ' The first ID fills slot 0 instead of appending. Later IDs grow the
                            ' array once slot 0 is filled.
                            If Inserted_RowIds.Length > 1 OrElse Inserted_RowIds(0) <> 0 Then
                                ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            End If
                            Inserted_RowIds(UBound(Inserted_RowIds)) = Inserted_Parent_RowID

                            ' Recursion uses the source RowID to find children to copy and the new
                            ' RowID as their parent.
                            If Insert_From_Copied_Data_SubItems(tran, cn, intRowID, Inserted_Parent_RowID) = False Then
                                HasErr_ = True
                                Exit Try
                            End If
                        End If
                    End If

                    ProgressBarItem1.Value = ProgressBarItem1.Value + 1
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End If
            Next
            ROK_ = True
        Catch ex As Exception
            HasErr_ = True
        Finally
            If HasErr_ = False Then
                tran.Commit()
            Else
                tran.Rollback()
            End If
            cn.Close()
            objMaster = Nothing
            ProgressBarItem1.Visible = False
        End Try
        Return ROK_
    End Function
    ''' <summary>
    ''' Lists every child of the source project (any active state, no extra filter) through the same
    ''' transaction and copies each child not listed in Inserted_RowIds under the new parent, depth
    ''' first. Example: pasting A (children B and C) under A itself inserts A' and records it, so
    ''' A's children become B, C and A'. A' is skipped, B' and C' are created under A', and the
    ''' recursion then copies B's children under B'.
    ''' </summary>
    Private Function Insert_From_Copied_Data_SubItems(ByVal tran_ As SqlClient.SqlTransaction, ByVal cn_ As SqlClient.SqlConnection _
                                             , ByVal AC_Project_ID_ As Long, ByVal New_AC_Project_ID_ As Long) As Boolean
        Dim ROK_ As Boolean = False
        Dim HasErr_ As Boolean = False

        Dim objMaster As New ERP_DatabaseLayer.Accounting.AC_Project(tran_, cn_)
        Dim dt_ As DataTable = objMaster.Select_All_(ERP_Common.Enums.IsActive.All, AC_Project_ID_, "")

        Try
            For Each dr As DataRow In dt_.Rows
                Dim intRowID_ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dr.Item("RowID"), -1))
                Dim blnFound As Boolean = False
                ' Linear scan of every RowID created so far in this paste.
                For n As Integer = 0 To CInt(Inserted_RowIds.Length - 1)
                    If Inserted_RowIds(n) = intRowID_ Then
                        blnFound = True
                        Exit For
                    End If
                Next
                If blnFound = False Then

                    Dim RowCode_ As String
                    Dim RowName_ As String
                    Dim RowDesc_ As String

                    RowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr.Item("RowCode"), "")
                    RowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr.Item("RowName"), "")
                    RowDesc_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr.Item("RowDesc"), "")
                    Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                    If objMaster.IsUnique_RowCode(RowCode_.Trim, -1, New_AC_Project_ID_) = True Then
                        If objMaster.IsUnique_RowName(RowName_.Trim, -1, New_AC_Project_ID_) = True Then
                            If objMaster.Insert_(New_AC_Project_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
                                HasErr_ = True
                                Exit Try
                            End If
                            Dim Inserted_Parent_RowID As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_Project", UniqueIdentifierValue_))
                            ' Slot 0 is already filled by the top-level insert, so here each new
                            ' RowID is appended.
                            ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            Inserted_RowIds(UBound(Inserted_RowIds)) = Inserted_Parent_RowID

                            ' A false result from any descendant is passed up the chain, so the
                            ' top-level caller rolls back the whole paste.
                            If Insert_From_Copied_Data_SubItems(tran_, cn_, intRowID_, Inserted_Parent_RowID) = False Then
                                HasErr_ = True
                                Exit Try
                            End If
                        End If
                    End If

                End If
                My.Application.DoEvents()
            Next
            ROK_ = True
        Catch ex As Exception
        Finally
            objMaster = Nothing
            dt_ = Nothing
        End Try
        Return ROK_
    End Function

#Region "DrillDown"

    ''' <summary>
    ''' In place, the clicked row becomes the parent and the grid reloads; copy, paste and
    ''' drill-back are enabled because the view is no longer top level. Otherwise a separate,
    ''' non-maximized instance opens on that row and this form keeps its view.
    ''' </summary>
    Private Sub DrillDown(ByVal CurrentRowID_ As Long, ByVal DrillInNewForm_ As Boolean)
        If DrillInNewForm_ = False Then
            AC_Project_ID_ = CurrentRowID_
            ucfAC_Project.ID = CurrentRowID_
            Fill_Grid()
            btnDrillBack.Enabled = True
            btnCopy.Enabled = True
            btnPaste.Enabled = True
        Else
            Dim f As New AC_FrmSelectProject
            With f
                .AC_Project_ID_ = CurrentRowID_
                .IsShowMaximized = False
                .Show()
                .Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Reads the current parent's row to get that parent's own AC_Project_ID and makes it the new
    ''' parent. Example: when viewing the children of 12, whose AC_Project_ID is 5, the grid
    ''' switches to the children of 5; if 12 has a null AC_Project_ID, GetNumericValue returns -1
    ''' and the view goes back to top level.
    ''' </summary>
    Private Sub DrillDown_Back()
        If ucfAC_Project.ReturnId = -1 Then
            btnDrillBack.Enabled = False
            btnCopy.Enabled = False
            btnPaste.Enabled = False
            Exit Sub
        End If

        Dim objMaster As New ERP_DatabaseLayer.Accounting.AC_Project
        Dim dt_ As DataTable = objMaster.Select_By_RowID(CLng(ucfAC_Project.ReturnId))

        Dim BackIDRow_ As Long = -1
        ' If the parent row no longer exists the view stays as it is; the check below still
        ' disables the buttons at top level.
        If dt_.Rows.Count > 0 Then
            BackIDRow_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("AC_Project_ID"), -1))
            AC_Project_ID_ = BackIDRow_
            ucfAC_Project.ID = BackIDRow_
            Fill_Grid()

        End If

        If ucfAC_Project.ReturnId = -1 Then
            btnDrillBack.Enabled = False
            btnCopy.Enabled = False
            btnPaste.Enabled = False
        End If
    End Sub

#End Region

#Region "Load Save Settings"

    ''' <summary>
    ''' Restores the saved active-state filter and applies the grid style. Setting SelectedIndex
    ''' reloads the grid when the index changes, and any error is ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_AC_Project.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_Project
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs on FormClosed and keeps the active-state choice for the next time the form opens; any
    ''' error is ignored.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_AC_Project = cboIsActive_AC_Project.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Authority"
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
