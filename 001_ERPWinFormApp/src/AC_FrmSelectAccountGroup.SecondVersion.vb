' Lists accounting account groups in a Janus grid and serves as the hub for adding, editing,
' viewing, deleting and copying them. Fill_Grid is the central reload step. It queries
' AC_AccountGroup using the active-state combo and the current filter text, then binds the result
' to the grid. It also passes a trimmed, captioned copy of the data to the toolbar for reports and
' charts. Deleting and copying from another financial year each run inside one SQL transaction,
' and both reload the grid only after a commit. The filter text is set on load and replaced by
' either search control before it triggers a reload.
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common.Enums
Imports WelmeviaLibrary.Msg
Imports DevComponents.DotNetBar
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common
Imports MelriRia

Public Class AC_FrmSelectAccountGroup

    ' RowID رکورد جاری . در هنگام پر شدن جدول این مقدار –1 است
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the table last bound to the grid; SetFastReportDataTable copies it, so the report copy
    ''' always matches the rows currently shown.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' When left True, the form opens maximized on load; callers set it to False before Show to
    ''' keep the normal size.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Filter text passed to AC_AccountGroup.Select_All; FormLoadEvents resets it, and each search
    ''' control's Search_Click replaces it before reloading.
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

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region " Form Events "

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the floating search panel first if it is open, so a second press is needed
        ' to close the form; the other keys fire only when the matching toolbar button is visible.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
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

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountGroup.SelectedIndexChanged
        ' The combo index is cast to the IsActive enum in Fill_Grid, so each index change reloads
        ' the grid with a different active-state filter.
        Me.Fill_Grid()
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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' These guards ensure a real data row is current before the RowID cell is read.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_ As Long = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)

        Select Case e.Column.Key.ToUpper
            ' The key is compared in upper case, so the column key's letter case does not matter;
            ' the details form opens non-modal and not maximized for the clicked group.
            Case "btnViewDetails".ToUpper
                ' -------------------------------------------
                ' Neday AC_FrmSelectAccountTreeKol.vb
                ' -------------------------------------------
                With New AC_FrmSelectAccountTreeKol
                    .AC_AccountGroup_ID_ = RowID_
                    .IsShowMaximized = False
                    .Show()
                    .Focus()
                End With
                Exit Sub


        End Select
    End Sub


#End Region

#Region " Toolbar Events "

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
        ' Toggles the second search panel; ucWhere1 stays on the form, while ucWhere2 hides itself
        ' after a search or on Close.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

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

    Private Sub btnInsertDataFromOtherFinancialYears_Click(sender As Object, e As EventArgs) Handles btnInsertDataFromOtherFinancialYears.Click
        ' Stops silently if Functions.IsAccess denies the permission code.
        If Functions.IsAccess(4001, True) = False Then Exit Sub

        Dim WhereCondition_Company As String = ""
        Dim WhereCondition_FinancialYear As String = ""
        ' Limits the picker to years with a smaller RowID than the current one; with a current
        ' year RowID of 7 the clause becomes "AND (RowID < 7)".
        WhereCondition_FinancialYear = WhereCondition_FinancialYear & "AND (RowID < " & CurrentFinancialYearInfo_.RowID.ToString & ")" & vbCrLf

        With New AC_FrmReturnFinancialYear_ID
            .WhereCondition_Company = WhereCondition_Company
            .WhereCondition_FinancialYear = WhereCondition_FinancialYear
            .ShowDialog()
            ' The copy runs only if the dialog reported a selection, and the grid reloads only
            ' when the copy committed.
            If .IsSelected AndAlso Insert_From_Other_FinancialYears(.GN_Company_ID, .AC_FinancialYear_ID) Then
                Fill_Grid()
            End If
        End With
    End Sub
   
    ' انتخاب تمامی رکوردهای موجود در شبکه
    ' علت وجود
    ' در هنگاه درج اسناد حسابداری بعض در مواردی لازم است تمامی رکوردها را انتخاب کنیم
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Try
            ' Disabling the button while rows are added blocks a second click mid-loop; Finally
            ' re-enables it even if the grid throws, and the exception itself is swallowed.
            btnSelectAll.Enabled = False
            For I As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(I)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

#Region " Public Functions "


    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The grid toolbar's layout name combines the form name with the user's RowID, so each
            ' user gets separate toolbar settings, while reports are keyed by form name only.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' A neutral condition that filters nothing, so the first load shows every row the
        ' active-state combo allows.
        WhereCondition_ = "and (1=1)"

        ' The grid is filled before the search and toolbar controls load and before settings are
        ' restored. Restoring the combo index afterwards raises SelectedIndexChanged, which
        ' reloads again whenever the saved index differs.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' The selected RowID is captured before the data source is replaced, so the Find below can
        ' reselect the same record after the reload; it stays -1 when no row was current.
        Set_current_RowID()
        Dim Obj As New AC_AccountGroup
        ' Fill_Grid is public, so code outside this form can also call it to reload the list.
        dt_ = Obj.Select_All(CType(cboIsActive_AC_AccountGroup.SelectedIndex, IsActive), WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        Dim C As Janus.Windows.GridEX.GridEXColumn = GridEX1.CurrentTable.Columns("RowID")
        GridEX1.Find(C, Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns here leaves the grid's bound table intact.
        ' DataColumnCollection.Remove throws for an unknown name, so the query must return every
        ' column named below.
        Dim dt2_ As DataTable = dt_.Copy
        Dim C As DataColumnCollection = dt2_.Columns
        C.Remove("RowID")
        C.Remove("GN_Company_ID")
        C.Remove("AC_FinancialYear_ID")
        C.Remove("AC_Fix_AccountType_ID")
        C.Item("RowCode").Caption = "کد گروه حساب"
        C.Remove("RowCodeSort")
        C.Item("RowName").Caption = "نام گروه حساب"
        C.Item("Count_SubItems").Caption = "تعداد حساب"
        C.Item("IsActive").Caption = "فعال"
        C.Item("RowDesc").Caption = "توضیحات"
        C.Item("AC_Fix_AccountType_ID_N").Caption = "نوع حساب"
        C.Remove("InsertedBy")
        C.Remove("UpdatedBy")
        C.Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
        C.Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
        C.Item("FTimeInsert").Caption = "زمان ثبت رکورد"
        C.Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
        C.Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
        C.Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
        C.Item("RowUpdateVersion").Caption = "نسخه رکورد"
        C.Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
        C.Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
        C.Remove("UniqueIdentifierValue")

        ' The same trimmed table backs both the toolbar's report output and its chart.
        UcGridToolBar1.DataTableFastReport = dt2_
        UcGridToolBar1.DataTableChart = dt2_

    End Sub


    Private Sub ShowNewForm()
        If Functions.IsAccess(1001, True) = False Then Exit Sub

        With New AC_FrmNewAccountGroup
            ' The new form receives this form as CalledForm_, so it has a reference back to this
            ' list.
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()

        If Functions.IsAccess(2001, True) = False Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        With New AC_FrmNewAccountGroup
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit_
            ' Edit mode opens the record whose RowID is in the current grid row.
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        With New AC_FrmNewAccountGroup
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View_
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()

        If Functions.IsAccess(3001, True) = False Then Exit Sub

        ' Counts selected items rather than the current row, so nothing happens unless at least
        ' one row is selected.
        Dim SelectedItemsCount As Integer = GridEX1.SelectedItems.Count
        If SelectedItemsCount = 0 Then Exit Sub

        Dim CN As New SqlConnection(CnString)
        Dim DeletedRecordsCount As Integer = 0
        Dim HasError As Boolean = False


        CN.Open()
        ' The connection and transaction are opened before the confirmation prompt. All deletions
        ' share this single transaction, so they either all commit or all roll back.
        Dim tr As SqlTransaction = CN.BeginTransaction
        Dim Obj As New AC_AccountGroup(tr, CN)

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            ' Answering No still passes through Finally, which commits the still-empty transaction
            ' and closes the connection.
            If Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

            For Each RowItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowID_ As Long = GetNumericValue(RowItem.GetRow.Cells("RowID").Value)

                ' The first failed delete stops the loop and moves the grid to that row. For
                ' example, with five rows selected and a failure on the third, two deletions are
                ' counted, but Finally rolls both back and shows no count.
                If Obj.Delete_(GetNumericValue(RowID_)) = True Then
                    DeletedRecordsCount += 1
                Else
                    HasError = True
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit For
                End If

                ProgressBarItem1.Value = ProgressBarItem1.Value + 1
                Bar1.Refresh()
                ' DoEvents repaints the progress bar between deletions, and other UI events can
                ' run while the transaction is still open.
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            HasError = True
            MessageBox.Show(ex.Message)


        Finally
            ' The grid reloads and the count message appears only after a successful commit that
            ' removed at least one row.
            If HasError = False Then
                tr.Commit()

                If DeletedRecordsCount > 0 Then
                    Me.Fill_Grid()
                    Info("تعداد " & DeletedRecordsCount.ToString & " رکورد حذف گردید ")
                End If
            Else
                tr.Rollback()
            End If

            CN.Close()
            CN = Nothing
            tr = Nothing
            Obj = Nothing

            ProgressBarItem1.Visible = False

        End Try

    End Sub

    ''' <summary>
    ''' Copies account groups from the chosen company and year into the current context inside one
    ''' transaction, returning True only when every row was processed without a failed insert.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears(ByVal GN_Company_ID_ As Integer, ByVal AC_FinancialYear_ID_ As Integer) As Boolean

        Dim Result As Boolean = False
        Dim HasError As Boolean = False

        Dim CN As New SqlConnection(CnString)
        CN.Open()
        Dim tr As SqlTransaction = CN.BeginTransaction
        Dim Obj As New AC_AccountGroup(tr, CN)
        Dim dt_from_other_financialyears As DataTable = Nothing

        Try

        dt_from_other_financialyears = Obj.Select_All(2, GN_Company_ID_, AC_FinancialYear_ID_, "")
        Dim AC_Fix_AccountType_ID_ As Integer
        Dim AC_Fix_AccountGroupType_ID_ As Integer
        Dim RowCode_ As String
        Dim RowDesc_ As String
        Dim RowName_ As String
        Dim UniqueIdentifierValue_ As String

        With ProgressBarItem1
            .Visible = True
            .Maximum = dt_from_other_financialyears.Rows.Count
            .Minimum = 0
            .Value = 0
        End With


            For Each dr As DataRow In dt_from_other_financialyears.Rows

                AC_Fix_AccountType_ID_ = GetNumericValue(dr.Item("AC_Fix_AccountType_ID"))
                AC_Fix_AccountGroupType_ID_ = GetNumericValue(dr.Item("AC_Fix_AccountGroupType_ID"))
                RowCode_ = GetStringValue(dr.Item("RowCode"))
                RowName_ = GetStringValue(dr.Item("RowName"))
                RowDesc_ = GetStringValue(dr.Item("RowDesc"))

                ' A source row is skipped without error when its trimmed code or name already
                ' exists; the -1 passes as the ID to exclude from the uniqueness check. The
                ' progress bar still advances for skipped rows.
                If Obj.IsUnique_RowCode(RowCode_.Trim, -1) = True _
                    AndAlso Obj.IsUnique_RowName(RowName_.Trim, -1) Then

                    ' Each inserted group gets a freshly generated unique identifier, not the one
                    ' from the source year.
                    UniqueIdentifierValue_ = Functions.Get_UniqueIdentifier.ToString

                    If Obj.Insert_(AC_Fix_AccountType_ID_, RowCode_, RowName_, RowDesc_, AC_Fix_AccountGroupType_ID_, UniqueIdentifierValue_) = False Then
                        HasError = True
                        ' Exit Try jumps straight to Finally, so Result stays False and every
                        ' insert made so far is rolled back.
                        Exit Try
                    End If

                End If

                ProgressBarItem1.Value = ProgressBarItem1.Value + 1
                Bar1.Refresh()
                My.Application.DoEvents()

            Next
            ' This is reached only when the loop finishes; an exception or failed insert leaves
            ' Result as False.
            Result = True

        Catch ex As Exception
            HasError = True
            MessageBox.Show(ex.Message)


        Finally
            If HasError = False Then
                tr.Commit()
            Else
                tr.Rollback()
            End If

            CN.Close()
            CN = Nothing
            tr = Nothing
            Obj = Nothing

            dt_from_other_financialyears = Nothing

            ProgressBarItem1.Visible = False
        End Try

        Return Result
    End Function

#End Region

#Region "Save Load settings"

    Private Sub LoadSettings()
        Try
            ' Restores the active-state combo from user settings. Any error here, including one
            ' from the grid styling, is swallowed, so the form still opens with default values.
            cboIsActive_AC_AccountGroup.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountGroup

            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As System.Exception

        End Try

    End Sub

    Private Sub SaveSettings()
        Try

            ' The combo index is saved on close and read back by LoadSettings the next time the
            ' form opens; save errors are ignored.
            Settings_cboIsActive.Default.cboIsActive_AC_AccountGroup = cboIsActive_AC_AccountGroup.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As System.Exception

        End Try
    End Sub

#End Region

#Region " Set Security "

    Private Sub SetUserAccess()

    End Sub

#End Region


End Class
