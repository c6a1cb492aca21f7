' Lists order-to-buy header records in a Janus grid and lets the user filter them, open one for
' viewing or editing, attach appendices and delete the selected rows. Fill_Grid is the single
' reload path: it passes the vendor selection, the date or document-number range and
' WhereCondition_ to PR_OrderToBuyH.Select_All, binds the result, gives the toolbar a captioned
' copy for reports and charts, and reselects the row that was current before. The search panels,
' the vendor picker and a successful delete all change that filter state or the data and then call
' Fill_Grid. Deleting all selected rows runs inside one SQL transaction.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data
Imports System.Windows.Forms
Imports ERP_Common
Imports ERP_DatabaseLayer

Public Class PR_FrmSelectOrderToBuyH

    ''' <summary>
    ''' RowID of the grid row that was current before the last reload, captured by Set_current_RowID
    ''' so Fill_Grid can return to the same record; -1 when there was none.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Result of the last Select_All, bound to GridEX1 and copied for reporting; it is replaced on
    ''' every Fill_Grid call.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Row id of the vendor chosen in the picker, passed as the first filter argument to
    ''' Select_All; it holds -1 until a vendor is picked and again after the remove button is
    ''' pressed.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra SQL condition text passed to Select_All; FormLoadEvents seeds it with "and (1=1)" and
    ''' each search panel overwrites it.
    ''' </summary>
    Dim WhereCondition_ As String

    ''' <summary>
    ''' آیا موقعی نمایش پنجره حتما ماکسیمم باشد ؟
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IsShowMaximized As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' عبارت شرط دلخواه
    ''' </summary>
    ''' <remarks></remarks>
    Public Property WhereCondition As String
        Get
            Return WhereCondition_
        End Get
        Set(value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region "Form Events"


    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape works in two steps when the floating search panel is open: the first press only
        ' hides ucWhere2, and a second press closes the form. F2 and F3 follow the toolbar, so a
        ' hidden edit or view button also disables its shortcut.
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

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' Home and End are guarded by RowCount so that MoveFirst and MoveLast are never called
            ' on an empty grid.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-clicking goes through the same path as the toolbar edit button, so the access and
        ' lock checks in ShowEditForm still apply.
        UcGridToolBar1_Edit_Click()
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
        ' Toggling rather than always showing lets the search button both open and close the
        ' floating panel; BringToFront keeps it above the grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' Both search panels replace the whole condition instead of adding to it, so only the most
    ''' recent search is in effect after the reload.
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

    ''' <summary>
    ''' One handler serves the checkbox and both option buttons. Everything is disabled first, and
    ''' one group is re-enabled only when the checkbox is ticked, so unticking the checkbox leaves
    ''' both the date and the number inputs disabled whichever option is selected.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged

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

    Private Sub btnGN_Appendix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' Three guards make sure there is a real current data row before its RowID and DocNo cells
        ' are read.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim PR_OrderToBuyH_RowID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim PR_OrderToBuyH_DocNo As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")

        ' The appendix form is shown non-modally for this document row id, and the caption text
        ' includes the DocNo so the user can tell which order it belongs to.
        With New GN_FrmSelectAppendix
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = 8
            .DocumentID_ = PR_OrderToBuyH_RowID
            .DocumentInfo_ = "ضمائم مربوط به دستور خرید به شماره : " & PR_OrderToBuyH_DocNo
            .Show()
            .Focus()

        End With

    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled while the loop runs and re-enabled in Finally, so it comes
            ' back even if adding an index throws; any such exception is swallowed.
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
    ''' Picks a vendor in a modal dialog. Only when the dialog reports a selection are the id and
    ''' both display boxes updated; the boxes later feed ReportParameters. The grid is not reloaded
    ''' here, so the new vendor filter takes effect on the next search.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            With New GN_FrmReturnPerson_PersonType
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then

                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID

                    Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)

                End If

                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(sender As System.Object, e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' Resets the vendor filter to the same -1 the field starts with and clears both display
        ' boxes.
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""

    End Sub
#End Region

#Region "FormLoadEvents"

    Private Sub FormLoadEvents()

        ' UniqName adds the current user's RowID to the form name, so the toolbar is keyed per
        ' user, while UniqNameReport uses only the form name.
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' The default condition is a tautology that begins with "and", which suggests Select_All
        ' appends the text after its own condition; a custom condition would likely need the same
        ' leading "and".
        WhereCondition_ = "and (1=1)"
        ' Both date boxes start on today's date, so switching on the date filter without editing
        ' it shows only today's orders.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        ' The grid is filled before the search panels, the toolbar and the grid style are loaded,
        ' so the first query runs with the defaults set just above.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()

    End Sub

#End Region

#Region "Fill_Grid"

    Public Sub Fill_Grid()

        ' The current RowID has to be read before DataSource is replaced, because the new binding
        ' resets the current row; the Find at the end uses it to move back to the same record if
        ' it is still in the result.
        Set_current_RowID()

        Dim DL As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH
        ' Document numbers that are empty or not numeric are read with -1 as the default.
        Dim DocNo1 As Long = WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Long = WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' The search mode is None unless the filter checkbox is ticked; ticked with Document No
        ' selected gives DocNo, and ticked with Date selected gives FDate. The range values are
        ' passed in every case, and the mode tells Select_All which range to use.
        Dim SearchDocs_ As Enums.SearchDocs = Enums.SearchDocs.None
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs_ = Enums.SearchDocs.DocNo

            ElseIf optFDate.Checked Then
                SearchDocs_ = Enums.SearchDocs.FDate
            End If
        End If

        dt_ = DL.Select_All( _
              GN_Person_GN_Fix_PersonType_ID_Vendor_ _
              , UcFarsiDate1.Value, UcFarsiDate2.Value _
              , DocNo1 _
              , DocNo2 _
              , SearchDocs_ _
              , WhereCondition_ _
              )

        GridEX1.DataSource = dt_

        ' Report data is rebuilt on every reload, so printing and charts always match the rows
        ' currently in the grid.
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

#Region "Set_current_RowID And Restore_current_RowID"

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
#End Region
#End Region

#Region "SetFastReportDataTable"
    ''' <summary>
    ''' Works on a copy so that removing columns and changing captions does not affect the table
    ''' bound to the grid. Every column named here must exist in the Select_All result: Remove
    ''' throws an ArgumentException for a missing name, and Item returns Nothing, which makes
    ''' setting Caption fail.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        'انتخاب کلیه فیلد های مورد نظر برای چاپ. از ایجاد فیلدهای تکراری
        'در گزارش جلوگیری شود.
        Dim dt_print As DataTable = dt_.Copy
        With dt_print.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Vendor")

            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("Conditions").Caption = "شرایط"

            .Item("CountDetail").Caption = "تعداد اقلام"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
            .Item("GN_Person_ID_Vendor_N").Caption = "نام فروشنده"
            .Item("SumItemTot").Caption = "جمع مبلغ کالاهای فاکتور"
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
        ' The report and the chart share the same trimmed table instance.
        UcGridToolBar1.DataTableFastReport = dt_print

        UcGridToolBar1.DataTableChart = dt_print

        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub

    ''' <summary>
    ''' Builds a one-row table that describes the active filter for the report header. Only the
    ''' fields of the active mode are filled. For example, with the filter ticked, Document No
    ''' selected and a range of 100 to 200, the row is "", "", "100", "200", followed by the vendor
    ''' code and name; with the filter unticked, only the vendor fields have values.
    ''' </summary>
    Private Function ReportParameters() As DataTable

        Dim dt_Param As New DataTable
        Try
            With dt_Param
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")

                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_C")
                .Columns.Add("GN_Person_ID_Vendor_N")


                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"

                .Columns("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
                .Columns("GN_Person_ID_Vendor_N").Caption = "نام فروشنده"


                If chkFilter_FDateOrDocNo.Checked Then

                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value _
                                  , "" _
                                  , "" _
                                  , txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text _
                                  , txtGN_Person_ID_N_Vendor.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("" _
                                  , "" _
                                  , txtDocNo1.Text _
                                  , txtDocNo2.Text _
                                  , txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text _
                                  , txtGN_Person_ID_N_Vendor.Text)
                    End If
                Else
                    .Rows.Add("" _
                              , "" _
                              , "" _
                              , "" _
                              , txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text _
                              , txtGN_Person_ID_N_Vendor.Text)

                End If

            End With

        Catch ex As Exception

        End Try
        Return dt_Param

    End Function

#End Region

#Region "Show___Form"

    Private Sub ShowEditForm()

        ' The access check runs before any grid check, so a user without permission is refused
        ' even when the grid is empty.
        If Not ERP_DatabaseLayer.General.Functions. _
                                            IsAccess(60012, True) Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim RowID_ As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        ' A record reported as locked is not opened for editing; viewing in ShowViewForm skips
        ' both this check and the access check.
        If ERP_DatabaseLayer.General.Functions. _
                IsLocked(Enums.GN_Fix_LockedRecordsType.PR_OrderToBuyH, RowID_, True) Then Exit Sub

        With New PR_FrmNewOrderToBuyH
            ' Passing Me as the caller gives the edit form a reference back to this list, whose
            ' public Fill_Grid can then reload it.
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = RowID_
            .Show()
        End With

    End Sub

    Private Sub ShowViewForm()

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        With New PR_FrmNewOrderToBuyH
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With

    End Sub

#End Region

#Region "Delete"

    Private Sub DeleteRecord()

        If Not ERP_DatabaseLayer.General.Functions. _
                                    IsAccess(61012, True) Then Exit Sub

        ' Deletion needs the access check, the CanDelete check, at least one selected row and the
        ' user's confirmation, in that order, before any connection is opened.
        If Not General.GN_Validation.CanDelete(True) Then Exit Sub

        Dim SelectedItemsCount As Integer = GridEX1.SelectedItems.Count

        If SelectedItemsCount = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = Microsoft.VisualBasic.MsgBoxResult.No Then Exit Sub

        Dim _tSt As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SelectCounts As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            Cn.Open()
            ' Every delete uses the same transaction. A failed Delete_ moves the grid to that row
            ' and leaves with Exit Try before Commit, and the Finally block closes the connection,
            ' which rolls back the uncommitted transaction, so no row is deleted unless all of
            ' them are.
            Dim Tr As SqlClient.SqlTransaction = Cn.BeginTransaction()
            Dim DL As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH(Tr, Cn)
            Dim RowID As Long = 0

            '>>
            '> شروع جذف
            '>>
            For Each _Row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                ' The RowID is read through the selected item's row rather than the grid's current
                ' row, so each selected record is deleted and not only the focused one.
                RowID = System.Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(_Row.GetRow.Cells("RowID").Value, -1))

                If DL.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then
                    SelectCounts += 1

                Else
                    GridEX1.MoveTo(_Row.GetRow)
                    Exit Try

                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint between deletes while the loop runs on
                ' the UI thread.
                My.Application.DoEvents()
            Next

            Tr.Commit()
            _tSt = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try
        ' Only a committed transaction with at least one deletion reloads the grid and reports the
        ' count; any other ending, including a single failed Delete_, shows the stored error
        ' message and leaves the grid as it was.
        If _tSt Then
            If SelectCounts > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & SelectCounts.ToString & " رکورد حذف گردید ")

            End If

        Else
            ERP_Common.PublicVariables.Err_.MsgErr()

        End If
        ProgressBarItem1.Visible = False

    End Sub

#End Region

#Region "SaveSettings And LoadSettings"

    ''' <summary>
    ''' Grid styling errors are ignored, so a styling problem cannot stop the form from loading.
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


End Class
