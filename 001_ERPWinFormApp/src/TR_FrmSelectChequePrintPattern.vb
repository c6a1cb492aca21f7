' Lists cheque print patterns in a grid, filtered by the active-state combo and by a where
' fragment that either search panel supplies, and opens the new, edit, view or pattern-edit form
' for the current row. Fill_Grid is the single refresh path: it remembers the current RowID,
' reloads through the data layer, rebinds, rebuilds the report and chart table, then reselects the
' remembered row. Each child form receives this form as CalledForm_, and Fill_Grid is public.
' Deleting works on all selected rows inside one transaction. The combo's index is saved on close
' and restored on load.
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Public Class TR_FrmSelectChequePrintPattern
    ''' <summary>
    ''' RowID of the row that was current before the last reload; -1 means none. It lets Fill_Grid
    ''' put the cursor back on the same record after rebinding.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last result of Select_All, bound to the grid; SetFastReportDataTable works on a copy of it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Passed to Select_All on every refresh. The load default "and (1=1)" is always true, so it
    ''' filters nothing.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property IsShowMaximized As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    ''' <summary>
    ''' A value set here before Load is overwritten, because FormLoadEvents resets the field to "and
    ''' (1=1)".
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property


#Region "Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating search panel and closes the form only on a later press. The
    ''' other shortcuts act only when the matching toolbar button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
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
    ''' Any change of the active-state choice reloads the grid. Setting the index in LoadSettings
    ''' can therefore cause a second reload right after the first.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_TR_ChequePrintPattern.SelectedIndexChanged
        Fill_Grid()
    End Sub


    Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown
        With GridEX1
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Home
                    If .RowCount > 0 Then
                        .MoveFirst()
                    End If
                Case System.Windows.Forms.Keys.End
                    If .RowCount > 0 Then
                        .MoveLast()
                    End If
            End Select
        End With
    End Sub

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

#Region "Tool Bar"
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
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub

#End Region
    ''' <summary>
    ''' ucWhere1 stays on the form, while ucWhere2 is a toggled panel that hides itself after a
    ''' search.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub


    ''' <summary>
    ''' Adds every row index to the selection so that Delete acts on all rows. The button is
    ''' disabled during the loop, and any exception is ignored.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False

            Dim I As Integer
            For I = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(I)
            Next

        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the separate pattern editor for the current row. A RowID that is not numeric is passed
    ''' as -1.
    ''' </summary>
    Private Sub btnEditPattern_Click(sender As Object, e As EventArgs) Handles btnEditPattern.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New TR_FrmEditChequePrintPattern
            .CalledForm_ = Me
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub


#End Region

#Region "Proc"
    ''' <summary>
    ''' Order matters here: the where condition must be set before the first Fill_Grid, and the
    ''' toolbar needs its names and connection before its UserControl_Load. LoadSettings runs last,
    ''' so the restored combo index can trigger a second refresh.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then _
   Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Called at load, on combo change, after a search and after a successful delete. The combo's
    ''' SelectedIndex is passed through as the active filter.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim TR_ChequePrintPattern As New ERP_DatabaseLayer.Treasury.TR_ChequePrintPattern
        dt_ = TR_ChequePrintPattern.Select_All(cboIsActive_TR_ChequePrintPattern.SelectedIndex, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Reselects the remembered record. With current_RowID at -1, for example on the first
        ' load, there is normally no match and the cursor stays where binding left it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so any early exit leaves "no remembered row".
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy so that the bound table keeps every column. Internal columns are removed,
    ''' and the rest get Persian captions for the toolbar's report and chart output.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowName").Caption = "نام الگو"
            .Item("PageWidth").Caption = "عرض صفحه"
            .Item("PageHeight").Caption = "ارتفاع صفحه"
            .Item("IsLandscape").Caption = "چاپ افقی"
            .Item("MarginLeft").Caption = "حاشیه از چپ"
            .Item("MarginRight").Caption = "حاشیه از راست"
            .Item("MarginTop").Caption = "حاشیه از بالا"
            .Item("MarginBottom").Caption = "حاشیه از پایین"
            .Item("IsColor").Caption = "چاپ رنگی"
            .Item("Img").Caption = "تصویر چک"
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

        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub
    ''' <summary>
    ''' Opens the entry form in its default mode, with no RowID.
    ''' </summary>
    Private Sub ShowNewForm()
        With New TR_FrmNewChequePrintPattern
            .CalledForm_ = Me
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' The same guards as ShowViewForm. They avoid reading the RowID cell when there is no current
    ''' data row.
    ''' </summary>
    Private Sub ShowEditForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New TR_FrmNewChequePrintPattern
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New TR_FrmNewChequePrintPattern
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected rows one by one through a data-layer object bound to one connection and
    ''' transaction. For example, with three rows selected where the second delete returns False:
    ''' the counter is 1, Exit Try skips Commit, the grid moves to the failing row, and the error
    ''' message is shown. The transaction is never committed, so closing the connection rolls back
    ''' the first delete too.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim res As MsgBoxResult
        Dim SelectedItemsCount As Integer = GridEX1.SelectedItems.Count
        If SelectedItemsCount = 0 Then Exit Sub

        res = WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        ' Only an explicit No aborts; any other result goes on to delete.
        If res = MsgBoxResult.No Then Exit Sub


        Dim StateSuccess As Boolean = False
        Err_.ClearErr()

        Dim cn As New SqlConnection(CnString)
        Dim DeletdeRecord As Integer = 0


        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction
            Dim tblProduct As New ERP_DatabaseLayer.Treasury.TR_ChequePrintPattern(tr, cn)
            Dim item As Janus.Windows.GridEX.GridEXSelectedItem
            For Each item In GridEX1.SelectedItems
                Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)

                ' Delete_ returning False ends the whole batch. An exception thrown inside it is
                ' caught below with the same outcome.
                If Not tblProduct.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then
                    GridEX1.MoveTo(item.GetRow)

                    Exit Try
                Else
                    DeletdeRecord += 1

                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Lets the progress bar repaint while the loop holds the UI thread.
                My.Application.DoEvents()
            Next

            tr.Commit()
            StateSuccess = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' Runs on success and on failure alike, so the connection is released in both cases.
        If cn.State = ConnectionState.Open Then cn.Close()

        ' A refresh and a count message happen only after a commit. A failure leaves the grid
        ' unchanged and shows the error stored in Err_.
        If StateSuccess Then
            If DeletdeRecord > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeletdeRecord.ToString & " رکورد حذف گردید ")
            End If
        Else

            Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' The saved index and grid style are applied on a best-effort basis; any error is ignored and
    ''' the defaults stay.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_TR_ChequePrintPattern.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_TR_ChequePrintPattern
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the combo index as a user setting so that the next session opens with the same
    ''' filter.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_TR_ChequePrintPattern = cboIsActive_TR_ChequePrintPattern.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

#End Region
End Class
