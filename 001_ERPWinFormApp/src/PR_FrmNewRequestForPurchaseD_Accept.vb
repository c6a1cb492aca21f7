' Lists purchase-request detail lines awaiting acceptance and lets the user either accept their
' full requested quantity or reject them, in batches over the selected grid rows. Loading wires up
' the lookup controls and the purchase-type combo first, then calls Fill_Grid. Fill_Grid gathers
' the warehouse, the organization unit, a date or document-number range, the purchase type and a
' free where clause, and binds the query result to the grid. The search panels replace the where
' clause and reload. Both batch updates re-read each selected line inside one SQL transaction,
' commit only if every line succeeds, and then reload the grid, with the current RowID kept so the
' cursor returns to the same line.
Imports ERP_DatabaseLayer

Public Class PR_FrmNewRequestForPurchaseD_Accept

    ''' <summary>
    ''' RowID انتخاب شده بعد از پایان فراخوانی دیگر وندوز
    ''' </summary>
    ''' <remarks></remarks>
    Private current_RowID As Int64 = -1

    ''' <summary>
    ''' Holds the last result of Select_For_Accept; it is the grid's DataSource, so it is replaced
    ''' on every reload.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Read only once, in FormLoadEvents, so it must be set before the form is shown. Callers set
    ''' it to False to open the form at normal size.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for the extra SQL condition passed to Select_For_Accept. FormLoadEvents
    ''' overwrites it with "and (1=1)", so a value set through the property before loading is
    ''' replaced. After that, only the ucWhere search events change it.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape works in two steps: the first press hides the floating search panel if it is
        ' open, and only a press with the panel hidden closes the form. F3 follows the toolbar: it
        ' does nothing while the View button is hidden.
        Select Case e.KeyCode

            Case Keys.Escape

                If Me.ucWhere2.Visible Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert, Keys.F2
            Case Keys.F3 : If Me.UcGridToolBar1.btnView_Visible Then Me.UcGridToolBar1_View_Click()

        End Select

    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' Both keys are guarded by RowCount > 0 so the grid is not asked to move inside an
            ' empty table.
            Case Keys.Home : If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveFirst()
            Case Keys.End : If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()
        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Me.ShowEditForm()
    End Sub

#End Region

#Region "Toolbar Events"

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Me.ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the overlay search panel, and brings it to the front so it draws above the grid
        ' when shown.
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
        Me.ucWhere2.BringToFront()
    End Sub

#End Region

#Region "UCWhere Events"

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' ucWhere1 stays on the form, so it only replaces the condition and reloads.
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        ' ucWhere2 is an overlay, so it is hidden once its condition has been applied.
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

#End Region


    ''' <summary>
    ''' One handler serves the two option buttons and the filter checkbox. Every range control is
    ''' disabled first, then only the group that matches the checked option is re-enabled, and only
    ''' while the filter checkbox is ticked. With the checkbox cleared, both groups stay disabled,
    ''' which matches Fill_Grid falling back to byDate_no.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        Me.UcFarsiDate1.Enabled = False
        Me.UcFarsiDate2.Enabled = False
        Me.lblDocNo.Enabled = False
        Me.txtDocNo1.Enabled = False
        Me.txtDocNo2.Enabled = False
        Me.lblDocNo1.Enabled = False
        Me.lblDocNo2.Enabled = False
        Me.lblFDate1.Enabled = False
        Me.lblFDate2.Enabled = False
        Me.cboFDate_FieldName.Enabled = False
        If Me.optFDate.Checked And Me.chkFilter_FDateOrDocNo.Checked Then
            Me.UcFarsiDate1.Enabled = True
            Me.UcFarsiDate2.Enabled = True
            Me.lblFDate1.Enabled = True
            Me.lblFDate2.Enabled = True
            Me.cboFDate_FieldName.Enabled = True
            Me.UcFarsiDate1.Focus()
        ElseIf Me.optDocNo.Checked And Me.chkFilter_FDateOrDocNo.Checked Then
            Me.txtDocNo1.Enabled = True
            Me.txtDocNo2.Enabled = True
            Me.lblDocNo.Enabled = True
            Me.lblDocNo1.Enabled = True
            Me.lblDocNo2.Enabled = True
            Me.txtDocNo1.Focus()
        End If

    End Sub

    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' Three guards: an empty grid, no current row, or a current row with a negative index all
        ' leave without opening anything.
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Appendices belong to the request header, so the header ID and header document number are
        ' read from the current detail row. A missing ID becomes -1.
        Dim PR_RequestForPurchaseH_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("PR_RequestForPurchaseH_ID").Value, -1)
        Dim RFPH_DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("RFPH_DocNo").Value, "")

        Dim fRM As New GN_FrmSelectAppendix
        With fRM
            ' Opens the appendix list read-only and non-modal. DocumentInfo_ only supplies the
            ' caption text shown with the list.
            .IsShowMaximized = False
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ModeView
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.PR_Fix_ExchangeRequest
            .DocumentID_ = PR_RequestForPurchaseH_ID
            .DocumentInfo_ = "ضمائم مربوط به درخواست خرید به شماره : " & RFPH_DocNo
            .Show()
            .Focus()
        End With

    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button stays disabled while every row index from 0 to RowCount - 1 is added to
            ' the selection. Finally re-enables it even if adding a row throws, and that exception
            ' is swallowed.
            Me.btnSelectAll.Enabled = False

            Dim xRow As Integer
            For xRow = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(xRow)
            Next

        Catch ex As Exception

        Finally
            Me.btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnUpdate_NotAccepted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_NotAccepted.Click
        Me.Update_NotAccepted()
    End Sub

    ''' <summary>
    ''' The "_2" button accepts the full requested quantity of every selected line at once.
    ''' </summary>
    Private Sub btnUpdate_QuantityAccepted_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_QuantityAccepted_2.Click
        Me.Update_QuantityAccepted_Full()
    End Sub

    ''' <summary>
    ''' The "_1" button is the single-line path: it opens the edit dialog for the current row only.
    ''' </summary>
    Private Sub btnUpdate_QuantityAccepted_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_QuantityAccepted_1.Click
        Me.ShowEditForm()
    End Sub


#Region "نوع خرید از نظر مبلغ"

    ''' <summary>
    ''' Shows the amount range of the selected purchase type beside the combo. The label is cleared
    ''' first, so any exception leaves it empty.
    ''' </summary>
    Private Sub cboPR_Fix_PurchaseType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPR_Fix_PurchaseType.SelectedIndexChanged
        Try
            lblPR_Fix_PurchaseType.Text = ""
            Dim msg As String = ""
            Dim dao As New ERP_DatabaseLayer.Purchase.PR_Fix_PurchaseType
            Dim dt As DataTable = dao.Select_By_RowID(CLng(cboPR_Fix_PurchaseType.SelectedValue))
            Dim FromTot As Decimal = 0
            Dim ToTot As Decimal = 0
            ' If no row is found, FromTot and ToTot stay 0.
            If dt.Rows.Count > 0 Then
                FromTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("FromTot"), 0)
                ToTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("ToTot"), 0)
            End If
            ' Type1 shows only the upper limit, Type2 shows both limits, and Type3 shows only the
            ' lower limit. For example, FromTot = 1000000 is formatted "#,##0" as 1,000,000. Any
            ' other value leaves msg empty.
            Select Case cboPR_Fix_PurchaseType.SelectedValue
                Case ERP_Common.Enums.PR_Fix_PurchaseType.Type1
                    msg = "خریدهای تا سقف " & ToTot.ToString("#,##0")
                Case ERP_Common.Enums.PR_Fix_PurchaseType.Type2
                    msg = "خریدهای از مبلغ " & FromTot.ToString("#,##0") & " تا سقف " & ToTot.ToString("#,##0")
                Case ERP_Common.Enums.PR_Fix_PurchaseType.Type3
                    msg = "خریدهای بالاتر از " & FromTot.ToString("#,##0")
            End Select
            Me.lblPR_Fix_PurchaseType.Text = msg
        Catch ex As Exception

        End Try
    End Sub
    Private Sub chkPR_Fix_PurchaseType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_PR_Fix_PurchaseType.CheckedChanged
        ' The combo and its range label are shown only while the filter is ticked. Fill_Grid reads
        ' the combo value only in that same case.
        Me.cboPR_Fix_PurchaseType.Visible = Me.chkFilter_PR_Fix_PurchaseType.Checked
        Me.lblPR_Fix_PurchaseType.Visible = Me.chkFilter_PR_Fix_PurchaseType.Checked
    End Sub

#End Region

#Region "Form Functions"

    Private Sub FormLoadEvents()
        ' The order of the steps below matters. The lookup controls and the combo must be
        ' configured, and WhereCondition_ initialised, before Fill_Grid runs, because Fill_Grid
        ' reads the lookups' ReturnId and the combo value. LoadSettings comes last so its grid
        ' style is applied after the first binding.
        If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        ' Index 0 selects the FDateNeed column in Fill_Grid.
        Me.cboFDate_FieldName.SelectedIndex = 0

        '---------------------
        Me.Fill_Combo()
        '---------------------
        Me.Set_ucf_Properties_ucfWH_Warehouse()
        Me.Set_ucf_Properties_ucfHO_OrganizationChart()
        '---------------------

        With Me.UcGridToolBar1
            ' Adding the current user's RowID makes the toolbar's key distinct for each user. The
            ' report key stays just the form name, so it is shared by all users.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        '--------------------- Where
        Me.WhereCondition_ = "and (1=1)"

        Me.UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ' Both ends of the date range start at today's date string.
        Me.UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        '--------------------- Grid
        Me.Fill_Grid()

        '---------------------
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        '--------------------- User Access
        Me.SetUserAccess()

        '---------------------
        Me.LoadSettings()

    End Sub

    ''' <summary>
    ''' Limits the warehouse lookup to the current company. For a company RowID of 3, the clause is
    ''' "(GN_Company_ID = 3) " followed by a newline.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With Me.ucfWH_Warehouse
            .ConnectionString = ERP_Common.PublicVariables.CnString

            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Applies the same company restriction as the warehouse lookup to the organization-chart
    ''' lookup.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        With Me.ucfHO_OrganizationChart
            .ConnectionString = ERP_Common.PublicVariables.CnString

            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Public, so it can be called from outside this form. It first remembers the current RowID,
    ''' then rebuilds the data table, then searches for that RowID again. If a line with RowID 57
    ''' was current and still appears after the reload, the cursor returns to it; otherwise Find
    ''' leaves the grid where binding placed it.
    ''' </summary>
    Public Sub Fill_Grid()
        Me.Set_current_RowID()

        Dim dao As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD

        ' Non-numeric or empty text becomes -1 for either end of the document-number range.
        Dim DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo2.Text, -1)

        ' byDate_no is the default whenever the filter checkbox is cleared. When it is ticked, the
        ' checked option picks byDocNo or byFDate.
        Dim SearchDoc As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.byDate_no

        If Me.chkFilter_FDateOrDocNo.Checked Then
            If Me.optDocNo.Checked Then
                SearchDoc = ERP_Common.Enums.SearchDocs.byDocNo
            ElseIf Me.optFDate.Checked Then
                SearchDoc = ERP_Common.Enums.SearchDocs.byFDate
            End If
        End If

        Dim FieldName As String = ""
        ' The combo index selects which date column the range applies to: 0 is FDateNeed and 1 is
        ' FDate. Any other index sends an empty field name.
        Select Case Me.cboFDate_FieldName.SelectedIndex
            Case 0 : FieldName = "FDateNeed"
            Case 1 : FieldName = "FDate"
        End Select

        ' -1 is passed when the purchase-type filter is off. Otherwise the combo's RowID is
        ' passed.
        Dim PR_Fix_PurchaseType_ As Int32 = -1
        If Me.chkFilter_PR_Fix_PurchaseType.Checked Then
            PR_Fix_PurchaseType_ = CInt(Me.cboPR_Fix_PurchaseType.SelectedValue)
        End If

        Me.dt_ = dao.Select_For_Accept(CLng(Me.ucfWH_Warehouse.ReturnId), _
                                       CLng(Me.ucfHO_OrganizationChart.ReturnId), _
                                       FieldName, _
                                       Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, _
                                       DocNo1, DocNo2, SearchDoc, PR_Fix_PurchaseType_, Me.WhereCondition_)

        Me.GridEX1.DataSource = Me.dt_
        Me.SetFastReportDataTable()
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first, so every early exit below leaves -1, meaning no row to reselect.
        Me.current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Reads the RowID of the current line before the data source is replaced, since that row
        ' disappears from the grid when the new table is bound.
        Me.current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Return dt
    End Function

    Private Sub ShowEditForm()
        ' This permission code is the same one checked by both batch updates.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(62002, True) Then Exit Sub
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Modal and disposed by Using. This form is passed as CalledForm_ and the edit form
        ' receives the detail line's RowID.
        Using fEdit As New PR_FrmEditRequestForPurchaseD
        With fEdit
            .CalledForm_ = Me
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub ShowViewForm()
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Opens the whole request header, not the detail line, in view mode. It is non-modal, so
        ' the form is not disposed here.
        Dim fEdit As New PR_FrmNewRequestForPurchaseH
        With fEdit
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ModeView
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("PR_RequestForPurchaseH_ID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Rejects every selected line in one transaction. It checks in order: permission, edit rights,
    ''' a non-empty selection, then user confirmation. Nothing is written if any of these fails.
    ''' </summary>
    Private Sub Update_NotAccepted()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(62002, True) Then Exit Sub
        If Not General.GN_Validation.CanEdit(True) Then Exit Sub

        Dim countTotal As Integer = Me.GridEX1.SelectedItems.Count
        If countTotal = 0 Then Exit Sub
        '-----------------------------------------------
        If WelmeviaLibrary.Msg.Delete("آیا از عدم تایید (رد کردن درخواست) رکوردهای انتخاب شده مطمئن هستید", "تایید عملیات") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim finalRetVal_ As Boolean = False
        ' Clears the shared error holder so the message shown at the end comes only from this run.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Dim dao As ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD
        Dim dt As DataTable
        Dim rowAffected As Integer = 0

        Me.ProgressBarItem1.Visible = True
        Me.ProgressBarItem1.Maximum = countTotal
        Me.ProgressBarItem1.Minimum = 0
        Me.ProgressBarItem1.Value = 0
        Try
            cn.Open()
            ' The DAO is bound to this transaction, so every read and update in the loop happens
            ' inside it.
            tr = cn.BeginTransaction
            dao = New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(tr, cn)
            Dim item As Janus.Windows.GridEX.GridEXSelectedItem
            For Each item In Me.GridEX1.SelectedItems
                Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)
                ' The reason is taken from the grid cell, trimmed, with extra blanks collapsed,
                ' then passed through GetFarsi before it is stored.
                Dim NotAcceptedReason_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(item.GetRow.Cells("NotAcceptedReason").Value, "")
                NotAcceptedReason_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(NotAcceptedReason_.Trim)
                NotAcceptedReason_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(NotAcceptedReason_)
                ' Re-reads the line inside the transaction, so a line deleted since the grid
                ' loaded stops the batch.
                dt = dao.Select_By_RowID(RowID_)
                Dim MasterUniqueID_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                If dt.Rows.Count > 0 Then
                    '----------------------- Called StoredProcedure
                    If dao.Update_NotAccepted(RowID_, NotAcceptedReason_) Then
                        rowAffected = rowAffected + 1
                    Else
                        Me.GridEX1.MoveTo(item.GetRow)
                        ' Exit Try skips tr.Commit and leaves finalRetVal_ False. The cursor is
                        ' moved to the failing row so the user can see which line stopped the
                        ' batch.
                        Exit Try
                    End If
                    '-----------------------
                Else
                    Me.GridEX1.MoveTo(item.GetRow)
                    ERP_Common.PublicVariables.Err_.ErrDesc = "درخواست انتخاب شده در پایگاه داده یافت نشد"
                    Exit Try
                End If
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during a long batch.
                My.Application.DoEvents()
            Next
            '-----------------------------------------------
            tr.Commit()
            finalRetVal_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' Placed after the Try so the connection is closed whether the loop committed, stopped
        ' early or threw. The state check covers the case where cn.Open itself failed.
        If cn.State = ConnectionState.Open Then cn.Close()
        '--------------------------- 
        If finalRetVal_ Then
            ' For example, with three rows selected and the second failing, rowAffected is 1 but
            ' nothing is committed. The error is shown, and the grid is not reloaded.
            If rowAffected > 0 Then
                Me.Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & rowAffected.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Accepts the full requested quantity of each selected line in one transaction. It uses the
    ''' same guards, progress reporting and commit rules as Update_NotAccepted.
    ''' </summary>
    Private Sub Update_QuantityAccepted_Full()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(62002, True) Then Exit Sub
        If Not General.GN_Validation.CanEdit(True) Then Exit Sub

        Dim countTotal As Integer = Me.GridEX1.SelectedItems.Count
        If countTotal = 0 Then Exit Sub
        '-----------------------------------------------
        If WelmeviaLibrary.Msg.Delete("آیا از تایید تمامی مقادیر درخواست در رکوردهای انتخاب شده مطمئن هستید", "تایید عملیات") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim finalRetVal_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Dim dao As ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD
        Dim dt As DataTable
        Dim rowAffected As Integer = 0

        Me.ProgressBarItem1.Visible = True
        Me.ProgressBarItem1.Maximum = countTotal
        Me.ProgressBarItem1.Minimum = 0
        Me.ProgressBarItem1.Value = 0
        Try
            cn.Open()
            tr = cn.BeginTransaction
            dao = New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(tr, cn)
            Dim item As Janus.Windows.GridEX.GridEXSelectedItem
            For Each item In Me.GridEX1.SelectedItems
                Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)
                ' The quantity shown in the grid; an empty cell becomes -1.
                Dim Quantity As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("Quantity").Value, -1)
                dt = dao.Select_By_RowID(RowID_)
                Dim MasterUniqueID_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                If dt.Rows.Count > 0 Then
                    Dim Quantity_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("Quantity"), -1)
                    ' The grid value must still match the stored quantity. If the grid shows 10
                    ' but the database now holds 12, the line has changed since loading, so the
                    ' batch stops without committing. Only an exact match jumps to lblCallSP.
                    If Quantity = Quantity_ Then
                        GoTo lblCallSP
                    Else
                        Me.GridEX1.MoveTo(item.GetRow)
                        ERP_Common.PublicVariables.Err_.ErrDesc = "مقدار درخواست انتخاب شده تغییر یافته است"
                        Exit Try
                    End If
                Else
                    Me.GridEX1.MoveTo(item.GetRow)
                    ERP_Common.PublicVariables.Err_.ErrDesc = "درخواست انتخاب شده در پایگاه داده یافت نشد"
                    Exit Try
                End If

lblCallSP:
                '----------------------- Calling StoredProcedure
                If dao.Update_QuantityAccepted(RowID_, Quantity) Then
                    rowAffected = rowAffected + 1
                Else
                    Me.GridEX1.MoveTo(item.GetRow)
                    Exit Try
                End If
                '-----------------------
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            '-----------------------------------------------
            tr.Commit()
            finalRetVal_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        '--------------------------- 
        If finalRetVal_ Then
            If rowAffected > 0 Then
                Me.Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & rowAffected.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False
    End Sub


    Private Sub Fill_Combo()

        '------------------------------- نوع خرید از نظر مبلغ 
        Dim dao As New ERP_DatabaseLayer.Purchase.PR_Fix_PurchaseType
        ' The order clause is only a newline, so no ordering is added to the query.
        Dim OrderByString As String = vbNewLine
        Dim dt As DataTable = dao.Select_All(OrderByString)
        With Me.cboPR_Fix_PurchaseType
            ' ValueMember and DisplayMember are set before DataSource, so the combo binds with the
            ' right columns from the start.
            .ValueMember = "RowID"
            .DisplayMember = "Caption"
            .DataSource = dt
        End With

        '------------------------------

    End Sub

#Region "LoadSettings"

    ''' <summary>
    ''' Applies the shared grid style. Any failure is swallowed so the form still opens.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

#End Region

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
