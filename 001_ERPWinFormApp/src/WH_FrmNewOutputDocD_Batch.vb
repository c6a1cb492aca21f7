' Lists warehouse requests that match an output document header's warehouse and organizational
' unit, and lets the user turn the selected requests into output document lines or mark them as
' not accepted. Fill_Grid reads the header identified by WH_OutputDocH_ID_, queries matching
' requests with the current WhereCondition_ fragment, and binds them to GridEX1. SaveRecords and
' Update_NotAccepted each loop over the selected grid rows inside one SQL transaction and commit
' only when every row succeeds. After a successful insert, both this grid and the calling header
' form's grid are refreshed. The caller must set WH_OutputDocH_ID_ and CalledForm_ before the form
' is used.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Warehouse


Public Class WH_FrmNewOutputDocD_Batch

    ''' <summary>
    ''' RowID of the grid row that was current just before a refill, so Fill_Grid can return to it
    ''' afterwards; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Private dt_ As New DataTable
    ''' <summary>
    ''' Header of the output document that new lines are added to; Fill_Grid, Validating_ and
    ''' SaveRecords all read it.
    ''' </summary>
    Public WH_OutputDocH_ID_ As Int64 = -1
    ''' <summary>
    ''' Dereferenced without a null check after a successful insert, so it must be assigned whenever
    ''' SaveRecords can succeed.
    ''' </summary>
    Public CalledForm_ As WH_FrmNewOutputDocH = Nothing

    '#######################################################################################
#Region "Shwon  Mode "
    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' SQL fragment that Fill_Grid passes on; it is set at load and replaced by either filter
    ''' control's search.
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
#End Region
    '#######################################################################################

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape first hides the floating filter panel and closes the form only when that panel is
        ' already hidden; F3 goes through btnSelect so validation still runs.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert, Keys.F2

            Case Keys.F3
                btnSelect.PerformClick()
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs)

    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the overlay filter and brings it to the front so it draws above the grid.
        ucWhere2.Visible = Not ucWhere2.Visible

        ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Unlike ucWhere1, this overlay hides itself once its search has refreshed the grid.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button stays disabled while every row index is added to the selection; Finally
            ' re-enables it even if Add throws, and the exception is swallowed.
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

    Private Sub btnUpdate_NotAccepted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_NotAccepted.Click
        Update_NotAccepted()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' Validation runs first, so a single mismatched row stops the insert before any connection
        ' is opened.
        If Not Validating_() Then Return

        SaveRecords()
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub

    '#####################################################################################
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Appending the user's RowID gives each user a separate toolbar identity, while the
            ' report name is shared by all users.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' Starts with "and" so it can be appended to an existing condition; 1=1 matches every row,
        ' so the first load is limited only by warehouse and unit.
        WhereCondition_ = "and (1=1)"

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    Private Function Validating_() As Boolean
        Dim ClsOD As New WH_OutputDocH
        Dim ClsRQ As New WH_RequestFromWarehouseD


        ' Without insert permission nothing is compared; with permission and an empty selection,
        ' the function returns True.
        If Not General.GN_Validation.CanInsert(True) Then Return False

        For Each r As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim RQ_RowID As Int64 = GetNumericValue(r.GetRow.Cells("RowID").Value, -1)

            'انبار مربوط به حواله و درخواست یکسان است
            Dim OD_WH_Warehouse_ID As Int64 = ClsOD.Get_WH_Warehouse_ID(WH_OutputDocH_ID_)
            Dim RQ_WH_Warehouse_ID As Int64 = ClsRQ.Get_WH_Warehouse_ID(RQ_RowID)

            ' On the first mismatch, an error is shown and the grid moves to the offending row so
            ' the user can see which request caused it.
            If OD_WH_Warehouse_ID <> RQ_WH_Warehouse_ID Then
                WelmeviaLibrary.Msg.Err("انبار مربوط به حواله و انبار مربوط به درخواست کالا یکی نمی باشند", "خطا")
                GridEX1.MoveTo(r.GetRow)
                Return False
            End If

            'واحد سازمانی مربوط به حواله و درخواست یکسان است
            Dim OD_HO_OrganizationChart_ID As Int64 = ClsOD.Get_HO_OrganizationChart_ID(WH_OutputDocH_ID_)
            Dim RQ_HO_OrganizationChart_ID As Int64 = ClsRQ.Get_HO_OrganizationChart_ID(RQ_RowID)

            If OD_HO_OrganizationChart_ID <> RQ_HO_OrganizationChart_ID Then
                WelmeviaLibrary.Msg.Err("واحد سازمانی مربوط به حواله و واحد سامانی مربوط به درخواست کالا یکی نمی باشند", "خطا")
                GridEX1.MoveTo(r.GetRow)
                Return False
            End If

        Next

        Return True
    End Function

    Public Sub Fill_Grid()
        ' The current RowID must be captured before the DataSource is replaced, because replacing
        ' it resets the current row.
        Set_current_RowID()

        Dim ClsRQ As New WH_RequestFromWarehouseD

        Dim WH_Warehouse_ID As Int64 = -1
        Dim HO_OrganizationChart_ID As Int64 = -1

        Dim ClsOD As New WH_OutputDocH
        Dim dt As DataTable = ClsOD.Select_By_RowID(WH_OutputDocH_ID_)
        ' If the header is not found, both filters stay -1 and are passed as they are.
        If dt.Rows.Count > 0 Then
            WH_Warehouse_ID = GetNumericValue(dt.Rows(0).Item("WH_Warehouse_ID"), -1)
            HO_OrganizationChart_ID = GetNumericValue(dt.Rows(0).Item("HO_OrganizationChart_ID"), -1)
        End If

        dt_ = ClsRQ.Select_For_Response(WH_Warehouse_ID, HO_OrganizationChart_ID, WhereCondition_)


        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Searches the new data for the remembered RowID so a refresh keeps the user on the same
        ' request.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' The value is reset first, so each early exit leaves -1, which means no row to restore.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub SaveRecords()

        ' Does nothing with an empty selection; the confirmation's No answer also aborts before
        ' any database work.
        Dim SelectedItems_Count As Integer = GridEX1.SelectedItems.Count
        If SelectedItems_Count = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از افزودن رکوردهای انتخاب شده مطمئن هستید", "تایید عملیات") = MsgBoxResult.No Then Exit Sub

        Dim IsSaveOK As Boolean = False
        Err_.ClearErr()

        ' One connection and one transaction are shared by both data classes, so all inserted
        ' lines commit together or not at all.
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim TedadSabt As Integer = 0

        With ProgressBarItem1
            .Visible = True

            .Maximum = SelectedItems_Count
            .Minimum = 0
            .Value = 0
        End With

        Try
            Cn.Open()
            Dim Trans As SqlClient.SqlTransaction = Cn.BeginTransaction

            Dim No As String

            Dim ClsOD As New WH_OutputDocD(Trans, Cn)
            Dim ClsRQ As New WH_RequestFromWarehouseD(Trans, Cn)

            For Each r As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RQ_RowID As Int64 = GetNumericValue(r.GetRow.Cells("RowID").Value, -1)

                Dim dt_RQ As DataTable = ClsRQ.Select_By_RowID(RQ_RowID)

                Dim CM_Good_ID As Int64 = -1
                Dim CM_GoodTechnicalNoH_ID As Int64 = -1
                Dim CM_MeasureUnit_ID As Int64 = -1
                Dim Sum_NotDelivered As Decimal

                ' Quantity comes from the grid's Sum_NotDelivered cell rather than from the
                ' request row, with -1 passed as the fallback.
                Sum_NotDelivered = GetNumericValue(r.GetRow.Cells("Sum_NotDelivered").Value, -1)

                ' Each inserted line gets its own fresh unique identifier.
                No = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                If dt_RQ.Rows.Count > 0 Then
                    CM_Good_ID = GetNumericValue(dt_RQ.Rows(0).Item("CM_Good_ID"), -1)
                    CM_GoodTechnicalNoH_ID = GetNumericValue(dt_RQ.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1)
                    CM_MeasureUnit_ID = GetNumericValue(dt_RQ.Rows(0).Item("CM_MeasureUnit_ID"), -1)
                Else
                    GridEX1.MoveTo(r.GetRow)
                    Err_.ErrDesc = "درخواست انتخاب شده در پایگاه داده یافت نشد"
                    Exit Try
                End If

                ' The four literal arguments are passed unchanged for every line; when Insert_
                ' returns False, the grid points at the failing row and the commit is skipped.
                If ClsOD.Insert_(WH_OutputDocH_ID_, _
                                 CM_Good_ID, _
                                 CM_GoodTechnicalNoH_ID, _
                                 CM_MeasureUnit_ID, _
                                 -1, _
                                 RQ_RowID, _
                                 Sum_NotDelivered, _
                                 0, _
                                 -1, _
                                 "", No) Then

                    TedadSabt += 1

                Else
                    GridEX1.MoveTo(r.GetRow)
                    Exit Try
                End If

                ' The bar advances once per inserted row, so with 4 selected rows, Maximum is 4
                ' and Value reaches 4 after the last row; DoEvents lets the bar repaint during the
                ' loop.
                With ProgressBarItem1
                    .Value += 1
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End With

            Next

            ' Reached only when every selected row was inserted; if any row fails, nothing is
            ' committed, and closing the connection discards the pending transaction.
            Trans.Commit()
            IsSaveOK = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' Runs on both the success path and the failure path, because Finally is empty.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        If IsSaveOK Then
            If TedadSabt > 0 Then
                ' Requests that were just added no longer match the query, so this grid is
                ' refilled; the parent grid is then refilled and moved to its last row.
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & TedadSabt.ToString & " رکورد اضافه گردید ")

                CalledForm_.Fill_Grid()

                If CalledForm_.GridEX1.RowCount > 0 Then CalledForm_.GridEX1.MoveLast()
            End If
        Else
            Err_.MsgErr()
        End If


        ProgressBarItem1.Visible = False

    End Sub

    Private Sub Update_NotAccepted()

        ' Needs edit permission instead of insert permission; apart from that, it uses the same
        ' confirm, transaction and progress flow as SaveRecords.
        If Not General.GN_Validation.CanEdit(True) Then Exit Sub

        Dim SelectedItems_Count As Integer = GridEX1.SelectedItems.Count
        If SelectedItems_Count = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از عدم تایید (رد کردن درخواست) رکوردهای انتخاب شده مطمئن هستید", "تایید عملیات") = MsgBoxResult.No Then Exit Sub

        Dim IsSaveOK As Boolean = False
        Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim TedadSabt As Integer = 0

        With ProgressBarItem1
            .Visible = True

            .Maximum = SelectedItems_Count
            .Minimum = 0
            .Value = 0
        End With

        Try
            Cn.Open()
            Dim Trans As SqlClient.SqlTransaction = Cn.BeginTransaction

            Dim NotAcceptedReason As String
            Dim No As String

            Dim ClsRQ As New WH_RequestFromWarehouseD(Trans, Cn)

            For Each r As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RQ_RowID As Int64 = GetNumericValue(r.GetRow.Cells("RowID").Value, -1)

                ' The reason typed into the grid cell is trimmed, has repeated blanks collapsed,
                ' and is passed through GetFarsi before it is stored.
                NotAcceptedReason = GetStringValue(r.GetRow.Cells("NotAcceptedReason").Value, "")
                NotAcceptedReason = GetRemoveExtraBlank(NotAcceptedReason.Trim)
                NotAcceptedReason = GetFarsi(NotAcceptedReason)

                Dim dt_RQ As DataTable = ClsRQ.Select_By_RowID(RQ_RowID)

                No = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                ' As in SaveRecords, a request missing from the database aborts the whole batch
                ' before the update call.
                If dt_RQ.Rows.Count <= 0 Then
                    GridEX1.MoveTo(r.GetRow)
                    Err_.ErrDesc = "درخواست انتخاب شده در پایگاه داده یافت نشد"
                    Exit Try
                End If

                If ClsRQ.Update_NotAccepted(RQ_RowID, NotAcceptedReason) Then
                    TedadSabt += 1
                Else
                    GridEX1.MoveTo(r.GetRow)
                    Exit Try
                End If

                With ProgressBarItem1
                    .Value += 1
                    Bar1.Refresh()
                    My.Application.DoEvents()
                End With

            Next

            ' Commits only when every selected request was updated, so all the rejections are
            ' applied together.
            Trans.Commit()
            IsSaveOK = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()

        If IsSaveOK Then
            If TedadSabt > 0 Then
                ' Refills only this grid; the calling form is not refreshed after a rejection.
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & TedadSabt.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            Err_.MsgErr()
        End If


        ProgressBarItem1.Visible = False

    End Sub

    Private Sub LoadSettings()
        Try


            ' Applies the shared grid style after the first fill; any exception is ignored so the
            ' form still opens.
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

End Class
