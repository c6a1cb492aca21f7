' Lists warehouse request headers (WH_RequestFromWarehouseH) in a grid, filtered by warehouse,
' requesting unit, requesting person, and either a date range or a document-number range. The
' search panels can add an extra WHERE fragment. Fill_Grid is the single refresh path: it reads
' every filter control and calls Select_All. It binds the result, rebuilds the report and chart
' tables, and reselects the row that was current before. Edit and view open
' WH_FrmNewRequestFromWarehouseH for the current row with this form as CalledForm_. Delete removes
' all selected rows inside one SQL transaction and refreshes only after a successful commit.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.PublicVariables

Public Class WH_FrmSelectRequestFromWarehouseH
    ''' <summary>
    ''' RowID of the row that was current before the last refresh, or -1 for none; Fill_Grid
    ''' searches for it after rebinding.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Last table returned by Select_All and bound to GridEX1; SetFastReportDataTable works on a
    ''' copy so the grid keeps its ID columns.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Selected person/person-type RowID passed to Select_All; -1 means nothing has been picked,
    ''' the same value the remove button restores.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_ As Long = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra SQL fragment passed as the last argument of Select_All; replaced whenever either
    ''' search panel runs a search.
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


#Region "ThisForm Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides an open search panel and only closes the form when the panel is already
    ''' hidden. Insert is caught but does nothing. F2 and F3 check the toolbar button's visibility,
    ''' so the keys cannot open a form whose button is hidden.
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

#Region "GridEX1 Events"
    ''' <summary>
    ''' Home and End jump only when the grid has rows, avoiding a move on an empty grid.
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
    ''' Double-click goes through the edit path, so it gets the same access and record-lock checks
    ''' as F2.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
#End Region

#Region "UcGridToolBar1 Events"
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Call DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' Toggles the floating search panel and brings it in front of the grid so it is not hidden
    ''' behind it.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
#End Region

#Region "ucWhere1 Events"
    ''' <summary>
    ''' Unlike ucWhere2 below, this search refreshes the grid without hiding any panel.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region "UcWhere2 Events"

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

    ''' <summary>
    ''' One handler for the checkbox and both options: everything is disabled first, then only the
    ''' pair matching the checked option is enabled, and only while the checkbox is on. Fill_Grid
    ''' applies the same conditions to choose the search mode.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDocNo.CheckedChanged, optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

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

    ''' <summary>
    ''' Opens the appendix list for the current grid row without a modal dialog and not maximized;
    ''' the three guards return when no valid row is current.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        If (GridEX1.RowCount = 0) Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If (GridEX1.CurrentRow.RowIndex < 0) Then Return

        Dim RowID As Long
        Dim DocNo As String

        ' RowID falls back to -1 and DocNo to an empty string when the cells hold no usable value.
        RowID = WelmeviaValidation.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        DocNo = WelmeviaValidation.GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")

        Dim frm As New GN_FrmSelectAppendix
        With frm
            frm.IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.WH_RequestFromWarehouseH
            .DocumentID_ = RowID
            .DocumentInfo_ = "ضمائم مربوط به درخواست کالا از انبار به شماره : " + DocNo
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Adds every row index to the selection; the button is disabled during the loop and re-enabled
    ''' in Finally even if an exception is raised, and exceptions are ignored.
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

    ''' <summary>
    ''' Shows the person picker modally, restricted to the Personel type; the ID and both text boxes
    ''' change only when the picker reports a selection. The Using block disposes the picker
    ''' afterwards.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Personel
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_ = .ReturnRowID
                    Dim objGN As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode.Text = objGN.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_)
                    txtGN_Person_ID_N.Text = objGN.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets the person filter to the -1 "none" state and clears its display fields; the grid is
    ''' not refreshed until the next search.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType.Click
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub

#Region "Methods"
    ''' <summary>
    ''' Order matters: the lookup filters and dates are set before the first Fill_Grid because it
    ''' reads their values. The toolbar's UniqName joins the form name and the user RowID, making it
    ''' per user. LoadSettings runs last, styling the grid after data is bound.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            WindowState = FormWindowState.Maximized
        End If

        Call Set_ucf_Properties_ucfWH_Warehouse()
        Call Set_ucf_Properties_ucfHO_OrganizationChart()

        With UcGridToolBar1
            .UniqName = Me.Name + CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' A predicate that is never true, passed to Select_All on the first fill until a search
        ' replaces it.
        WhereCondition_ = "and (0=1)"

        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Restricts the warehouse lookup to the current company; for company RowID 3 the clause is
    ''' "(GN_Company_ID = 3) " followed by a line break.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = CnString
            Dim str As String = ""
            str += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            .WhereClause = str
        End With

    End Sub

    ''' <summary>
    ''' Same company restriction as the warehouse lookup, applied to the organization-chart lookup.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        With ucfHO_OrganizationChart
            .ConnectionString = CnString
            Dim str As String = ""
            str += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            .WhereClause = str
        End With

    End Sub

    ''' <summary>
    ''' The current RowID is captured first, before rebinding replaces the rows. Both date and
    ''' document-number values are always passed; the Search mode tells Select_All which range
    ''' applies.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim obj_ As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH
        ' Document numbers are read with -1 as the fallback argument for empty or non-numeric
        ' text.
        Dim DocNo1 As Long = WelmeviaValidation.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Long = WelmeviaValidation.GetNumericValue(txtDocNo2.Text, -1)
        ' Search stays All while the checkbox is off, whatever option is checked; checkbox on with
        ' optDocNo checked gives DocNo, and with optFDate checked gives FDate.
        Dim Search As Enums.SearchDocs = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                Search = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                Search = Enums.SearchDocs.FDate
            End If
        End If

        dt_ = obj_.Select_All(ucfWH_Warehouse.ReturnId, _
                              ucfHO_OrganizationChart.ReturnId, _
                              GN_Person_GN_Fix_PersonType_ID_, _
                              UcFarsiDate1.Value, _
                              UcFarsiDate2.Value, _
                              DocNo1, _
                              DocNo2, _
                              Search, _
                              Me.WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Reselects the previously current record by RowID; if it was -1 or is no longer in the
        ' result, nothing matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If (GridEX1.RowCount < 0) Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If (GridEX1.CurrentRow.RowIndex < 0) Then Return
        current_RowID = WelmeviaValidation.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Copies the result, drops the internal ID, user-ID and unique-identifier columns, and sets
    ''' report captions. The same table feeds both report and chart. Every named column must exist
    ''' in the Select_All result, or Remove or Item fails.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dtreport As DataTable = dt_.Copy
        With dtreport.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("WH_Warehouse_ID")
            .Remove("HO_OrganizationChart_ID")
            .Remove("GN_Person_GN_Fix_PersonType_ID")

            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("WH_Warehouse_ID_N").Caption = "انبار"
            .Item("HO_OrganizationChart_ID_C").Caption = "کد واحد درخواست کننده"
            .Item("HO_OrganizationChart_ID_N").Caption = "نام واحد درخواست کننده"
            .Item("GN_Person_GN_Fix_PersonType_ID_C").Caption = "کد پرسنلی درخواست کننده"
            .Item("GN_Person_ID_N").Caption = "نام درخواست کننده"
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
        UcGridToolBar1.DataTableFastReport = dtreport
        UcGridToolBar1.DataTableChart = dtreport
        ' Parameters are rebuilt on each refresh, so the report header reflects the filters in
        ' effect for this fill.
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a one-row table describing the active filters for the report header: date columns are
    ''' filled only in date mode, number columns only in number mode, and otherwise left blank. With
    ''' the checkbox on but neither option checked, no row is added.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt_parameter As New DataTable
        Try
            With dt_parameter
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("WH_Warehouse_N")
                .Columns.Add("HO_OrganizationChart_ID_N")
                .Columns.Add("GN_Person_ID_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("WH_Warehouse_N").Caption = "نام انبار"
                .Columns("HO_OrganizationChart_ID_N").Caption = "واحد درخواست کننده"
                .Columns("GN_Person_ID_N").Caption = "درخواست کننده"

                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, _
                                  UcFarsiDate2.Value, _
                                  "", _
                                  "", _
                                  ucfWH_Warehouse.ReturnDesc, _
                                  ucfHO_OrganizationChart.ReturnDesc, _
                                  txtGN_Person_ID_N.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", _
                                  "", _
                                  txtDocNo1.Text, _
                                  txtDocNo2.Text, _
                                  ucfWH_Warehouse.ReturnDesc, _
                                  ucfHO_OrganizationChart.ReturnDesc, _
                                  txtGN_Person_ID_N.Text)
                    End If
                Else
                    .Rows.Add("", _
                              "", _
                              "", _
                              "", _
                              ucfWH_Warehouse.ReturnDesc, _
                              ucfHO_OrganizationChart.ReturnDesc, _
                              txtGN_Person_ID_N.Text)
                End If

            End With
        Catch ex As Exception

        End Try
        Return dt_parameter

    End Function


    ''' <summary>
    ''' The access check with code 56006 comes before the row guards, then the record-lock check on
    ''' the chosen RowID. Only if all pass is the edit form opened, non-modally.
    ''' </summary>
    Private Sub ShowEditForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(56006, True) Then
            Exit Sub
        End If
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If (GridEX1.CurrentRow.RowIndex < 0) Then Return

        Dim RowID As Long = WelmeviaValidation.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.WH_RequestFromWarehouseH, RowID, True) Then Return

        Dim frm As New WH_FrmNewRequestFromWarehouseH
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.uniEdit
            .RowID_ = RowID
            .Show()
        End With


    End Sub

    ''' <summary>
    ''' Viewing has no access or lock check, unlike editing; the RowID falls back to -1 when the
    ''' cell is unusable.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If (GridEX1.CurrentRow.RowIndex < 0) Then Return

        Dim frm As New WH_FrmNewRequestFromWarehouseH
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.uniView
            .RowID_ = WelmeviaValidation.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Checks run in order: access code 57006, CanDelete, a non-empty selection, then user
    ''' confirmation. All deletions share one transaction. Example: with 5 selected rows and the
    ''' third Delete_ returning False, the grid moves to that row and Exit Try skips Commit.
    ''' CountDeleted is 2, but nothing is committed or refreshed.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim CountAll As Integer = GridEX1.SelectedItems.Count
        Dim CountDeleted As Integer = 0
        Dim RowID As Long

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(57006, True) Then
            Exit Sub
        End If

        If Not General.GN_Validation.CanDelete(True) Then Return

        If CountAll = 0 Then Return

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Return

        Dim IsFlag As Boolean = False

        Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim tr As SqlClient.SqlTransaction
        Dim obj_ As ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH
        With ProgressBarItem1
            .Visible = True
            .Maximum = CountAll
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            ' The transaction and connection are handed to the data-layer object so every Delete_
            ' call runs in the same transaction.
            tr = cn.BeginTransaction
            obj_ = New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH(tr, cn)
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                RowID = WelmeviaValidation.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
                Dim _ok As Boolean = obj_.Delete_(WelmeviaValidation.GetNumericValue((RowID), -1))
                If _ok Then
                    CountDeleted += 1
                Else
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during a long loop.
                My.Application.DoEvents()
            Next

            ' Reached only when every selected row was deleted; IsFlag marks success for the code
            ' after the Try block.
            tr.Commit()
            IsFlag = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try
        ' Closing outside the Try block runs after Exit Try and after an exception too; closing a
        ' SqlConnection with an uncommitted transaction rolls it back.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        ' The grid refreshes and the count is shown only after a commit; every other outcome shows
        ' the error collected in Err_.
        If IsFlag Then
            If (CountDeleted > 0) Then
                Call Fill_Grid()
                Msg.Info("تعداد " + CountDeleted.ToString + " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Applies the shared grid style; a styling failure is ignored so the form still opens.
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

    Private Sub SetUserAccess()

    End Sub
#End Region


End Class
