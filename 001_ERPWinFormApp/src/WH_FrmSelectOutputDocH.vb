' Lists warehouse output document headers for searching and selecting, and lets the user open,
' edit, delete or attach files to them. Fill_Grid loads rows from WH_OutputDocH.Select_All,
' filtered by warehouse, document type, a date or number range and an extra where condition. It
' binds the rows to GridEX1 and gives a trimmed, captioned copy plus a one-row filter table to the
' toolbar for reports and charts. The fields shared across methods are dt_ (the last result),
' WhereCondition_ (written by either where builder) and current_RowID (which keeps the user's row
' selected across reloads). At load the condition matches nothing, so the grid stays empty until
' the first search.
Imports System.Data
Imports System.Math
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Imports ERP_Common

Public Class WH_FrmSelectOutputDocH

    ''' <summary>
    ''' RowID of the row that was current just before the latest reload, or -1 when there was none;
    ''' Fill_Grid fills it through Set_current_RowID and then searches for it in the rebound grid.
    ''' </summary>
    Dim current_RowID As Long = -1

    ''' <summary>
    ''' Holds the last Select_All result bound to the grid; SetFastReportDataTable works on a copy,
    ''' so removing report columns does not touch the grid's data.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Read only inside FormLoadEvents, so it has to be set before the form is shown to have any
    ''' effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra filter text passed as-is to Select_All; each search from either where builder replaces
    ''' it entirely.
    ''' </summary>
    Dim WhereCondition_ As String

#Region "Events - Properties"

#Region "Properties"
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not reload the grid, and FormLoadEvents overwrites it with the
    ''' match-nothing condition, so a value set before Show is lost.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region "Form Events"
    ''' <summary>
    ''' SaveSettings currently holds only an empty Try block, so closing stores nothing.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape works in two steps: the first press hides the floating where builder and a later
    ''' press closes the form. F2 and F3 act only when the matching toolbar button is visible, so
    ''' the keyboard follows the same visibility rules as the buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                'اگر ثبت بین بازه ای باز بود آن را ببند
                'و گرنه فرمی جاری را ببند
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert

            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub

#End Region

#Region "Grid Events"

    ''' <summary>
    ''' The RowCount check stops MoveFirst and MoveLast from running on an empty grid.
    ''' </summary>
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

    ''' <summary>
    ''' Double-click goes through the edit path, so it passes the same access, CanEdit and lock
    ''' checks as F2 and the Edit button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
#End Region

#Region "UcGridToolBar1 Events"

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' Toggles the floating where builder; BringToFront keeps it above the grid when it is shown.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhereBuilder Events"

    ''' <summary>
    ''' The embedded builder's clause replaces the previous condition and reloads at once; the
    ''' floating builder below does the same and then hides itself.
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

#Region "ucwhere Options Events"

    ''' <summary>
    ''' One handler serves both option buttons and the checkbox. It first disables every range
    ''' input, then enables only the date pair or the number pair for the selected option. If the
    ''' checkbox is unchecked, everything stays disabled, which matches Fill_Grid ignoring both
    ''' ranges in that case.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                        optFDate.CheckedChanged, _
                                                                        optDocNo.CheckedChanged, _
                                                                        chkFilter_FDateOrDocNo.CheckedChanged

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
#End Region

#Region "ButtonItems Events"

    ''' <summary>
    ''' The guards require a real current data row. The appendix form is opened non-modally with the
    ''' document's RowID, or -1 if the cell cannot be read as a number. Its caption text includes
    ''' the document number, which is empty when the cell holds no value.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim DocNo As String
        Dim SelectedRowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        DocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")


        Dim frm_ = New GN_FrmSelectAppendix
        With frm_
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.WH_OutputDocH
            .DocumentID_ = SelectedRowID
            .DocumentInfo_ = "ضمائم مربوط به حواله انبار به شماره : " & DocNo
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Adds every row index to the grid selection. Any exception is swallowed, and Finally
    ''' re-enables the button whether the loop finishes or not.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False

            For i = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next

        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
#End Region

#End Region

#Region "Procedures"

#Region "FormLoadEvents"
    ''' <summary>
    ''' Order matters here. The lookups and toolbar are configured first. The condition is set to
    ''' match nothing and both dates default to today. Fill_Grid then binds an empty result with the
    ''' right columns. Only after that are the user controls loaded, access applied and the grid
    ''' style set.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfWH_Fix_OutputDocHType()

        With UcGridToolBar1
            ' The toolbar's unique name joins the form name with the current user's RowID, so that
            ' key differs per user, while the report key is the form name alone and is shared.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        WhereCondition_ = "and (0=1)"  'براي آنکه در حالت اوليه هيچ ردفي نمايش داده نشود

        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        Fill_Grid()

        'اين تابع بايد در انتها اجرا شود
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Limits the warehouse lookup to rows of the current company through GN_Company_ID.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        Dim Where As String
        With ucfWH_Warehouse

            .ConnectionString = PublicVariables.CnString

            'Where Part
            Where = ""
            Where &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            'Set ucfWH_Warehouse
            .WhereClause = Where
        End With

    End Sub


    ''' <summary>
    ''' The document type lookup gets an empty where clause, so it adds no restriction of its own.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Fix_OutputDocHType()
        Dim Where As String
        With ucfWH_Fix_OutputDocHType
            .ConnectionString = PublicVariables.CnString

            'Where Part
            Where = ""

            'Set ucfWH_Fix_OutputDocHType
            .WhereClause = Where
        End With

    End Sub

#End Region

#Region "SearchGrid"
    ''' <summary>
    ''' Document numbers that are not numeric become -1; for example, "120" and "abc" give 120 and
    ''' -1. The search mode stays FDate_DocNo unless the range checkbox is checked and one option is
    ''' selected; then it becomes DocNo or FDate. The lookup ids are converted with CLng and CInt
    ''' before Select_All. After rebinding, the report tables are refreshed and the grid searches
    ''' the RowID column for current_RowID so the previous row becomes current again.
    ''' </summary>
    Sub Fill_Grid()

        Set_current_RowID()

        Dim DocSearchFieldType As Enums.SearchDocs
        Dim Inner_DocNo_1, Inner_DocNo_2 As Long
        Dim Obj As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH


        Inner_DocNo_1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Inner_DocNo_2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        DocSearchFieldType = Enums.SearchDocs.FDate_DocNo
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                DocSearchFieldType = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                DocSearchFieldType = Enums.SearchDocs.FDate
            End If
        End If

        '-------------------
        dt_ = Obj.Select_All(CLng(ucfWH_Warehouse.ReturnId), _
                             CInt(ucfWH_Fix_OutputDocHType.ReturnId), _
                             UcFarsiDate1.Value, _
                             UcFarsiDate2.Value, _
                             Inner_DocNo_1, _
                             Inner_DocNo_2, _
                             DocSearchFieldType, _
                             WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' عبارت از اول صفحه نمایش داده شود Find_current است. در غیر اینصورت Find غیر از encrypttext اگر رشته مورد جستجو در ستوني از grid باشد که نوع آن
        ' در این ستون دارای فیلتر خواهد شد و در نتیجه هیچ رکوردی نمایش داده نخواهد شد Text در آن صورت نوع فیلتر در ستون مربوطه به property واقع شده باشد
        ' که عبارت از یک کد است Janus مگر آنکه متن جستجوی مورد نظر کاربر با رمزنگاری شده در

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub


    ''' <summary>
    ''' current_RowID is reset to -1 first, so every early exit leaves -1. This covers a missing
    ''' current row and a negative RowIndex, such as the new-row or a group row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' These column names must match what Select_All returns, because Remove or Item on a missing
    ''' name throws. Id, lock, inserting and updating user-id and unique-identifier columns are
    ''' dropped, and readable columns get captions. The same table is then given to both the report
    ''' and the chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()

        '==================================================
        '---Set FastReport
        '==================================================
        Dim dt As DataTable = dt_.Copy
        With dt.Columns

            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("WH_Fix_OutputDocHType_ID")
            .Remove("WH_Warehouse_ID")
            .Remove("WH_StockClerk_ID")
            .Remove("GN_Person_ID")
            .Remove("IsLocked")

            'Column_Captions
            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("WH_Fix_OutputDocHType_ID_N").Caption = "نوع حواله"
            .Item("WH_Warehouse_ID_N").Caption = "انبار"
            .Item("WH_StockClerk_ID_N").Caption = "انباردار"
            .Item("GN_Person_ID_C").Caption = "کد تحویل دهنده"
            .Item("GN_Person_ID_N").Caption = "نام تحویل دهنده"
            .Item("Sum_TotalPrice").Caption = "جمع مبلغ"
            .Item("Count_DocD").Caption = "تعداد اقلام"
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
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a single row describing the active filter. The date pair or the number pair is filled
    ''' depending on the option, and the unused pair stays blank. If the checkbox is checked but
    ''' neither option is selected, no row is added. Any exception is swallowed and the table is
    ''' returned as built so far.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")

                .Columns.Add("WH_Warehouse_N")
                .Columns.Add("WH_Fix_OutputDocHType_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("WH_Warehouse_N").Caption = "نام انبار"
                .Columns("WH_Fix_OutputDocHType_N").Caption = "نوع حواله"

                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", ucfWH_Warehouse.ReturnDesc, ucfWH_Fix_OutputDocHType.ReturnDesc)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, ucfWH_Warehouse.ReturnDesc, ucfWH_Fix_OutputDocHType.ReturnDesc)
                    End If
                Else
                    .Rows.Add("", "", "", "", ucfWH_Warehouse.ReturnDesc, ucfWH_Fix_OutputDocHType.ReturnDesc)
                End If
            End With
        Catch ex As Exception
        End Try
        Return dt
    End Function
#End Region

#Region "Edit & View"

    ''' <summary>
    ''' Checks run in order: permission code, a real current row, CanEdit on the record, then the
    ''' record lock. The first failing check ends the method. The edit form opens non-modally and
    ''' gets this form as CalledForm_.
    ''' </summary>
    Private Sub ShowEditForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(56005, True) Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim SelectedRowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim Obj As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
        If Not Obj.CanEdit(SelectedRowID, True) Then Exit Sub
        If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.WH_OutputDocH, SelectedRowID, True) Then Exit Sub

        Dim frm = New WH_FrmNewOutputDocH
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = SelectedRowID
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Unlike editing, viewing checks no permission, CanEdit or lock; the RowID falls back to -1 if
    ''' the cell is not numeric.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm = New WH_FrmNewOutputDocH
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With

    End Sub

#End Region

#Region "Delete"

    ''' <summary>
    ''' Deletion runs in two passes. First every selected row is checked with CanDelete before
    ''' anything is removed; the first refusal moves the grid to that row and stops with nothing
    ''' deleted. After confirmation, all deletes run in one transaction.
    ''' </summary>
    Private Sub DeleteRecord()

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(57005, True) Then Exit Sub
        If Not General.GN_Validation.CanDelete(True) Then Exit Sub

        Dim i As Int64
        For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            i = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)
            Dim Obj = New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
            If Not Obj.CanDelete(i, True) Then
                GridEX1.MoveTo(item.GetRow)
                Exit Sub
            End If
        Next


        ' i is reused here as the selection count, and it also sets the progress bar maximum.
        i = GridEX1.SelectedItems.Count
        If i = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim IsSucceed As Boolean = False
        ' Clearing first ensures MsgErr reports only an error from this run.
        PublicVariables.Err_.ClearErr()

        ' Every Delete_ call shares this connection and transaction through the WH_OutputDocH
        ' constructor.
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim DeletedCounts As Integer = 0
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = i
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            Dim Scope As SqlTransaction = cn.BeginTransaction

            Dim Obj = New ERP_DatabaseLayer.Warehouse.WH_OutputDocH(Scope, cn)

            Dim SelectedRowID As Int64

            For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems


                SelectedRowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)

                ' When a delete fails, the jump to DEL_Exit skips Commit, and closing the
                ' connection with the transaction still open discards the deletes already made in
                ' this loop; IsSucceed stays False.
                If Obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedRowID, -1)) Then
                    DeletedCounts += 1
                Else
                    'اگر یکي از ردیفها حذف نشود باقي ردیف ها نیز حذف نخواهند شد
                    GridEX1.MoveTo(item.GetRow)
                    GoTo DEL_Exit
                End If
                ' DoEvents lets the progress bar repaint while the loop runs on the UI thread.
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()

            Next

            ' Commit is reached only after every selected row has been deleted.
            Scope.Commit()
            IsSucceed = True

        Catch ex As Exception
            ' The message is kept for MsgErr below, and IsSucceed stays False, so the grid is not
            ' reloaded.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
' Both the normal path and a failed delete arrive here. The connection is closed, and then either
' the reload and count message are shown or the stored error.
DEL_Exit:
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If IsSucceed Then
            If DeletedCounts > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & DeletedCounts.ToString & " رکورد حذف گردید ")
            End If

        Else
            PublicVariables.Err_.MsgErr()

        End If
        Me.ProgressBarItem1.Visible = False

    End Sub
#End Region

#Region "SaveSettings & LoadSettings"

    ''' <summary>
    ''' Applies the shared grid style; any failure is ignored so loading continues.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "SetUserAccess"

    Private Sub SetUserAccess()
    End Sub

#End Region

#End Region


End Class
