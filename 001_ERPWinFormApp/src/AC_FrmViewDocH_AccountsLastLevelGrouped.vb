' Shows one accounting voucher header, picked by RowID_, above a grid of its detail amounts
' grouped by last-level account, and lets the user step through vouchers by document number. On
' load, SHOW_INFO_ fills the header, and its document number is then copied into txtSearch; that
' text change runs Search_, which turns the number back into a RowID and reloads the header and
' the grid. RowID_ and WhereCondition_ are the shared state: every grid reload passes both to the
' grouped query, and the where controls replace the condition before reloading. Each reload also
' gives the toolbar a captioned copy of the rows and a one-row header table for reports and
' charts.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Accounting

Public Class AC_FrmViewDocH_AccountsLastLevelGrouped

#Region "- Properties -"

    ''' <summary>
    ''' RowID of the grid row selected before a reload, so Fill_Grid can select it again afterwards;
    ''' -1 means no row was selected.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest result of the grouped query; it is both the grid's data source and the source of the
    ''' report copy.
    ''' </summary>
    Dim dt_ As DataTable = New DataTable
    ''' <summary>
    ''' Public so the opener can choose the voucher before Show; Search_ overwrites it whenever
    ''' txtSearch changes.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' When True, load maximizes the window; the view-switch buttons set it False on the form they
    ''' open so the copied Size and Location take effect.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Dim WhereCondition_ As String

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Any value set here before the form loads is replaced in FormLoadEvents with the unfiltered
    ''' condition.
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

#Region "Form & Controls - Event Handler"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides the ucWhere2 filter panel if it is open; only a second Escape closes the
    ''' form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then ucWhere2.Visible = False Else Me.Close()

        End Select
    End Sub
    ''' <summary>
    ''' The RowCount checks keep Home and End from moving in an empty grid.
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
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    ''' <summary>
    ''' Replaces the whole condition, not adds to it, and reloads while keeping the current voucher.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere1.Search_Click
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
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

    End Sub
    ''' <summary>
    ''' Opens the ungrouped last-level view of the same voucher exactly over this window (manual
    ''' start position with the same size and location), then closes this form.
    ''' </summary>
    Private Sub btnViewDocH_LastLevel_Click(sender As Object, e As EventArgs) Handles btnViewDocH_LastLevel.Click
        Dim frm As AC_FrmViewDocH_AccountsLastLevel = New AC_FrmViewDocH_AccountsLastLevel()
        With frm
            .IsShowMaximized = False
            .RowID_ = RowID_
            .StartPosition = FormStartPosition.Manual
            .Size = Me.Size
            .Location = Me.Location
            .Show()
        End With
        Me.Close()
    End Sub
    Private Sub btnViewDocH_AccountKol_Click(sender As Object, e As EventArgs) Handles btnViewDocH_AccountKol.Click
        Dim frm As AC_FrmViewDocH_AccountsKol = New AC_FrmViewDocH_AccountsKol()
        With frm
            .IsShowMaximized = False
            .RowID_ = RowID_
            .StartPosition = FormStartPosition.Manual
            .Size = Me.Size
            .Location = Me.Location
            .Show()
        End With
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reads the number in txtSearch (0 if not numeric) and moves one up, wrapping to the first
    ''' number at or past the last. With First 1 and Last 50: 7 gives 8, 50 gives 1, and "abc" gives
    ''' 0 and then 1. Setting txtSearch.Text triggers Search_, which does the loading.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        Dim DocNoChanged As Int64
        Dim OldNo As Int64
        Dim Obj As AC_DocH = New AC_DocH()
        Dim First As Int64 = Obj.Get_First_DocNo
        Dim Last As Int64 = Obj.Get_Last_DocNo()
        OldNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSearch.Text, 0)
        If (OldNo < Last) Then
            DocNoChanged = OldNo + 1
            txtSearch.Text = DocNoChanged.ToString
        Else
            DocNoChanged = First
            txtSearch.Text = DocNoChanged.ToString
        End If

    End Sub
    ''' <summary>
    ''' Moves one down, wrapping to the last number at or below the first. With First 1 and Last 50:
    ''' 8 gives 7, 1 gives 50, and empty text gives 0, which is not above First, so 50.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click

        Dim DocNoChanged As Int64
        Dim OldNo As Int64
        Dim Obj As AC_DocH = New AC_DocH()
        Dim First As Int64 = Obj.Get_First_DocNo
        Dim Last As Int64 = Obj.Get_Last_DocNo()
        OldNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSearch.Text, 0)
        If (OldNo > First) Then
            DocNoChanged = OldNo - 1
            ' Keeps the number from going below zero; this only matters when First itself is zero
            ' or negative.
            If DocNoChanged <= 0 Then DocNoChanged = 0
            txtSearch.Text = DocNoChanged.ToString
        Else

            DocNoChanged = Last
            txtSearch.Text = DocNoChanged.ToString
        End If

    End Sub
    ''' <summary>
    ''' Each keystroke reloads, so typing 123 loads documents 1, 12 and 123 in turn.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Search_()
    End Sub
#End Region

#Region "Form Funcitons"

    ''' <summary>
    ''' Order matters: the toolbar and WhereCondition_ are set before txtSearch gets its text,
    ''' because that assignment already fills the grid through Search_.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtSearch.MaxLength = 10
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Appending the logged-in user's RowID gives the toolbar a different name for each
            ' user.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' An always-true clause that leaves the first load unfiltered while keeping the "and ..."
        ' form the grouped query receives.
        WhereCondition_ = "and (1=1)"

        SHOW_INFO_()
        ' Fires TextChanged and so Search_, which is where the grid is first filled; if no header
        ' was found the box is empty and Search_ looks up -1.
        txtSearch.Text = txtDocNo.Text

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub
    ''' <summary>
    ''' Takes the first row of the full-info query for RowID_; when nothing is found every field is
    ''' cleared so no values from the previous voucher remain.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim Obj As AC_DocH = New AC_DocH
        Dim dt As DataTable = New DataTable
        dt = Obj.Select_By_RowID_FullInfo(RowID_, "")
        If dt.Rows.Count > 0 Then
            txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("DocNo"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            txtFDate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate"), "")
            txtInsertedBy_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("InsertedBy_N"), "")
            txtUpdatedBy_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("UpdatedBy_N"), "")
            txtAC_Fix_DocHType_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("AC_Fix_DocHType_ID_N"), "")
            txtFDateInsert.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDateInsert"), "")
            txtFDateUpdate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDateUpdate"), "")
            txtFTimeInsert.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FTimeInsert"), "")
            txtFTimeUpdate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FTimeUpdate"), "")
            txtRowUpdateVersion.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowUpdateVersion"), "")
        Else
            txtDocNo.Text = ""
            txtRowDesc.Text = ""
            txtFDate.Text = ""
            txtInsertedBy_N.Text = ""
            txtUpdatedBy_N.Text = ""
            txtAC_Fix_DocHType_ID_N.Text = ""
            txtFDateInsert.Text = ""
            txtFDateUpdate.Text = ""
            txtFTimeInsert.Text = ""
            txtFTimeUpdate.Text = ""
            txtRowUpdateVersion.Text = ""
        End If

        dt = Nothing
        Obj = Nothing

    End Sub
    ''' <summary>
    ''' Remembers the selected row, requeries with RowID_ and WhereCondition_, rebinds, refreshes
    ''' the report tables, then Find selects the row with the remembered RowID so the selection
    ''' survives a reload or a new filter.
    ''' </summary>
    Public Sub Fill_Grid()

        Set_current_RowID()

        Dim obj As AC_Reports = New AC_Reports
        dt_ = obj.ViewDocD_AccountLastLevel_Grouped(RowID_, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()

        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID cell gives -1.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub
    ''' <summary>
    ''' Works on a copy so removing RowID and changing captions does not touch the grid's table. The
    ''' captions are Persian labels for account code, account name, debit and credit. If the query
    ''' result lacks any of these columns an exception is thrown; when called from Search_ it is
    ''' caught there.
    ''' </summary>
    Private Sub SetFastReportDataTable()

        Dim _dt As DataTable = dt_.Copy

        With _dt.Columns
            .Remove("RowID")

            .Item("FullRowCode").Caption = "کد حساب"
            .Item("FullRowName").Caption = "نام حساب"
            .Item("SumBedTot").Caption = "بدهکار"
            .Item("SumBesTot").Caption = "بستانکار"
        End With

        UcGridToolBar1.DataTableFastReport = _dt
        UcGridToolBar1.DataTableChart = _dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds the report header from the text boxes, so it must run after SHOW_INFO_. Errors are
    ''' swallowed and the table is returned as far as it was built.
    ''' </summary>
    Private Function ReportParameters() As DataTable

        Dim _dt As New DataTable
        Try
            With _dt
                .Columns.Add("FDate")
                .Columns.Add("DocNo")
                .Columns.Add("RowDesc")
                .Columns.Add("AC_Fix_DocHType_ID_N")

                .Columns.Item("FDate").Caption = "تاریخ سند"
                .Columns.Item("DocNo").Caption = "شماره سند"
                .Columns.Item("RowDesc").Caption = "شرح سند"
                .Columns.Item("AC_Fix_DocHType_ID_N").Caption = "نوع سند"

                .Rows.Add(txtFDate.Text, txtDocNo.Text, txtRowDesc.Text, txtAC_Fix_DocHType_ID_N.Text)
            End With
        Catch ex As Exception
        End Try

        Return _dt

    End Function
    ''' <summary>
    ''' Runs on every change to txtSearch. It maps the typed document number to a RowID, then
    ''' reloads both the header and the grid. The box is disabled during the load and DoEvents
    ''' repaints it. On an error the previous voucher is loaded again and the error is shown. The
    ''' box is re-enabled and refocused in Finally.
    ''' </summary>
    Private Sub Search_()

        Dim focused As Boolean = txtSearch.Focused
        ' Saved before RowID_ is overwritten so the catch block can restore it.
        Dim Previous_RowID As Int64 = RowID_
        txtSearch.Enabled = False
        My.Application.DoEvents()
        Try
            ' Non-numeric text becomes -1 and is still passed to Get_RowID.
            Dim DocNo As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSearch.Text, -1)
            Dim Obj As AC_DocH = New AC_DocH
            RowID_ = Obj.Get_RowID(DocNo)
            Obj = Nothing

            SHOW_INFO_()
            Fill_Grid()
        Catch ex As Exception
            ' Loading failed, so the previously shown voucher is loaded again and the error is shown.
            RowID_ = Previous_RowID
            Try
                SHOW_INFO_()
                Fill_Grid()
            Catch
            End Try
            MessageBox.Show(ex.Message)
        Finally
            txtSearch.Enabled = True
            ' Focus is returned only when the user was typing in the box, so Next and Previous
            ' clicks do not move it there.
            If focused Then txtSearch.Focus()
        End Try

    End Sub
    ''' <summary>
    ''' Failures while styling the grid are ignored, so they never stop the form from opening.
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
