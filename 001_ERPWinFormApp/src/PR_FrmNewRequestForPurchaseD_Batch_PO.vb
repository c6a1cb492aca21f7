' Lists purchase-request detail rows, filtered by warehouse, organization chart, a date or
' document-number range and a free where fragment, and turns the rows the user selects into
' purchase-order detail lines under the header held in PR_PurchaseOrderH_ID_. Fill_Grid loads the
' grid through Select_For_PO and keeps the user's current row across reloads by its RowID.
' SaveRecords adds one order line per selected request plus a link row. SaveRecords_2 runs after
' Validating_2 has confirmed that all selected requests share good, technical number and unit, and
' adds a single line with the summed quantity that every request is linked to. Both saves write
' inside one SqlTransaction, commit only after every insert succeeds, and then refresh both this
' grid and the grid of CalledForm_.
Imports MelriRia
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Public Class PR_FrmNewRequestForPurchaseD_Batch_PO

    ''' <summary>
    ''' RowID of the grid's current row, captured just before a reload so Fill_Grid can find that
    ''' row again; -1 means there was no usable current row.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Table returned by the last Select_For_PO call and bound to the grid; each Fill_Grid replaces
    ''' it.
    ''' </summary>
    Private dt_ As DataTable = New DataTable
    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Extra condition text passed unchanged to Select_For_PO on every load; the ucWhere search
    ''' handlers replace it as a whole.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Order header id passed to every PR_PurchaseOrderD.Insert_ in both save paths; the caller
    ''' sets it before a save, and the default -1 is passed through unchanged.
    ''' </summary>
    Public PR_PurchaseOrderH_ID_ As Long = -1
    ''' <summary>
    ''' Form refreshed after a successful save; it is used without a Nothing check, so it must be
    ''' assigned before any save that adds records.
    ''' </summary>
    Public CalledForm_ As PR_FrmNewPurchaseOrderH = Nothing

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

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()

    End Sub


    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating search panel if it is open and only closes the form on a
    ''' second press; F3 runs the one-line-per-request save through btnSave, so it goes through the
    ''' same validation; Insert and F2 are accepted but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert, Keys.F2
            Case Keys.F3
                btnSave.PerformClick()
        End Select

    End Sub
    ''' <summary>
    ''' Both keys are checked against RowCount, so Home or End on an empty grid leaves the cursor
    ''' alone instead of calling MoveFirst or MoveLast.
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
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub


#Region "UcGridToolBar1"


    ''' <summary>
    ''' The toolbar search button toggles the floating where panel, and BringToFront keeps it above
    ''' the grid when it is shown.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' The docked search replaces the whole extra condition and reloads, leaving the panel as it
    ''' is; the floating one below does the same and then hides itself.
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

#Region "Filter"
    ''' <summary>
    ''' Shared by both options and the filter checkbox: every date and document-number input is
    ''' disabled first, then only the group of the checked option is enabled, and only while the
    ''' checkbox is on. With the checkbox off, both groups stay disabled, which matches Fill_Grid
    ''' falling back to SearchDocs.All.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False

        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False

        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        cboFDate_FieldName.Enabled = False

        Select Case True
            Case optFDate.Checked And chkFilter_FDateOrDocNo.Checked
                UcFarsiDate1.Enabled = True
                UcFarsiDate2.Enabled = True
                lblFDate1.Enabled = True
                lblFDate2.Enabled = True
                cboFDate_FieldName.Enabled = True
                UcFarsiDate1.Focus()
            Case optDocNo.Checked And chkFilter_FDateOrDocNo.Checked
                txtDocNo1.Enabled = True
                txtDocNo2.Enabled = True
                lblDocNo1.Enabled = True
                lblDocNo2.Enabled = True
                txtDocNo1.Focus()
        End Select

    End Sub

#End Region


#Region "btnSelectAll_Click"

    ''' <summary>
    ''' Adds each grid index from 0 to RowCount-1 to the selection. The button is re-enabled in
    ''' Finally, so it comes back even if adding a row throws; such an exception is ignored and the
    ''' rows added before it stay selected.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try

            btnSelectAll.Enabled = False


            For x As Integer = 0 To GridEX1.RowCount - 1 Step 1
                GridEX1.SelectedItems.Add(x)
            Next


        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try

    End Sub
#End Region


#Region "btnSelect_Click"

    ''' <summary>
    ''' Bound to btnSave: only the insert permission is checked before every selected request
    ''' becomes its own order line.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        If Not Validating_() Then Exit Sub

        SaveRecords()

    End Sub
    ''' <summary>
    ''' Stricter path: Validating_2 must pass before the selected requests are merged into one order
    ''' line.
    ''' </summary>
    Private Sub btnSave_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave_2.Click

        If Not Validating_2() Then Exit Sub

        SaveRecords_2()

    End Sub
#End Region

#Region "btnExit_Click"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

#End Region

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()

    End Sub

#Region "FormLoadEvents"

    ''' <summary>
    ''' Order matters: the date-field combo, the company-restricted lookups, the default condition
    ''' and today's dates are all set before the first Fill_Grid reads them, and the where controls,
    ''' toolbar, access and grid style are set up after the first load.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If


        ' Index 0 maps to the FDateNeed column in Fill_Grid, so date searches use the need date by
        ' default.
        cboFDate_FieldName.SelectedIndex = 0

        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfHO_OrganizationChart()

        With UcGridToolBar1
            ' The key joins the form name and the user's RowID, for example the form name followed
            ' by "12" for user 12, so each user gets separate toolbar state, while reports are
            ' keyed by the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With


        ' An always-true condition, so the first load is not narrowed by the free filter.
        WhereCondition_ = "and (1=1)"
        ' Both ends of the date range start at today's date string, so switching on the date
        ' filter searches a single day until the user changes it.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()

    End Sub

    ''' <summary>
    ''' Restricts the warehouse lookup to the current company; for a company RowID of 5, the clause
    ''' is "(GN_Company_ID = 5) " followed by a line break. The organization-chart lookup below uses
    ''' the same clause.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With Me.ucfWH_Warehouse
            Dim WhereClause_ As String = ""
            .ConnectionString = PublicVariables.CnString
            WhereClause_ = WhereClause_ & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        With Me.ucfHO_OrganizationChart
            Dim WhereClause_ As String = ""
            .ConnectionString = PublicVariables.CnString
            WhereClause_ = WhereClause_ & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub


#End Region


#Region "Fill_Grid"

    ''' <summary>
    ''' Rebuilds the grid from the database while keeping the current row. Document numbers that are
    ''' not numeric become -1, for example "abc" gives -1. The mode stays SearchDocs.All unless the
    ''' filter checkbox is on, and then it follows the checked option. Combo index 0 selects
    ''' FDateNeed, 1 selects FDate, and any other index leaves the field name empty. The dates and
    ''' numbers are passed in every mode.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim dbo_HR_Person As ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD = New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD

        Dim VNumDocNo1, VNumDocNo2 As Long
        VNumDocNo1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        VNumDocNo2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        Dim _SearchDocs As Enums.SearchDocs = SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                _SearchDocs = SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                _SearchDocs = SearchDocs.FDate
            End If
        End If
        Dim FDate_FieldName_ As String = ""
        Select Case cboFDate_FieldName.SelectedIndex
            Case 0
                FDate_FieldName_ = "FDateNeed"
            Case 1
                FDate_FieldName_ = "FDate"
        End Select

        dt_ = dbo_HR_Person.Select_For_PO(ucfWH_Warehouse.ReturnId, ucfHO_OrganizationChart.ReturnId, FDate_FieldName_, UcFarsiDate1.Value, UcFarsiDate2.Value, VNumDocNo1, VNumDocNo2, _SearchDocs, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Looks up the saved RowID in the new data so that a refresh after a search or a save
        ' keeps the user on the same request when it is still in the result.
        GridEX1.Find(GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Starts from -1, so every early exit means no row is kept. A current row with a negative
    ''' RowIndex, or a RowID that is not numeric, also leaves -1.
    ''' </summary>
    Private Sub Set_current_RowID()

        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub


    Private Sub SetFastReportDataTable()


    End Sub
    Private Function ReportParameters() As DataTable
        Dim Params As DataTable = New DataTable



        Return Params
    End Function


#End Region


#Region "Validating_"

    ''' <summary>
    ''' The one-line-per-request path needs only the insert permission; grouping rules apply only to
    ''' the merged path.
    ''' </summary>
    Private Function Validating_() As Boolean
        If General.GN_Validation.CanInsert(True) = False Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Besides the insert permission, at least two rows must be selected, and every selected
    ''' request must match the first one on good, technical number and measure unit. For example,
    ''' two requests for the same good in different units are rejected. Each selected row costs
    ''' three lookups made outside any transaction.
    ''' </summary>
    Private Function Validating_2() As Boolean
        If General.GN_Validation.CanInsert(True) = False Then Return False
        Dim VNum_CM_Good_ID As Long
        Dim VNum_CM_GoodTechnicalNoH_ID As Long
        Dim VNum_CM_MeasureUnit_ID As Long

        Dim dp As ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD = New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD
        If GridEX1.SelectedItems.Count < 2 Then
            WelmeviaLibrary.Msg.Err("برای انجام این عملیات حداقل دو درخواست خرید باید انتخاب شده باشد", "خطا")
            Return False
        End If

        ' The first selected row is the reference; the loop below compares it too, so it always
        ' matches itself.
        Dim VNum_RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.SelectedItems(0).GetRow.Cells("RowID").Value, -1)

        VNum_CM_Good_ID = dp.Get_CM_Good_ID(VNum_RowID)
        VNum_CM_GoodTechnicalNoH_ID = dp.Get_CM_GoodTechnicalNoH_ID(VNum_RowID)
        VNum_CM_MeasureUnit_ID = dp.Get_CM_MeasureUnit_ID(VNum_RowID)

        For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim VNum_RowID_temp As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)

            Dim VNum_CM_Good_ID_temp As Long
            Dim VNum_CM_GoodTechnicalNoH_ID_temp As Long
            Dim VNum_CM_MeasureUnit_ID_temp As Long

            VNum_CM_Good_ID_temp = dp.Get_CM_Good_ID(VNum_RowID_temp)
            VNum_CM_GoodTechnicalNoH_ID_temp = dp.Get_CM_GoodTechnicalNoH_ID(VNum_RowID_temp)
            VNum_CM_MeasureUnit_ID_temp = dp.Get_CM_MeasureUnit_ID(VNum_RowID_temp)

            ' Any one of the three values differing is enough to reject the whole selection.
            If (VNum_CM_Good_ID_temp <> VNum_CM_Good_ID) Or (VNum_CM_GoodTechnicalNoH_ID_temp <> VNum_CM_GoodTechnicalNoH_ID) Or (VNum_CM_MeasureUnit_ID_temp <> VNum_CM_MeasureUnit_ID) Then

                WelmeviaLibrary.Msg.Err("برای انجام این عملیات کالا و شماره فنی و واحد اندازه گیری درخواستهای انتخاب شده باید یکی باشند", "خطا")
                Return False
            End If
        Next

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Creates one order line per selected request inside a single transaction. For each row, it
    ''' reads the request from the database for good, technical number and unit, takes the quantity
    ''' from the grid, inserts the order line with a fresh GUID, finds that line's RowID by the
    ''' GUID, and inserts the link row. Any failed step jumps to ThisIsError before Commit, so none
    ''' of the rows are committed.
    ''' </summary>
    Private Sub SaveRecords()

        Dim RecordsCount As Integer
        Dim RecordsCount_ As Integer = GridEX1.SelectedItems.Count
        If RecordsCount_ = 0 Then Exit Sub

        ' Answering No returns before any connection is opened or progress is shown.
        If WelmeviaLibrary.Msg.Delete("آیا از افزودن رکوردهای انتخاب شده مطمئن هستید", "تایید عملیات") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim Res_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        ' Created outside Try so the code after ThisIsOk can check and close it on both the
        ' success path and the error path.
        Dim sqlCn As SqlConnection = New SqlConnection(PublicVariables.CnString)
        RecordsCount = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = RecordsCount_
            .Minimum = 0
            .Value = 0
        End With
        Try
            sqlCn.Open()
            Dim sqltrn As SqlTransaction = sqlCn.BeginTransaction

            ' All three data objects share the one transaction and connection, so every insert of
            ' this save is committed together.
            Dim PR_PurchaseOrderD As ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD = New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD(sqltrn, sqlCn)
            Dim PR_RequestForPurchaseD As ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD = New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(sqltrn, sqlCn)
            Dim PR_POD_PR_RFPD As ERP_DatabaseLayer.Purchase.PR_POD_PR_RFPD = New ERP_DatabaseLayer.Purchase.PR_POD_PR_RFPD(sqltrn, sqlCn)
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim VNum_PR_PurchaseOrderD_ID As Long
                Dim VNum_PR_RequestForPurchaseD_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)


                Dim dt_RFD As DataTable = PR_RequestForPurchaseD.Select_By_RowID(VNum_PR_RequestForPurchaseD_ID)

                Dim VNum_CM_Good_ID As Long = -1
                Dim VNum_CM_GoodTechnicalNoH_ID As Long = -1
                Dim VNum_CM_MeasureUnit_ID As Long = -1
                ' The quantity comes from the grid's QuantityAccepted cell, not from the request
                ' row just read; a value that is not numeric becomes -1.
                Dim VNum_Quantity As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("QuantityAccepted").Value, -1)
                ' The GUID is handed to Insert_ so the new line's RowID can be found afterwards
                ' through Get_RowID_By_UniqueIdentifier.
                Dim VGuiLogID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                If dt_RFD.Rows.Count > 0 Then
                    VNum_CM_Good_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_RFD.Rows(0).Item("CM_Good_ID"), -1)
                    VNum_CM_GoodTechnicalNoH_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_RFD.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1)
                    VNum_CM_MeasureUnit_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_RFD.Rows(0).Item("CM_MeasureUnit_ID"), -1)
                Else
                    ' Moves the cursor to the failing request so it is visible when the error
                    ' message appears.
                    GridEX1.MoveTo(row.GetRow)
                    PublicVariables.Err_.ErrDesc = "درخواست انتخاب شده در پایگاه داده یافت نشد"
                    GoTo ThisIsError
                End If
                If Not PR_PurchaseOrderD.Insert_(PR_PurchaseOrderH_ID_, VNum_CM_Good_ID, VNum_CM_GoodTechnicalNoH_ID, VNum_CM_MeasureUnit_ID, -1, VNum_Quantity, "", VGuiLogID) Then
                    GridEX1.MoveTo(row.GetRow)
                    GoTo ThisIsError
                End If
                VNum_PR_PurchaseOrderD_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_PurchaseOrderD", VGuiLogID)


                Dim QD_GuiLogID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                ' Links the new order line to the request it came from, with a GUID of its own.
                If Not PR_POD_PR_RFPD.Insert_(VNum_PR_PurchaseOrderD_ID, VNum_PR_RequestForPurchaseD_ID, "", QD_GuiLogID) Then
                    GridEX1.MoveTo(row.GetRow)
                    GoTo ThisIsError
                End If

                ' Advances the progress bar one step per request; Refresh and DoEvents let the bar
                ' repaint while the loop holds the UI thread.
                RecordsCount += 1
                With ProgressBarItem1
                    .Value += 1
                    Me.Bar1.Refresh()
                    My.Application.DoEvents()
                End With
            Next

            ' Reached only after every selected row succeeded, which makes the save all or
            ' nothing.
            sqltrn.Commit()
            Res_ = True
            GoTo ThisIsOk
' A failed step leaves Res_ False, so the message set in Err_ is shown below. An exception is
' recorded in Err_ and also leaves Res_ False.
ThisIsError:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
' Reached by the success jump and also by falling out of the Catch block after an error.
ThisIsOk:

        If sqlCn.State = ConnectionState.Open Then sqlCn.Close()

        ' On success with records, this grid is reloaded and the count is reported. The calling
        ' form's grid is then reloaded and moved to its last row.
        If Res_ Then
            If RecordsCount > 0 Then
                Me.Fill_Grid()

                WelmeviaLibrary.Msg.Info("تعداد " & RecordsCount.ToString & " رکورد اضافه گردید ")
                CalledForm_.Fill_Grid()
                If CalledForm_.GridEX1.RowCount > 0 Then CalledForm_.GridEX1.MoveLast()
            End If
        Else
            ' Shows the description stored in Err_, either from a failed step or from the
            ' exception message.
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub


    ''' <summary>
    ''' Merged variant. Good, technical number and unit come from the first selected request, which
    ''' Validating_2 matched against the rest. The quantities of all selected rows are summed, with
    ''' 0 for values that are not numeric. One order line is inserted and every request is linked to
    ''' it. For example, accepted quantities of 5, 3 and blank give one line of 8 and three links.
    ''' </summary>
    Private Sub SaveRecords_2()

        Dim RecordsCount As Integer
        Dim RecordsCount_ As Integer = GridEX1.SelectedItems.Count
        If RecordsCount_ = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از افزودن رکوردهای انتخاب شده مطمئن هستید", "تایید عملیات") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim Res_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim sqlCn As SqlConnection = New SqlConnection(PublicVariables.CnString)
        RecordsCount = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = RecordsCount_
            .Minimum = 0
            .Value = 0
        End With
        Try
            sqlCn.Open()
            Dim sqltrn As SqlTransaction = sqlCn.BeginTransaction

            Dim PR_PurchaseOrderD As ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD = New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD(sqltrn, sqlCn)
            Dim PR_RequestForPurchaseD As ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD = New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(sqltrn, sqlCn)
            Dim PR_POD_PR_RFPD As ERP_DatabaseLayer.Purchase.PR_POD_PR_RFPD = New ERP_DatabaseLayer.Purchase.PR_POD_PR_RFPD(sqltrn, sqlCn)

            ' Uses the transaction-bound object, so these lookups run on the save's connection.
            Dim VNum_PRD As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.SelectedItems(0).GetRow.Cells("RowID").Value, -1)
            Dim VNum_CM_Good_ID As Long = PR_RequestForPurchaseD.Get_CM_Good_ID(VNum_PRD)
            Dim VNum_CM_GoodTechnicalNoH_ID As Long = PR_RequestForPurchaseD.Get_CM_GoodTechnicalNoH_ID(VNum_PRD)
            Dim VNum_CM_MeasureUnit_ID As Long = PR_RequestForPurchaseD.Get_CM_MeasureUnit_ID(VNum_PRD)

            Dim VNum_Quantity As Decimal = 0
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                VNum_Quantity += WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("QuantityAccepted").Value, 0)
            Next

            Dim VNum_PR_PurchaseOrderD_ID As Long
            Dim PR_PurchaseOrderD_GuiLogID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If Not PR_PurchaseOrderD.Insert_(PR_PurchaseOrderH_ID_, VNum_CM_Good_ID, VNum_CM_GoodTechnicalNoH_ID, VNum_CM_MeasureUnit_ID, -1, VNum_Quantity, "", PR_PurchaseOrderD_GuiLogID) Then
                ' If the single order line cannot be inserted, the cursor goes to the first
                ' selected row, because no other row has been processed yet.
                GridEX1.MoveTo(GridEX1.SelectedItems(0).GetRow)
                GoTo ThisIsError
            End If
            VNum_PR_PurchaseOrderD_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_PurchaseOrderD", PR_PurchaseOrderD_GuiLogID)

            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim VNum_PR_RequestForPurchaseD_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
                Dim QD_GuiLogID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                If Not PR_POD_PR_RFPD.Insert_(VNum_PR_PurchaseOrderD_ID, VNum_PR_RequestForPurchaseD_ID, "", QD_GuiLogID) Then
                    GridEX1.MoveTo(row.GetRow)
                    GoTo ThisIsError
                End If

                ' Counts link rows, so the message reports one order together with the number of
                ' requests linked to it.
                RecordsCount += 1
                With ProgressBarItem1
                    .Value += 1
                    Me.Bar1.Refresh()
                    My.Application.DoEvents()
                End With
            Next

            sqltrn.Commit()
            Res_ = True
            GoTo ThisIsOk
ThisIsError:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
ThisIsOk:

        If sqlCn.State = ConnectionState.Open Then sqlCn.Close()

        If Res_ Then
            If RecordsCount > 0 Then
                Me.Fill_Grid()

                WelmeviaLibrary.Msg.Info("تعداد یک سفارش همراه با " & RecordsCount.ToString & " درخواست مرتبط اضافه گردید ")
                CalledForm_.Fill_Grid()
                If CalledForm_.GridEX1.RowCount > 0 Then CalledForm_.GridEX1.MoveLast()
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub


#Region "LoadSettings"

    ''' <summary>
    ''' Applies the shared grid style; any exception is ignored so that a styling failure does not
    ''' stop the form from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "SaveSettings"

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
