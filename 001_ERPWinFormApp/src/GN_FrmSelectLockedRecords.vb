Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_Common
Imports MelriRia
Imports ERP_DatabaseLayer

''' <summary>
''' Lists locked records in a grid and releases the locks of selected rows inside one SQL
''' transaction. At load, FormLoadEvents sets connection strings, seeds the shared filter
''' WhereCondition_ and calls Fill_Grid. Fill_Grid queries GN_LockedRecords with the chosen section
''' ID and that filter, then rebinds the grid, rebuilds the toolbar's report table and reselects the
''' row that was current. Both search controls overwrite WhereCondition_ and call Fill_Grid, so the
''' latest search replaces the earlier one rather than combining with it. DeleteRecord reuses
''' Fill_Grid after a successful commit, and ApplyLanguage swaps texts, captions and control
''' placement between right-to-left and left-to-right layouts.
''' </summary>
Public Class GN_FrmSelectLockedRecords
    ''' <summary>
    ''' Qualified class-name prefix, kept as a constant for this form.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_WinFormApp.GN_FrmSelectLockedRecords."
    ''' <summary>
    ''' RowID of the grid row that was current before the last refill, or -1 when there was none;
    ''' Fill_Grid uses it to restore the selection.
    ''' </summary>
    Private current_RowID As Long
    ''' <summary>
    ''' Table last returned by Select_All; it is the grid's data source and the source of the report
    ''' copy.
    ''' </summary>
    Private dt_ As DataTable
    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' SQL fragment passed to Select_All; every search replaces it whole.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Saved placements for the section label, section selector and both search panels;
    ''' ApplyLanguage applies the Right set for Persian and Arabic and the Left set for English.
    ''' </summary>
    Private lblGN_Fix_LockedRecordsType_Right_Location As System.Drawing.Point
    Private ucfGN_Fix_LockedRecordsType_Right_Location As System.Drawing.Point
    Private ucWhere1_Right_Location As System.Drawing.Point
    Private ucWhere2_Right_Location As System.Drawing.Point
    Private lblGN_Fix_LockedRecordsType_Left_Location As System.Drawing.Point
    Private ucfGN_Fix_LockedRecordsType_Left_Location As System.Drawing.Point
    Private ucWhere1_Left_Location As System.Drawing.Point
    Private ucWhere2_Left_Location As System.Drawing.Point
    ''' <summary>
    ''' Read only in FormLoadEvents, so it has to be set before the form is loaded to take effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Changing this does not refresh the grid; the new value is used on the next Fill_Grid.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
#Region " Form Items "
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Runs on every close.
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' KeyPreview is on, so the form sees keys before its child controls; the first Escape hides an
    ''' open advanced search panel, and only a second Escape closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' MoveFirst and MoveLast are only called when the grid has rows, so Home and End
                ' do nothing on an empty list.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toolbar Search toggles the advanced panel; pressing it again hides it without searching.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The quick-search clause replaces any earlier condition, including one built in the
        ' advanced panel.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The panel closes only after the refill has run.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' Disabled while selection runs and re-enabled in Finally even if adding a row throws;
            ' exceptions are discarded, so a partial selection can remain.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                ' Adds each row index 0 to RowCount - 1, e.g. 40 rows gives indices 0 to 39, so
                ' every row becomes a target for unlocking.
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    Private Sub btnUnLockRecords_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnLockRecords.Click
        DeleteRecord()
    End Sub
#End Region
#Region " Methods "
    Private Sub FormLoadEvents()
        If (IsShowMaximized_ = True) Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            ' Appending the user's RowID makes the toolbar's key per user, so two users on one
            ' machine keep separate grid settings.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfGN_Fix_LockedRecordsType
            .ConnectionString = PublicVariables.CnString
        End With
        ' Initial condition places no restriction, so the first load lists every locked record for
        ' the default section ID.
        WhereCondition_ = "and (1=1)"
        ' The grid is filled before the search and toolbar controls run UserControl_Load, so the
        ' grid those controls are bound to already has its data when they initialize.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, because afterwards the current row belongs to
        ' the new table.
        Set_current_RowID()
        Dim obj As New ERP_DatabaseLayer.General.GN_LockedRecords
        ' ReturnId starts at -1 until a section is chosen, and that value is passed through as is.
        dt_ = obj.Select_All(CInt(ucfGN_Fix_LockedRecordsType.ReturnId), WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Searches the RowID column for the saved ID so the cursor returns to the same record;
        ' e.g. if RowID 57 was current and still exists, it is current again, while a saved -1 or
        ' a vanished ID leaves no row reselected.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Each guard leaves current_RowID at -1: no current row, or a row index below zero as on a
        ' header or new-row position.
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A RowID cell that is not numeric gives -1, the same as having no current row.
        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy so removing columns and renaming captions never touches the table bound
        ' to the grid.
        Dim dt As DataTable = dt_.Copy
        ' Every column named here must exist in the result of Select_All;
        ' DataColumnCollection.Remove throws on a missing name and a missing Item returns Nothing,
        ' and no handler here or in Fill_Grid catches it.
        With dt.Columns
            .Item("RowID").Caption = "کد سیستمی"
            .Remove("GN_Company_ID")
            .Remove("GN_Fix_LockedRecordsType_ID")
            .Remove("Record_RowID")
            .Item("InsertedBy_N").Caption = "کاربر"
            .Item("FDateInsert").Caption = "تاریخ"
            .Item("FTimeInsert").Caption = "زمان"
            .Remove("FDateUpdate")
            .Remove("RowDesc")
            .Remove("FTimeUpdate")
            .Remove("RowUpdateVersion")
            .Remove("UpdatedBy_N")
            .Remove("InsertServerDateTime")
            .Remove("UpdateServerDateTime")
            .Item("RecordInfo").Caption = "اطلاعات رکورد"
            .Remove("InsertedBy")
            .Remove("UpdatedBy")
            .Remove("UniqueIdentifierValue")
        End With
        ' Report and chart share the one trimmed table.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub
    Private Sub DeleteRecord()
        ' Access is checked before anything else, so a denied user never opens a connection.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(34002, True) Then Exit Sub
        Dim i_CheckedCount As Integer = GridEX1.SelectedItems.Count
        ' With nothing selected the method leaves before a connection is opened.
        If i_CheckedCount = 0 Then Exit Sub
        Dim sqlConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim SuccessedCount As Integer = 0
        Dim bError As Boolean = False
        ' The connection and transaction are opened before the confirmation prompt, so every exit
        ' after this point passes through the Finally below.
        sqlConnection.Open()
        Dim sqlTransACtion As SqlTransaction
        sqlTransACtion = sqlConnection.BeginTransaction
        ' Binding the data object to this transaction makes all Delete_ calls commit or roll back
        ' together.
        Dim obj As New ERP_DatabaseLayer.General.GN_LockedRecords(sqlTransACtion, sqlConnection)
        With ProgressBarItem1
            .Visible = True
            .Maximum = i_CheckedCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            Select Case PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Parsi
                    ' Answering No leaves through Finally with bError still False, so the empty
                    ' transaction is committed and, with SuccessedCount at 0, no refill or message
                    ' follows.
                    If Msg.Delete("آیا از حذف قفل رکوردهای انتخاب شده مطمئن هستید", "تایید حذف") = MsgBoxResult.No Then Exit Sub
                Case ERP_Common.Enums.Language.English_US
                    If Msg.Delete("Are you sure unlock the selected records?", "Confirmation") = MsgBoxResult.No Then Exit Sub
                Case ERP_Common.Enums.Language.Arabic
                    If Msg.Delete("هل أنت متأكد من فتح السجلات المحددة؟", "تأكيد") = MsgBoxResult.No Then Exit Sub
            End Select
            ' Iterates the grid's selection in its stored order; the loop stops at the first
            ' failure.
            For Each checkedRow As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim currRowID As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(checkedRow.GetRow.Cells("RowID").Value, -1D))
                ' Delete_ receives the row's RowID, or -1 when the cell is not numeric.
                If obj.Delete_(CLng(WelmeviaValidation.Validating.GetNumericValue(currRowID, -1D))) = True Then
                    SuccessedCount = SuccessedCount + 1
                Else
                    bError = True
                    ' Moving to the failed row shows the user which lock could not be removed.
                    GridEX1.MoveTo(checkedRow.GetRow)
                    Exit For
                End If
                ' Progress is advanced only for successful deletions, since a failure exits first.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Lets the window repaint the progress bar between deletions.
                My.Application.DoEvents()
            Next
        Catch ex As Exception
            bError = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Outcome of a batch, e.g. five selected rows: if all succeed, the transaction
            ' commits, the grid refills and the count 5 is reported; if the third returns False,
            ' everything rolls back, including the first two. An exception is shown and sets
            ' bError as well, so deletions done before it are rolled back too.
            If bError = False Then
                sqlTransACtion.Commit()
                ' The grid is refilled only when at least one lock was removed.
                If SuccessedCount > 0 Then
                    Fill_Grid()
                    Select Case PublicVariables.CurrentLanguage
                        Case ERP_Common.Enums.Language.Parsi
                            Msg.Info("تعداد " & SuccessedCount.ToString & " رکورد حذف گردید ", "توجه")
                        Case ERP_Common.Enums.Language.English_US
                            Msg.Info(SuccessedCount.ToString & " rows affected. ", "Attention")
                        Case ERP_Common.Enums.Language.Arabic
                            Msg.Info(SuccessedCount.ToString & " الصفوف المتأثرة ", "اهتمام")
                    End Select
                End If
            Else
                sqlTransACtion.Rollback()
            End If
            ' Connection is closed and the progress bar hidden on every path, including rollback
            ' and an exception.
            sqlConnection.Close()
            sqlConnection = Nothing
            sqlTransACtion = Nothing
            obj = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub
    Private Sub LoadSettings()
        Try
            ' Styling failures are discarded, so the form still opens with the grid's default
            ' look.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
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
    Public Sub ApplyLanguage()
        ClsGeneral.Save_Control_Locations(Me)
        Try
            Select Case PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Parsi
                    Me.UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Parsi
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Parsi
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Parsi
                    ucfGN_Fix_LockedRecordsType.CurrentLanguage = MelriRia.Enums.Language.Parsi
                    ' Persian and Arabic run right to left and anchor the filter controls to the
                    ' right edge; English mirrors this to the left.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "رکوردهای قفل گذاری شده"
                    lblGN_Fix_LockedRecordsType.Text = "انتخاب بخش مربوطه"
                    btnUnLockRecords.Text = "حذف قفل رکورد"
                    btnUnLockRecords.Tooltip = "حذف قفل رکورد"
                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"
                    ' Column captions are set through CurrentTable, so the grid has to be bound to
                    ' data first, and a column missing from the layout raises an error that the
                    ' outer Catch discards, leaving any later settings in this branch unapplied.
                    GridEX1.CurrentTable.Columns("RecordInfo").Caption = "اطلاعات رکورد قفل گذاری شده"
                    GridEX1.CurrentTable.Columns("InsertedBy_N").Caption = "کاربر"
                    GridEX1.CurrentTable.Columns("FDateInsert").Caption = "تاریخ"
                    GridEX1.CurrentTable.Columns("FTimeInsert").Caption = "زمان"
                    Me.ucfGN_Fix_LockedRecordsType.FieldDescCaption = "نام بخش"
                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    ' The text holds two parts separated by '|', which the grid uses in its record
                    ' navigator.
                    GridEX1.RecordNavigatorText = "رکورد|از"
                    Me.lblGN_Fix_LockedRecordsType.Location = lblGN_Fix_LockedRecordsType_Right_Location
                    Me.ucfGN_Fix_LockedRecordsType.Location = ucfGN_Fix_LockedRecordsType_Right_Location
                    Me.ucWhere1.Location = ucWhere1_Right_Location
                    Me.ucWhere2.Location = ucWhere2_Right_Location
                    Me.lblGN_Fix_LockedRecordsType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    Me.ucfGN_Fix_LockedRecordsType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                Case ERP_Common.Enums.Language.English_US
                    Me.UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    ucfGN_Fix_LockedRecordsType.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Locked records"
                    lblGN_Fix_LockedRecordsType.Text = "Select related section"
                    btnUnLockRecords.Text = "Removing Record Locks"
                    btnUnLockRecords.Tooltip = "Removing Record Locks"
                    btnSelectAll.Tooltip = "Select all records"
                    GridEX1.CurrentTable.Columns("RecordInfo").Caption = "Locked record info"
                    GridEX1.CurrentTable.Columns("InsertedBy_N").Caption = "User"
                    GridEX1.CurrentTable.Columns("FDateInsert").Caption = "Date"
                    GridEX1.CurrentTable.Columns("FTimeInsert").Caption = "Time"
                    Me.ucfGN_Fix_LockedRecordsType.FieldDescCaption = "Section name"
                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"
                    Me.lblGN_Fix_LockedRecordsType.Location = lblGN_Fix_LockedRecordsType_Left_Location
                    Me.ucfGN_Fix_LockedRecordsType.Location = ucfGN_Fix_LockedRecordsType_Left_Location
                    Me.ucWhere1.Location = ucWhere1_Left_Location
                    Me.ucWhere2.Location = ucWhere2_Left_Location
                    Me.lblGN_Fix_LockedRecordsType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    Me.ucfGN_Fix_LockedRecordsType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                Case ERP_Common.Enums.Language.Arabic
                    Me.UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucfGN_Fix_LockedRecordsType.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "سجلات مقفل"
                    lblGN_Fix_LockedRecordsType.Text = "حدد القسم ذات الصلة"
                    btnUnLockRecords.Text = "إزالة قفل السجل"
                    btnUnLockRecords.Tooltip = "إزالة قفل السجل"
                    btnSelectAll.Tooltip = "تحديد كافة السجلات"
                    GridEX1.CurrentTable.Columns("RecordInfo").Caption = "تخوض معلومات السجل"
                    GridEX1.CurrentTable.Columns("InsertedBy_N").Caption = "المستخدم"
                    GridEX1.CurrentTable.Columns("FDateInsert").Caption = "تاريخ"
                    GridEX1.CurrentTable.Columns("FTimeInsert").Caption = "زمن"
                    Me.ucfGN_Fix_LockedRecordsType.FieldDescCaption = "اسم القسم"
                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"
                    Me.lblGN_Fix_LockedRecordsType.Location = lblGN_Fix_LockedRecordsType_Right_Location
                    Me.ucfGN_Fix_LockedRecordsType.Location = ucfGN_Fix_LockedRecordsType_Right_Location
                    Me.ucWhere1.Location = ucWhere1_Right_Location
                    Me.ucWhere2.Location = ucWhere2_Right_Location
                    Me.lblGN_Fix_LockedRecordsType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    Me.ucfGN_Fix_LockedRecordsType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                    Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
