' Lists sales price list headers in a grid, filtered by sale center, void state, a date or
' document-number range, and an extra where clause from two search panels, and lets the user edit,
' view, delete or attach files to the selected record. Fill_Grid is the central path: it saves the
' current RowID, turns the filter controls into arguments for SL_PriceListH.Select_All, binds the
' result to GridEX1, gives the toolbar a trimmed copy for reports and charts, then moves back to
' the saved row. Loading sets up the sale-center picker and the toolbar and fills the grid once
' before the search controls load. Editing and deleting each need a numeric access right first.
' Deletion runs every selected row in one transaction.
Imports System.Data.SqlClient

Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.FinanceAccounting
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Sale

Imports Functions = ERP_DatabaseLayer.General.Functions
Imports MelriRia
Imports Janus.Windows.GridEX

Imports WelmeviaLibrary.WelmeviaValidation

Public Class SL_FrmSelectPriceListH
    ''' <summary>
    ''' RowID of the row that was current just before the last refill, or -1 when there was none.
    ''' Fill_Grid searches for it after rebinding.
    ''' </summary>
    Dim current_RowID As Long = -1

    ''' <summary>
    ''' Last result of Select_All. It is bound to GridEX1 and copied for reports, and each Fill_Grid
    ''' replaces it.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Read only in FormLoadEvents, so a caller must set it before the form loads. It is True by
    ''' default, so the form opens maximized unless the caller clears it.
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

    Private WhereCondition_ As String
    ''' <summary>
    ''' Extra condition passed to Select_All on every fill. Either search panel replaces it. The
    ''' load default, "and (1=1)", adds no restriction.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Escape first hides the floating search panel and closes the form only when that panel is
        ' hidden. F2 and F3 act only while the toolbar shows the matching button, so the keyboard
        ' never exceeds what the toolbar allows.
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

#Region "Form Control Events"

#Region "GridEX1"

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode


            Case Keys.Home

                ' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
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
        ' A double-click takes the same path as F2 and the toolbar button, so the access and lock
        ' checks in ShowEditForm still apply.
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub

#End Region

#Region "GridToolBar1"

    ''' <summary>
    ''' Delete SelectedItems from GridEX1
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    ''' <summary>
    ''' Show EditForm for Selected Row in GridEX1
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    ''' <summary>
    ''' Show ViewForm for Selected Row in GridEX1
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' if ucWhere2.Visible it is visible if not hidden.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click

        ' Toggles the floating search panel. BringToFront keeps it above the grid when it is
        ' shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhere1"

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The inline panel replaces the current where condition, so earlier searches do not
        ' accumulate, then refills the grid.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

#End Region

#Region "ucWhere2"

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' Works like the inline panel, but also hides the floating panel once the grid is
        ' refilled.
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "OptFilter"

    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        ' Three CheckedChanged events share this handler, so any change recomputes the state. All
        ' date and number inputs are disabled first, then only the group for the checked option is
        ' enabled, and only while the filter checkbox is on. With the checkbox off, both groups
        ' stay disabled.
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        cboFDate_FieldName.Enabled = False
        lblDocNo.Enabled = False

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            cboFDate_FieldName.Enabled = True

            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            lblDocNo.Enabled = True

            txtDocNo1.Focus()
        End If
    End Sub

#End Region

#Region "btn_Appendix"

    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click

        ' Stops on an empty grid, a missing current row, or a current row with a negative
        ' RowIndex.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim SL_PriceListH_ID As Long
        Dim DocNo As String

        ' Unreadable cells fall back to -1 and an empty DocNo. The appendix form then opens
        ' non-modally, tied to this price list's type and RowID, with a caption that ends in
        ' DocNo.
        SL_PriceListH_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1)
        DocNo = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells.Item("DocNo").Value, "")

        Dim GN_FrmSelectAppendix_ As New GN_FrmSelectAppendix
        With GN_FrmSelectAppendix_
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = GN_Fix_AppendixType.SL_PriceListH
            .DocumentID_ = SL_PriceListH_ID
            .DocumentInfo_ = "ضمائم مربوط به اعلامیه قیمت فروش به شماره : " & DocNo
            .Show()
            .Focus()
        End With

    End Sub

#End Region

#Region "btn_Select_All"

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Adds each row index from 0 to RowCount-1 to SelectedItems. The Finally block
            ' re-enables the button even if an add throws.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

#End Region


#End Region

#Region "Form Common Functions"

    Private Sub FormLoadEvents()

        ' The order matters: Fill_Grid reads both combo indexes and the date pickers, so they are
        ' set before the first fill. Index 0 selects the FDate field and non-void records. Both
        ' dates start at today.
        If Me.IsShowMaximized_ = True Then
            WindowState = FormWindowState.Maximized
        End If

        cboFDate_FieldName.SelectedIndex = 0
        cboIsVoid.SelectedIndex = 0


        Set_ucf_Properties_ucfSL_SaleCenter()

        With UcGridToolBar1
            ' UniqName joins the form name with the current user's RowID, so the key is per user.
            ' UniqNameReport uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        WhereCondition_ = "and (1=1)"
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()


        'Set UserAccess
        SetUserAccess()

        LoadSettings()

    End Sub

    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()

        Dim WhereClause As String

        With ucfSL_SaleCenter
            .ConnectionString = PublicVariables.CnString

            WhereClause = ""
            ' Limits the picker to sale centers of the current company. For example, company RowID
            ' 3 gives "(GN_Company_ID = 3) ".
            WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = WhereClause

        End With

    End Sub

    ''' <summary>
    ''' Public, so code that holds a reference to this form can refresh it. Other Select_All
    ''' arguments come straight from the controls at call time.
    ''' </summary>
    Public Sub Fill_Grid()

        'Save current_RowID
        Set_current_RowID()

        Dim cls_ As New ERP_DatabaseLayer.Sale.SL_PriceListH
        Dim DocNo1, DocNo2 As Int64

        Dim SearchDocs As SearchDocs
        Dim FDate_FieldName As String
        Dim SL_PriceListH_IsVoid As BolThreeState

        'Check Input Validating
        DocNo1 = WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        ' Each document number becomes -1 when its box is empty or not numeric.
        DocNo2 = WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' Date_And_No is sent when the filter checkbox is off. ByDocNo or Date is sent only when it is
        ' on. Both dates and both numbers are passed either way.
        SearchDocs = SearchDocs.Date_And_No

        ' If the checkbox is on but neither option is checked, SearchDocs stays Date_And_No, just
        ' as when the checkbox is off.
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs = SearchDocs.ByDocNo
            ElseIf optFDate.Checked Then
                SearchDocs = SearchDocs.Date
            End If
        End If

        FDate_FieldName = ""
        ' Index 0 filters on FDate and index 1 on FDateStart. Any other index, such as -1, sends
        ' an empty field name.
        Select Case cboFDate_FieldName.SelectedIndex
            Case 0
                FDate_FieldName = "FDate"
            Case 1
                FDate_FieldName = "FDateStart"
        End Select

        SL_PriceListH_IsVoid = ERP_Common.Enums.BolThreeState.All
        ' Index 0 gives No (non-void only) and 1 gives Yes. Index 2, or any other index, leaves
        ' the preset All.
        Select Case cboIsVoid.SelectedIndex
            Case Is = 0
                SL_PriceListH_IsVoid = ERP_Common.Enums.BolThreeState.No
            Case Is = 1
                SL_PriceListH_IsVoid = ERP_Common.Enums.BolThreeState.Yes
            Case Is = 2
                SL_PriceListH_IsVoid = ERP_Common.Enums.BolThreeState.All
        End Select

        ' Dates and document numbers are passed whatever SearchDocs is. The sale center ReturnId
        ' is converted with CLng.
        dt_ = cls_.Select_All(CLng(ucfSL_SaleCenter.ReturnId), _
                              SL_PriceListH_IsVoid, _
                              FDate_FieldName, _
                              UcFarsiDate1.Value, _
                              UcFarsiDate2.Value, _
                              DocNo1, _
                              DocNo2, _
                              SearchDocs, _
                              WhereCondition_ _
                             )

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Finds the row whose RowID equals the value saved at the start. A refresh after a search
        ' or an edit then keeps the same record current whenever it is still in the result.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1

        ' Each guard leaves current_RowID at -1.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

#Region "FastReports"

    Private Sub SetFastReportDataTable()

        'Set FastReport Source DataTable

        'Remove Columns & Translate Column Captions
        Dim dt_FR As DataTable = dt_.Copy
        ' The copy leaves the grid's table unchanged. DataColumnCollection.Remove throws when a
        ' column is absent, so Select_All must return every removed and captioned column.
        With dt_FR.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("SL_SaleCenter_ID")
            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ ثبت"
            .Item("FDateStart").Caption = "تاریخ شروع"
            .Item("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
            .Item("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"
            .Item("IsVoid").Caption = "ابطال"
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

        ' One trimmed table serves both reports and charts. The parameter table is rebuilt on
        ' every fill, so it always matches the filters that produced the data.
        UcGridToolBar1.DataTableFastReport = dt_FR
        UcGridToolBar1.DataTableChart = dt_FR

        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a single-row table of the active filters for report headers. Date columns are filled
    ''' only when the date filter is on, and number columns only when the number filter is on. The
    ''' sale center code and name are always filled. With the checkbox on and neither option
    ''' checked, no row is added. An exception is swallowed, and the table built so far is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable

        Dim dt_tmp As New DataTable

        Try

            With dt_tmp

                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("SL_SaleCenter_ID_C")
                .Columns.Add("SL_SaleCenter_ID_N")

                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"
                .Columns.Item("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
                .Columns.Item("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"

                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, _
                                  UcFarsiDate2.Value, _
                                  "", _
                                  "", _
                                  ucfSL_SaleCenter.ReturnCode, _
                                  ucfSL_SaleCenter.ReturnDesc _
                                 )
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", _
                                 "", _
                                 txtDocNo1.Text, _
                                 txtDocNo2.Text, _
                                 ucfSL_SaleCenter.ReturnCode, _
                                 ucfSL_SaleCenter.ReturnDesc _
                                )
                    End If

                Else

                    .Rows.Add("", _
                              "", _
                              "", _
                              "", _
                              ucfSL_SaleCenter.ReturnCode, _
                              ucfSL_SaleCenter.ReturnDesc _
                             )

                End If


            End With


        Catch ex As Exception

        End Try

        Return dt_tmp

    End Function

#End Region

#Region "Show Forms"

    Private Sub ShowEditForm()

        ' Checks run in order: access right 64011, then a valid current row, then the record lock.
        ' The lock check therefore only sees a real RowID.
        If Not Functions.IsAccess(64011, True) Then
            Exit Sub
        End If

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim IDValue As Long

        IDValue = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1)

        ' A locked price list stops here, before the editor opens.
        If Functions.IsLocked(GN_Fix_LockedRecordsType.SL_PriceListH, IDValue, True) Then
            Exit Sub
        End If

        ' The editor opens non-modally in Edit mode, with this form as CalledForm_.
        Dim Frm_ As New SL_FrmNewPriceListH
        With Frm_
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = IDValue
            .Show()
        End With

    End Sub

    Private Sub ShowViewForm()

        ' Viewing needs only a current row. It has no access or lock check.
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim Frm_ As New SL_FrmNewPriceListH
        With Frm_
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1)
            .Show()
        End With

    End Sub

#End Region

#Region "Deletecommand"

    Private Sub DeleteRecord()

        ' Deleting needs access right 65011 and at least one selected row.
        If Not Functions.IsAccess(65011, True) Then
            Exit Sub
        End If

        Dim TotalSelectdItems As Integer = GridEX1.SelectedItems.Count
        If TotalSelectdItems = 0 Then
            Exit Sub
        End If

        ' Only a No answer cancels. Any other result continues.
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim IsDeleted As Boolean = False
        ' Clears the shared error first, so MsgErr reports only this run's failure.
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim DeletedRecordsCount As Integer = 0

        ' The bar's maximum is the number of selected rows. It advances once per deleted row, and
        ' DoEvents keeps it repainting.
        With ProgressBarItem1
            .Visible = True
            .Maximum = TotalSelectdItems
            .Minimum = 0
            .Value = 0
        End With

        Try

            Cn.Open()
            Dim myTrans As SqlClient.SqlTransaction
            myTrans = Cn.BeginTransaction()
            Dim cls_ As New SL_PriceListH(myTrans, Cn)
            ' Every Delete_ call shares one connection and transaction. On the first failure, the
            ' grid moves to that row and Exit Try skips Commit, so IsDeleted stays False and the
            ' error is shown.
            For Each GridEXRow As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Long = WelmeviaValidation.Validating.GetNumericValue(GridEXRow.GetRow.Cells("RowID").Value, -1)
                If cls_.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID_, -1)) = True Then
                    DeletedRecordsCount += 1
                Else
                    GridEX1.MoveTo(GridEXRow.GetRow)
                    Exit Try
                End If

                With ProgressBarItem1
                    .Value += 1
                End With
                Bar1.Refresh()
                My.Application.DoEvents()

            Next
            ' Commit is reached only after every selected row has been deleted. IsDeleted becomes
            ' True only here.
            myTrans.Commit()
            IsDeleted = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed after both success and failure.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        ' The grid is refilled and the count reported only after a commit that removed at least
        ' one row.
        If IsDeleted Then
            If DeletedRecordsCount > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & DeletedRecordsCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        With ProgressBarItem1
            .Visible = False
        End With

    End Sub

#End Region

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style. Any error here is ignored, so the form still opens.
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
