' Lists warehouse input document headers in a grid, filtered by warehouse, the two input-type
' lookups, a date or document-number range and a free where fragment from the search panels, and
' opens them for editing, viewing, appendices or batch deletion. Fill_Grid is the hub: it saves
' the current RowID, queries WH_InputDocH.Select_All into dt_, rebinds the grid, rebuilds the
' report tables from dt_ and then reselects the saved row. FormLoadEvents must configure the
' lookup controls before its first Fill_Grid, because Fill_Grid reads their ReturnId values.
' DeleteRecord checks every selected row first, then deletes them all inside one SQL transaction.
Imports System.Data.SqlClient
Imports System.Windows.Forms.ComboBox
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_DatabaseLayer.General.Functions
Public Class WH_FrmSelectInputDocH
    ''' <summary>
    ''' RowID of the grid's current row, captured before a refill so the same record can be found
    ''' again afterwards; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long = -1

    ''' <summary>
    ''' Last result of Select_All; bound to the grid and copied for reports, so it always mirrors
    ''' what the grid shows.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Defaults to True; a caller can set it to False before the form loads to keep the normal
    ''' window size.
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
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating search panel if it is open, and only a later Escape
        ' closes the form. F2 and F3 act only while the matching toolbar button is visible, so
        ' keyboard shortcuts follow the same visibility as the buttons.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                    Exit Sub
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then
                    Call UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    Call UcGridToolBar1_View_Click()
                End If
        End Select

    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Home and End are checked against RowCount so an empty grid is never asked to
                ' move.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through the edit path, so it gets the same access, CanEdit and lock
        ' checks as the toolbar button.
        Call UcGridToolBar1_Edit_Click()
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
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Both search panels replace the stored where fragment and refill; only ucWhere2, the
        ' floating panel, hides itself afterwards.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Shared by both option buttons and the filter checkbox: every range input is disabled first,
    ''' then only the pair for the chosen option is enabled, and only while the checkbox is ticked,
    ''' so unticking disables both pairs.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then

            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()

        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then

            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()

        End If

    End Sub

    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' Needs a real current row; the document number is only used to label the appendix window.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim docNo As String
        Dim frm As GN_FrmSelectAppendix
        Dim RowId As Long
        RowId = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        docNo = GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")

        frm = New GN_FrmSelectAppendix
        With frm
            .IsShowMaximized = False
            ' The appendix form is tied to this record by its type code plus the header's RowID.
            .GN_Fix_AppendixType_ID_ = GN_Fix_AppendixType.WH_InputDocH
            .DocumentID_ = RowId
            .DocumentInfo_ = "ضمائم مربوط به رسید انبار به شماره : " & docNo
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Adds every row index to the selection; the button is disabled during the loop and
            ' re-enabled in Finally even if adding throws.
            For r As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(r)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

#Region "Form Functions"
    Private Sub FormLoadEvents()
        ' Lookups are configured before the first Fill_Grid because Fill_Grid reads their ReturnId
        ' values.
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Call Set_ucf_Properties_ucfWH_Warehouse()
        Call Set_ucf_Properties_ucfWH_Fix_InputDocHType()
        Call Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()

        With UcGridToolBar1
            ' The toolbar key combines the form name with the current user's RowID, giving each
            ' user a separate key on this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' This fragment is always false, so the first grid load is expected to be empty until a
        ' search panel supplies a real condition.
        WhereCondition_ = "and (0=1)"
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ' Fill_Grid runs before the search panels and toolbar are loaded and before LoadSettings
        ' styles the grid.
        Call Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        Call SetUserAccess()
        Call LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString
            Dim strWhereClause As String = ""
            ' Restricts the warehouse lookup to the current company; the two type lookups below
            ' get an empty clause.
            strWhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = strWhereClause

        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType()
        With ucfWH_Fix_InputDocHType
            .ConnectionString = PublicVariables.CnString
            Dim strWhereClause As String = ""
            .WhereClause = strWhereClause

        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()
        With ucfWH_Fix_InputDocHType_2
            .ConnectionString = PublicVariables.CnString
            Dim strWhereClause As String = ""
            .WhereClause = strWhereClause

        End With
    End Sub

    ''' <summary>
    ''' Declared without Private, so it is Public and callable from other forms.
    ''' </summary>
    Sub Fill_Grid()
        Call Set_current_RowID()

        Dim obj As New ERP_DatabaseLayer.Warehouse.WH_InputDocH

        Dim FDocNo1, FDocNo2 As Long
        ' Non-numeric or empty document numbers become -1.
        FDocNo1 = GetNumericValue(txtDocNo1.Text, -1)
        FDocNo2 = GetNumericValue(txtDocNo2.Text, -1)

        ' The search mode stays All unless the checkbox is ticked and an option is chosen; with
        ' the checkbox ticked but neither option checked, it is still All.
        Dim SearchDocs_ As SearchDocs = SearchDocs.All

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs_ = SearchDocs.ByDocNo
            ElseIf optFDate.Checked Then
                SearchDocs_ = SearchDocs.ByFDate
            End If
        End If

        dt_ = obj.Select_All(CLng(ucfWH_Warehouse.ReturnId), CInt(ucfWH_Fix_InputDocHType.ReturnId), CInt(ucfWH_Fix_InputDocHType_2.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, FDocNo1, FDocNo2, SearchDocs_, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()
        ' Reselects the row saved by Set_current_RowID; for example, if RowID 42 was current and
        ' is still in the result, the grid moves back to it, and if it was deleted or filtered
        ' out, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first so any early exit leaves -1, which Find will not match to a real record.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so the grid's own dt_ keeps the ID columns that RowID lookups and Find
        ' depend on. Every column named below must exist in the Select_All result:
        ' DataColumnCollection.Remove throws on an unknown name, and Item returns Nothing, so
        ' setting Caption then fails.
        Dim dt1 As DataTable = dt_.Copy

        With dt1.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("WH_Fix_InputDocHType_ID")
            .Remove("WH_Fix_InputDocHType_2_ID")
            .Remove("WH_Warehouse_ID")
            .Remove("WH_StockClerk_ID")
            .Remove("GN_Person_ID")
            .Remove("IsLocked")
            .Remove("AutoDocID")
            .Remove("WH_Warehouse_ID_From")
            .Remove("IsAutomatic")


            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("WH_Fix_InputDocHType_ID_N").Caption = "نوع رسید"
            .Item("WH_Fix_InputDocHType_2_ID_N").Caption = "نحوه تحویل"
            .Item("WH_Warehouse_ID_N").Caption = "انبار"
            .Item("WH_StockClerk_ID_N").Caption = "انباردار"
            .Item("GN_Person_ID_C").Caption = "کد تحویل گیرنده"
            .Item("GN_Person_ID_N").Caption = "نام تحویل گیرنده"
            .Item("Sum_TotalPrice").Caption = "جمع مبلغ"
            .Item("Count_DocD").Caption = "تعداد اقلام"
            .Item("RowDesc").Caption = "توضیحات"
            '-----------------------------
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

        ' The same trimmed table feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt1
        UcGridToolBar1.DataTableChart = dt1

        ' Parameter table is rebuilt on every refill so the report header matches the filters used
        ' for this result.
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("WH_Warehouse_N")
                .Columns.Add("WH_Fix_InputDocHType_N")
                .Columns.Add("WH_Fix_InputDocHType_2_N")
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("WH_Warehouse_N").Caption = "نام انبار"
                .Columns("WH_Fix_InputDocHType_N").Caption = "نوع رسید"
                .Columns("WH_Fix_InputDocHType_2_N").Caption = "نحوه تحویل"

                ' Adds one row whose range values are blank unless the matching filter mode is
                ' active; if the checkbox is ticked with no option checked, no row is added. Any
                ' exception is swallowed and the table built so far is returned.
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", ucfWH_Warehouse.ReturnDesc, ucfWH_Fix_InputDocHType.ReturnDesc, ucfWH_Fix_InputDocHType_2.ReturnDesc)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, ucfWH_Warehouse.ReturnDesc, ucfWH_Fix_InputDocHType.ReturnDesc, ucfWH_Fix_InputDocHType_2.ReturnDesc)
                    End If
                Else
                    .Rows.Add("", "", "", "", ucfWH_Warehouse.ReturnDesc, ucfWH_Fix_InputDocHType.ReturnDesc, ucfWH_Fix_InputDocHType_2.ReturnDesc)
                End If
            End With
        Catch ex As Exception

        End Try

        Return dt
    End Function

    Private Sub ShowEditForm()
        ' Edit requires permission 56004, then the record-level CanEdit check, then a lock check,
        ' and stops silently at the first refusal.
        If Not IsAccess(56004, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_ As Long = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim objInputDocH As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
        If Not objInputDocH.CanEdit(RowID_, True) Then Exit Sub
        If IsLocked(GN_Fix_LockedRecordsType.WH_InputDocH, RowID_, True) Then Exit Sub

        Dim frm As New WH_FrmNewInputDocH
        With frm
            ' The edit form opens non-modally with this form as its caller.
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.EditMode
            .RowID_ = RowID_
            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        ' Viewing has no permission, CanEdit or lock check, only a current-row check.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New WH_FrmNewInputDocH
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ViewMode
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        ' Permission 57004 plus the general CanDelete check come before any per-row validation.
        If Not IsAccess(57004, True) Then Exit Sub
        If Not General.GN_Validation.CanDelete(True) Then Exit Sub

        ' Pre-check pass: the first selected row that fails CanDelete becomes the current row and
        ' the whole operation stops before anything is deleted.
        For Each SelectRow As GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID_ As Long = GetNumericValue(SelectRow.GetRow().Cells("RowID").Value, -1)

            Dim objInputDocH As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
            If Not objInputDocH.CanDelete(RowID_, True) Then
                GridEX1.MoveTo(SelectRow.GetRow)
                Exit Sub
            End If
        Next

        Dim SelectedCount As Integer
        SelectedCount = GridEX1.SelectedItems.Count
        ' Zero selected rows ends here before the confirmation prompt.
        If SelectedCount = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim Result As Boolean
        Dim DeleteCounter As Integer

        Result = False
        ' Error state is cleared so MsgErr later reports only this batch.
        PublicVariables.Err_.ClearErr()

        Dim con As SqlClient.SqlConnection = New SqlConnection(CnString)
        DeleteCounter = 0


        With ProgressBarItem1
            .Visible = True
            ' The bar has one step per selected row and advances only after a successful delete.
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            con.Open()
            Dim tr As SqlTransaction
            tr = con.BeginTransaction
            ' All deletes share one transaction, so a batch either commits as a whole or not at
            ' all.
            Dim dl As New ERP_DatabaseLayer.Warehouse.WH_InputDocH(tr, con)
            For Each SelectRow As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Long = GetNumericValue(SelectRow.GetRow().Cells("RowID").Value, -1)

                Dim DelResult As Boolean
                DelResult = dl.Delete_(GetNumericValue(RowID_, -1))

                ' A failed delete moves the grid to that row and leaves the Try without Commit, so
                ' Result stays False; closing the connection with the transaction uncommitted
                ' makes SQL Server roll it back. For example, with three rows where the second
                ' fails, DeleteCounter is 1 but nothing is kept.
                If DelResult Then
                    DeleteCounter = DeleteCounter + 1
                Else
                    GridEX1.MoveTo(SelectRow.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents keeps the progress bar repainting during a long batch.
                My.Application.DoEvents()
            Next
            tr.Commit()
            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' Closing here runs on every path, including after an exception or a skipped Commit.
        If Not con Is Nothing Then If con.State = ConnectionState.Open Then con.Close()

        If Result = True Then
            ' The grid is refilled and the count reported only after a committed batch; errors
            ' from either the loop or an exception are shown through MsgErr.
            If DeleteCounter > 0 Then
                Call Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeleteCounter.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub LoadSettings()
        Try
            ' Grid styling failures are ignored so the form still opens.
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
#End Region
End Class
