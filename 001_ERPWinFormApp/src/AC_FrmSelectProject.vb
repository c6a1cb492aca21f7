Option Explicit On
Imports ERP_Common
Imports WelmeviaLibrary
''' <summary>
''' Form that lists the rows AC_Project.Select_All_ returns for the parent project held in
''' ucfAC_Project, whose ReturnId of -1 stands for the top level. Drill-down moves that parent up or
''' down the tree, and the search and active-state filters narrow the list. Copy puts selected
''' RowIDs into a shared array, and paste re-creates those projects and their descendants under the
''' current parent in one transaction.
''' </summary>
Public Class AC_FrmSelectProject
    ''' <summary>
    ''' RowID of the grid's current row, captured just before each refill so Fill_Grid can put the
    ''' cursor back on the same record; -1 when there was no usable current row.
    ''' </summary>
    Dim current_RowID As Long
    ''' <summary>
    ''' Table most recently bound to GridEX1; SetFastReportDataTable works on a copy of it, so the
    ''' grid keeps every column.
    ''' </summary>
    Dim dt_ As DataTable
    ''' <summary>
    ''' Parent project ID set by the opener, or by DrillDown, before the selector is loaded;
    ''' FormLoadEvents and the drill methods push it into ucfAC_Project.ID, and the selector's
    ''' ReturnId is what every query and check then reads.
    ''' </summary>
    Public AC_Project_ID_ As Long
    ''' <summary>
    ''' Set by the opener before Show; read only once, in FormLoadEvents.
    ''' </summary>
    Private IsShowMaximized_ As Boolean

    ''' <summary>
    ''' SQL fragment passed to Select_All_ after the parent and active filters. Each search replaces
    ''' it whole, so a new search never combines with the previous one.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' IDs of projects created during the current paste. The recursive subtree copy skips any
    ''' source child found here, so rows the paste itself has just created are never copied again.
    ''' </summary>
    Private Inserted_RowIds() As Long

#Region "Locations set in Language changed in designer"
    ''' <summary>
    ''' Positions applied only by the English branch of ApplyLanguage, which moves the search,
    ''' filter and selector controls for a left-to-right layout. The ExpenseCenter-named field is
    ''' the one used for cboIsActive_AC_Project.
    ''' </summary>
    Private ucWhere1_Left_Location As Drawing.Point
    Private ucWhere2_Left_Location As Drawing.Point
    Private cboIsActive_AC_ExpenseCenter_Left_Location As Drawing.Point
    Private lblucfAC_Project_Left_Location As Drawing.Point
    Private ucfAC_Project_Left_Location As Drawing.Point
#End Region


    ''' <summary>
    ''' When True, FormLoadEvents maximizes the window. DrillDown sets it to False for the windows
    ''' it opens.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            IsShowMaximized = IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property


    ''' <summary>
    ''' Wraps the same field the search controls write. FormLoadEvents resets it to "and (1=1)", so
    ''' a value set before the form loads is replaced.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            WhereCondition = WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property


    ''' <summary>
    ''' Stores the active-filter choice so that LoadSettings can restore it the next time the form
    ''' opens.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' KeyPreview is set in the designer, so these keys reach the form even while the grid has
    ''' focus. Escape hides the advanced search panel if it is open and closes the form only when
    ''' the panel is already hidden. Insert, F2 and F3 obey the same visibility flags as the
    ''' matching toolbar buttons.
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
                If UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub
    ''' <summary>
    ''' The selected index is passed straight to Select_All_: 0 is active, 1 inactive and 2 all,
    ''' following the combo items. This also fires when LoadSettings restores the saved index during
    ''' load.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_Project.SelectedIndexChanged
        Fill_Grid()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount guard keeps an empty grid from being moved.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Goes through ShowEditForm, so the edit permission check also applies to a double-click.
        UcGridToolBar1_Edit_Click()
    End Sub
    ''' <summary>
    ''' Handles the per-row buttons. btnViewDetails opens the children in a new window, while
    ''' btnViewDetails2 drills down in this window. The guards leave when the grid has no current
    ''' row with a non-negative index. A RowID cell that is not numeric becomes -1.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        ' Both sides are upper-cased, so the column keys match without regard to case.
        Select Case e.Column.Key.ToUpper()
            Case "btnViewDetails".ToUpper
                DrillDown(RowID_, True)
            Case "btnViewDetails2".ToUpper
                DrillDown(RowID_, False)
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
        ' BringToFront is needed because the panel, 228 pixels tall and starting at y 92, lies
        ' over the grid, which starts at y 120.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Only WhereCondition_ is replaced; the parent and active-state filters are passed to
        ' Select_All_ separately, so they still apply.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' Unlike the inline search bar, the advanced panel hides itself once its search has run.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As System.EventArgs) Handles btnSelectAll.Click
        ' The button is disabled while the loop runs, so a second click cannot start another pass.
        ' Any exception is swallowed, and Finally always re-enables the button.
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
    ''' Stores only the RowIDs of the selected rows. The project data is read again at paste time,
    ''' so any edits made between copy and paste are what gets pasted. Permission 4009 also guards
    ''' paste.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(4009, True) Then Exit Sub

        If GridEX1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        'Copy top level project forbidden
        If ucfAC_Project.ReturnId = -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("امکان کپی کردن پروژه های سطح یک وجود ندارد", "خطا")
                Case Enums.Language.English
                    Msg.Err("There is no possibility of copying projects level one.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("ليس هناك إمكانية نسخ مشاريع مستوى واحد", "خطأ")
            End Select
            Exit Sub
        End If

        Dim n As Integer = GridEX1.SelectedItems.Count

        Try
            btnCopy.Enabled = False
            With ProgressBarItem1
                .Visible = True
                .Maximum = n
                .Minimum = 0
                .Value = 0
            End With


            ' ReDim replaces any earlier clipboard, so each copy supersedes the last. The array is
            ' reached through ClsGeneral rather than this form, so a copy made in one drilled
            ' window can be pasted in another.
            ReDim ClsGeneral.AC_Copy_Paste_Project_(GridEX1.SelectedItems.Count - 1)

            Dim i As Integer = 0

            Dim item As Janus.Windows.GridEX.GridEXSelectedItem
            Dim RowID_ As Long

            For Each item In GridEX1.SelectedItems

                ' RowIDs are stored in the order SelectedItems enumerates them, and paste
                ' processes them in the same order.
                RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1))

                ClsGeneral.AC_Copy_Paste_Project_(i) = New ERP_DatabaseLayer.Accounting.AC_Copy_Paste_Project
                With ClsGeneral.AC_Copy_Paste_Project_(i)
                    .RowID = RowID_
                End With

                i = i + 1
                ProgressBarItem1.Value += 1
                ' Lets the progress bar repaint; other queued UI events can also run in the middle
                ' of the loop.
                Application.DoEvents()

            Next

        Catch ex As Exception

        Finally
            ProgressBarItem1.Visible = False
            btnCopy.Enabled = True
        End Try

    End Sub
    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(4009, True) Then Exit Sub
        ' Stays Nothing until some window has copied. This form never clears it, so the same copy
        ' can be pasted more than once.
        If ClsGeneral.AC_Copy_Paste_Project_ Is Nothing Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("اطلاعاتی کپی نشده است", "خطا")
                Case Enums.Language.English
                    Msg.Err("Information is not copied.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("لا يتم نسخ المعلومات", "خطأ")
            End Select
            Exit Sub
        End If
        ' The target must be a real project; pasting into the top level is refused with the same
        ' message used for copy.
        If ucfAC_Project.ReturnId = -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    Msg.Err("امکان کپی کردن پروژه های سطح یک وجود ندارد", "خطا")
                Case Enums.Language.English
                    Msg.Err("There is no possibility of copying projects level one.", "Error")
                Case Enums.Language.Arabic
                    Msg.Err("ليس هناك إمكانية نسخ مشاريع مستوى واحد", "خطأ")
            End Select
            Exit Sub
        End If

        ' The grid is refilled only when Insert_From_Copied_Data reports that its whole loop
        ' completed.
        If Insert_From_Copied_Data() Then
            Fill_Grid()
        End If
    End Sub
    Private Sub btnDrillBack_Click(sender As Object, e As EventArgs) Handles btnDrillBack.Click
        DrillDown_Back()
    End Sub


    ''' <summary>
    ''' Order matters: the selector gets its connection, company filter and ID before Fill_Grid
    ''' reads ReturnId. The grid is filled before the search and toolbar controls load. LoadSettings
    ''' comes last, and restoring the saved filter index can trigger a second refill.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' Grid layout is stored per user (form name plus user RowID), while reports are keyed
            ' by the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfAC_Project
            .ConnectionString = PublicVariables.CnString
            Dim WhereCl As String = ""
            ' Limits the selector to projects of the current company.
            WhereCl &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereCl
            .ID = AC_Project_ID_
        End With
        ' Gives Select_All_ a neutral fragment before any search has run.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()

        ' Opened at the top level: copy, paste and back stay disabled until DrillDown enables
        ' them.
        If ucfAC_Project.ReturnId = -1 Then
            btnCopy.Enabled = False
            btnPaste.Enabled = False
            btnDrillBack.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Saves the current RowID, requeries using the active index, the parent ReturnId and
    ''' WhereCondition_, rebinds the grid, rebuilds the report table, and then moves back to the
    ''' saved row.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim x As New ERP_DatabaseLayer.Accounting.AC_Project
        dt_ = x.Select_All_(cboIsActive_AC_Project.SelectedIndex, ucfAC_Project.ReturnId, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Example: if RowID 57 was current and the refreshed table still contains 57, Find moves
        ' the cursor back to it. When current_RowID is -1 or the row has gone, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID)
    End Sub
    Private Sub Set_current_RowID()
        ' Set to -1 first, so every early exit below leaves -1.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    ''' <summary>
    ''' Works on a copy, removing the internal ID, sort, audit-user and identifier columns and
    ''' giving Persian captions to the rest. Every column named here must exist in the table
    ''' Select_All_ returns; a missing one throws, and Fill_Grid stops before its Find.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim tb As DataTable = dt_.Copy
        With tb.Columns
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
        UcGridToolBar1.DataTableFastReport = tb
        UcGridToolBar1.DataTableChart = tb
    End Sub
    Private Sub ShowNewForm()
        ' Permission 1004. The new project's parent defaults to the project currently shown; the
        ' form is modal.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(1004, True) Then Exit Sub
        With New AC_FrmNewProject
            .ApplyLanguage()
            .CalledForm_ = Me
            .AC_Project_ID_ = ucfAC_Project.ReturnId
            .ShowDialog()
        End With
    End Sub
    Private Sub ShowEditForm()
        ' Permission 2004. The form opens modally, for the grid's current row.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(2004, True) Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        With New AC_FrmNewProject
            .ApplyLanguage()
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditMode
            .RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' This method runs no permission check. Show opens the form non-modally, so several view
    ''' windows can be open alongside this one.
    ''' </summary>
    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        With New AC_FrmNewProject
            .ApplyLanguage()
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewMode
            .RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Deletes every selected row inside one transaction. The first Delete_ that returns False
    ''' moves the cursor to that row, stops the loop and rolls back all deletions; otherwise
    ''' everything is committed. Permission 3004.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(3004, True) Then Exit Sub
        Dim n As Integer = GridEX1.SelectedItems.Count
        If n = 0 Then Exit Sub

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DeletedRowsCount As Integer = 0

        Dim HasError As Boolean = False
        Dim tran As SqlClient.SqlTransaction
        Dim obj As ERP_DatabaseLayer.Accounting.AC_Project
        ' The connection and transaction are opened before the confirmation prompt; Finally always
        ' closes the connection.
        cn.Open()
        tran = cn.BeginTransaction
        obj = New ERP_DatabaseLayer.Accounting.AC_Project(tran, cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = n
            .Minimum = 0
            .Value = 0
        End With

        Try

            ' Persian uses Msg.Delete and the other languages use Msg.Question. Answering No
            ' leaves through Exit Sub, which still runs Finally: HasError is False, so the empty
            ' transaction is committed, and with zero deletions there is no refill and no message.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
                Case Enums.Language.English
                    If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub
                Case Enums.Language.Arabic
                    If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub
            End Select

            Dim item As Janus.Windows.GridEX.GridEXSelectedItem
            Dim RowID_ As Long

            For Each item In GridEX1.SelectedItems

                RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1))
                If obj.Delete_(RowID_) Then
                    DeletedRowsCount += 1
                Else
                    HasError = True
                    ' Moves to the row that failed so the user can see which record blocked the
                    ' delete.
                    GridEX1.MoveTo(item.GetRow)
                    Exit For
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()

            Next

        Catch ex As Exception
            HasError = True
            Msg.Err(ex.Message, "Error")
        Finally
            ' A False from Delete_ or an exception sets HasError and leads to the rollback.
            If HasError = False Then
                tran.Commit()
                ' Example: three rows selected and all deleted gives a commit, a refill and the
                ' message "3 rows affected".
                If DeletedRowsCount > 0 Then
                    Fill_Grid()
                    Select Case PublicVariables.CurrentLanguage
                        Case Enums.Language.Persian
                            Msg.Info("تعداد " & DeletedRowsCount.ToString & " رکورد حذف گردید ", "توجه")
                        Case Enums.Language.English
                            Msg.Info(DeletedRowsCount.ToString & " rows affected. ", "Attention")
                        Case Enums.Language.Arabic
                            Msg.Info(DeletedRowsCount.ToString & " الصفوف المتأثرة ", "اهتمام")
                    End Select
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
    ''' For each copied RowID, reads the source row, inserts a copy under the current parent and
    ''' then copies its descendants recursively, all on one connection and transaction. The result
    ''' is committed unless HasError is set. The function returns True only when the loop runs to
    ''' its end.
    ''' </summary>
    Private Function Insert_From_Copied_Data() As Boolean
        ' Resets the list to a single slot at the start of each paste.
        ReDim Inserted_RowIds(0)

        Dim HasError As Boolean = False
        Dim Result_ As Boolean = False

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tran As SqlClient.SqlTransaction
        Dim obj As ERP_DatabaseLayer.Accounting.AC_Project
        cn.Open()
        tran = cn.BeginTransaction
        obj = New ERP_DatabaseLayer.Accounting.AC_Project(tran, cn)


        With ProgressBarItem1
            .Visible = True
            .Maximum = ClsGeneral.AC_Copy_Paste_Project_.Length
            .Minimum = 0
            .Value = 0
        End With

        Try

            ' Declared as Object so it can hold DBNull. This local hides the form's field of the
            ' same name, which stays unchanged. btnPaste has already refused -1, so here it
            ' normally holds the selected ID.
            Dim AC_Project_ID_ As Object = DBNull.Value
            If ucfAC_Project.ReturnId > 0 Then AC_Project_ID_ = ucfAC_Project.ReturnId

            For i As Integer = LBound(ClsGeneral.AC_Copy_Paste_Project_) To UBound(ClsGeneral.AC_Copy_Paste_Project_)

                Dim RowID_ As Long = ClsGeneral.AC_Copy_Paste_Project_(i).RowID

                Dim dt As DataTable = obj.Select_By_RowID(RowID_)
                ' A source project deleted since the copy is skipped without any message.
                If dt.Rows.Count = 0 Then Continue For

                Dim RowCode_ As String = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowCode"), "")
                Dim RowName_ As String = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
                Dim RowDesc_ As String = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
                ' A fresh identifier is generated for each insert. Insert_ returns only a Boolean,
                ' so this value is used afterwards to look up the new row's RowID.
                Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                ' Code and name must be unique among the target parent's children, compared after
                ' trimming. A source project that clashes is skipped along with its whole subtree,
                ' and no error is raised.
                If obj.IsUnique_RowCode(RowCode_.Trim, -1, AC_Project_ID_) Then
                    If obj.IsUnique_RowName(RowName_.Trim, -1, AC_Project_ID_) Then
                        If obj.Insert_(AC_Project_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
                            HasError = True
                            ' Exit Try jumps to Finally with HasError set, which rolls back
                            ' everything inserted so far; Result_ stays False.
                            Exit Try
                        Else
                            Dim New_AC_Project_ID_ As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_Project", UniqueIdentifierValue_)

                            ' While slot 0 is still empty the new ID goes into it without growing
                            ' the array; once it is filled, every later ID gets a new slot.
                            If Inserted_RowIds(0) <> 0 Then
                                ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            End If
                            Inserted_RowIds(UBound(Inserted_RowIds)) = New_AC_Project_ID_

                            ' Copies the source project's children under the newly created row,
                            ' passing the same transaction down.
                            If Insert_From_Copied_Data_SubItems(tran, cn, RowID_, New_AC_Project_ID_) = False Then
                                HasError = True
                                Exit Try
                            End If
                        End If
                    End If
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()

            Next

            ' An exception skips this line, so Result_ stays False and btnPaste does not refill
            ' the grid. The handler sets HasError, so Finally rolls the paste back.
            Result_ = True
        Catch ex As Exception
            HasError = True
            Msg.Err(ex.Message, "Error")
        Finally
            If HasError = False Then
                tran.Commit()
            Else
                tran.Rollback()
            End If
            cn.Close()
            obj = Nothing
            ProgressBarItem1.Visible = False
        End Try

        Return Result_
    End Function
    ''' <summary>
    ''' Reads every child of the source project, whatever its active state and with no extra filter,
    ''' through the shared transaction. Each child is copied under New_AC_Project_ID_, recursing
    ''' depth-first. False from Insert_, from an exception or from a deeper level passes back up and
    ''' makes the top-level call roll back.
    ''' </summary>
    Private Function Insert_From_Copied_Data_SubItems(tran_ As SqlClient.SqlTransaction, _
                                                      cn_ As SqlClient.SqlConnection, _
                                                      AC_Project_ID_ As Long, _
                                                      New_AC_Project_ID_ As Long) As Boolean

        Dim HasError As Boolean = False
        Dim Result_ As Boolean = False
        Dim obj As New ERP_DatabaseLayer.Accounting.AC_Project(tran_, cn_)
        ' This read sits outside the Try, so an exception here propagates to the caller's handler.
        Dim dt As DataTable = obj.Select_All_(Enums.IsActive.All, AC_Project_ID_, "")

        Try
            For Each dr As DataRow In dt.Rows

                Dim RowID_ As Long = WelmeviaValidation.Validating.GetNumericValue(dr.Item("RowID"), -1)

                Dim AlreadyIs As Boolean = False
                ' Skips rows created by this paste. Example: pasting P under its own child C
                ' creates P' under C, then C' under P'. When C's children are read, P' is among
                ' them and is found in this list, so the recursion stops instead of copying
                ' forever.
                For i As Integer = 0 To Inserted_RowIds.Length - 1
                    If Inserted_RowIds(i) = RowID_ Then
                        AlreadyIs = True
                        Exit For
                    End If
                Next

                If Not AlreadyIs Then

                    Dim RowCode_ As String = WelmeviaValidation.Validating.GetStringValue(dr.Item("RowCode"), "")
                    Dim RowName_ As String = WelmeviaValidation.Validating.GetStringValue(dr.Item("RowName"), "")
                    Dim RowDesc_ As String = WelmeviaValidation.Validating.GetStringValue(dr.Item("RowDesc"), "")
                    Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                    If obj.IsUnique_RowCode(RowCode_.Trim, -1, New_AC_Project_ID_) Then
                        If obj.IsUnique_RowName(RowName_.Trim, -1, New_AC_Project_ID_) Then
                            If obj.Insert_(New_AC_Project_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
                                HasError = True
                                Exit Try
                            End If

                            ' Appends the new child's RowID, so deeper levels skip it as well, and then
                            ' recurses with the source child as the new source and the new child as the
                            ' new parent.
                            Dim New_AC_Project_ID_Child As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_Project", UniqueIdentifierValue_)
                            ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            Inserted_RowIds(UBound(Inserted_RowIds)) = New_AC_Project_ID_Child
                            If Insert_From_Copied_Data_SubItems(tran_, cn_, RowID_, New_AC_Project_ID_Child) = False Then
                                HasError = True
                                Exit Try
                            End If
                        End If
                    End If

                End If

                ' Keeps the window responsive while a deep subtree is being copied.
                My.Application.DoEvents()

            Next

            Result_ = True
        Catch ex As Exception
        Finally
            obj = Nothing
            dt = Nothing
        End Try
        Return Result_
    End Function

    Private Sub DrillDown(CurrentRowID_ As Long, DrillInNewForm_ As Boolean)
        ' In the same window, the clicked row becomes the parent and the grid refills. The view is
        ' now below the top level, so back, copy and paste are enabled.
        If DrillInNewForm_ = False Then
            AC_Project_ID_ = CurrentRowID_
            ucfAC_Project.ID = CurrentRowID_
            Fill_Grid()
            btnDrillBack.Enabled = True
            btnCopy.Enabled = True
            btnPaste.Enabled = True
        Else
            ' Opens a separate non-modal, non-maximized instance rooted at the clicked row, and
            ' leaves this window unchanged.
            With New AC_FrmSelectProject
                .ApplyLanguage()
                .AC_Project_ID_ = CurrentRowID_
                .IsShowMaximized = False
                .Show()
                .Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Moves up one level by reading the current parent's own AC_Project_ID and making that the
    ''' parent. Example: viewing the children of 12, whose parent is 5, moves to the children of 5.
    ''' A null parent becomes -1, and the check below disables back, copy and paste once ReturnId is
    ''' -1.
    ''' </summary>
    Private Sub DrillDown_Back()
        If ucfAC_Project.ReturnId = -1 Then
            btnDrillBack.Enabled = False
            btnCopy.Enabled = False
            btnPaste.Enabled = False
            Exit Sub
        End If

        Dim x As New ERP_DatabaseLayer.Accounting.AC_Project
        Dim dt As DataTable = x.Select_By_RowID(ucfAC_Project.ReturnId)
        Dim CurrentRowID_ As Long = -1
        ' If the current parent no longer exists, the view and the buttons stay as they are.
        If dt.Rows.Count > 0 Then
            CurrentRowID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_Project_ID"), -1)
            AC_Project_ID_ = CurrentRowID_
            ucfAC_Project.ID = CurrentRowID_
            Fill_Grid()
        End If

        If ucfAC_Project.ReturnId = -1 Then
            btnDrillBack.Enabled = False
            btnCopy.Enabled = False
            btnPaste.Enabled = False
        End If

    End Sub

    Private Sub LoadSettings()
        Try
            ' Setting the index fires SelectedIndexChanged, which refills the grid. Errors are
            ' ignored, so a bad setting does not block the load.
            cboIsActive_AC_Project.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_Project
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' Errors while saving are ignored, so closing the form never fails because of
            ' settings.
            Settings_cboIsActive.Default.cboIsActive_AC_Project = cboIsActive_AC_Project.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub
    ''' <summary>
    ''' The opener calls this before showing the form, as DrillDown does for the windows it creates.
    ''' It sets each child control's language, the text direction and the captions. Only the English
    ''' branch moves and re-anchors controls; Persian and Arabic keep the designer layout. Any
    ''' error, such as a missing grid column, is swallowed.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    UcGridToolBar1.CurrentLanguage = Enums.Language.Persian
                    ucWhere1.CurrentLanguage = Enums.Language.Persian
                    ucWhere2.CurrentLanguage = Enums.Language.Persian
                    ucfAC_Project.CurrentLanguage = Enums.Language.Persian
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "زیر مجموعه های پروژه انتخاب شده"

                    btnDrillBack.Tooltip = "بازگشت به صفحه قبل"
                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"
                    lblucfAC_Project.Text = "پروژه"
                    ucfAC_Project.FieldCodeCaption = "کد پروژه"
                    ucfAC_Project.FieldDescCaption = "نام پروژه"
                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "کد پروژه"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "نام پروژه"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "توضیحات"
                    cboIsActive_AC_Project.Items(0).Text = "فعال"
                    cboIsActive_AC_Project.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_Project.Items(2).Text = "همه"
                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                Case Enums.Language.English
                    UcGridToolBar1.CurrentLanguage = Enums.Language.English
                    ucWhere1.CurrentLanguage = Enums.Language.English
                    ucWhere2.CurrentLanguage = Enums.Language.English
                    ucfAC_Project.CurrentLanguage = Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Subset of selected projects"
                    btnDrillBack.Tooltip = "Back to previous page"
                    btnSelectAll.Tooltip = "Select all records"
                    lblucfAC_Project.Text = "Project"
                    ucfAC_Project.FieldCodeCaption = "Project code"
                    ucfAC_Project.FieldDescCaption = "Project name"
                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "Project code"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "Project name"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "Active"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description"
                    cboIsActive_AC_Project.Items(0).Text = "Active"
                    cboIsActive_AC_Project.Items(1).Text = "Inactive"
                    cboIsActive_AC_Project.Items(2).Text = "All"
                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"

                    ' Applies the left-to-right positions kept in the region fields.
                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location
                    cboIsActive_AC_Project.Location = cboIsActive_AC_ExpenseCenter_Left_Location
                    lblucfAC_Project.Location = lblucfAC_Project_Left_Location
                    ucfAC_Project.Location = ucfAC_Project_Left_Location

                    ucWhere1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucWhere2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ' Anchored on the right, mirroring its designer position on the left edge.
                    cboIsActive_AC_Project.Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    lblucfAC_Project.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucfAC_Project.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                Case Enums.Language.Arabic
                    UcGridToolBar1.CurrentLanguage = Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = Enums.Language.Arabic
                    ucfAC_Project.CurrentLanguage = Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "فرعية من المشاريع المختارة"
                    btnDrillBack.Tooltip = "العودة إلى الصفحة السابقة"
                    btnSelectAll.Tooltip = "تحديد كافة السجلات"
                    lblucfAC_Project.Text = "مشروع"
                    ucfAC_Project.FieldCodeCaption = "رمز المشروع"
                    ucfAC_Project.FieldDescCaption = "اسم المشروع"
                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "رمز المشروع"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "اسم المشروع"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف"
                    cboIsActive_AC_Project.Items(0).Text = "فعال"
                    cboIsActive_AC_Project.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_Project.Items(2).Text = "كل"
                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

            End Select
        Catch ex As Exception
        End Try
    End Sub

End Class
