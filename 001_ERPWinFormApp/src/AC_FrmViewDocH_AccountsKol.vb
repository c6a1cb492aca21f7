' Shows one accounting voucher's header fields and a grid of its lines totalled per top-level
' account, taken from AC_Reports.ViewDocD_AccountKol for the header in RowID_. On load,
' FormLoadEvents shows the header and copies its document number into txtSearch. Whenever
' txtSearch's text changes, Search_ runs: it resolves RowID_ from the typed number, then calls
' SHOW_INFO_ and Fill_Grid. Next/Previous only rewrite txtSearch, and the filter controls only
' replace WhereCondition_ before refilling the grid. RowID_, WhereCondition_ and dt_ are the state
' these routines share, and the header text boxes also feed the report parameters.
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common.PublicVariables
Public Class AC_FrmViewDocH_AccountsKol
    ''' <summary>
    ''' RowID of the grid row selected before a refill, so Fill_Grid can select the same row again
    ''' once the grid is rebound; -1 means no row.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Last result of ViewDocD_AccountKol, bound to the grid and copied for the toolbar's report
    ''' and chart.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Voucher header row to show; callers set it before Show, and Search_ replaces it whenever the
    ''' document number changes.
    ''' </summary>
    Public RowID_ As Int64 = -1
#Region " IsShowMaximized / WhereCondition "
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
#End Region
#Region " ThisForm Sub "
    'FormClosed
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    'Load
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    'KeyDown
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the pop-up filter panel if it is open, and closes the form
                ' only on a later press.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    'GridEX1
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

#End Region
#Region " Sub "
#Region " Sub  GridEx "
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        '' NOT USED
    End Sub
#End Region
#Region " Sub UcGridToolBar "
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the pop-up filter panel; its own Search and Close handlers hide it again.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
#End Region
#Region " Sub ucWhere "
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The clause replaces any earlier filter rather than adding to it.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region
#Region " Sub ucWhere2 "
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region
#Region " Bar "
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        '' NOT USED
    End Sub
    Private Sub btnViewDocH_LastLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDocH_LastLevel.Click
        ' Switches to another view of the same voucher: the new form takes this form's RowID_,
        ' size and position, is not maximized, and this form then closes. WhereCondition_ is not
        ' passed on.
        Dim obj As New AC_FrmViewDocH_AccountsLastLevel
        With obj
            .IsShowMaximized = False
            .RowID_ = RowID_

            .StartPosition = FormStartPosition.Manual
            .Size = Me.Size
            .Location = Me.Location

            .Show()
        End With
        Me.Close()

    End Sub
    Private Sub btnViewDocH_LastLevelGrouped_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewDocH_LastLevelGrouped.Click
        Dim obj As New AC_FrmViewDocH_AccountsLastLevelGrouped
        With obj
            .IsShowMaximized = False
            .RowID_ = RowID_

            .StartPosition = FormStartPosition.Manual
            .Size = Me.Size
            .Location = Me.Location

            .Show()
        End With
        Me.Close()
    End Sub

#End Region
#Region " Next/Previous "
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim DocNo_ As Int64
        Dim obj As New AC_DocH
        ' Both bounds are read from the database on every click. Example with first 1 and last 50:
        ' text "50" wraps to 1, while "abc" reads as 0 and becomes 1.
        Dim First_DocNo As Int64 = obj.Get_First_DocNo
        Dim Last_DocNo As Int64 = obj.Get_Last_DocNo

        DocNo_ = GetNumericValue(txtSearch.Text, 0)
        If DocNo_ < Last_DocNo Then
            DocNo_ = DocNo_ + 1
            ' Only the text changes here; the voucher itself is loaded by txtSearch_TextChanged
            ' through Search_.
            txtSearch.Text = DocNo_.ToString
        Else
            DocNo_ = First_DocNo
            txtSearch.Text = DocNo_.ToString
        End If
    End Sub
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Dim DocNo_ As Int64
        Dim obj As New AC_DocH
        Dim First_DocNo As Int64 = obj.Get_First_DocNo
        Dim Last_DocNo As Int64 = obj.Get_Last_DocNo

        ' Example with first 1 and last 50: "5" becomes 4, "1" is not above the first and wraps to
        ' 50, and a non-numeric text reads as 0 and also wraps to 50.
        DocNo_ = GetNumericValue(txtSearch.Text, 0)
        If DocNo_ > First_DocNo Then
            DocNo_ = DocNo_ - 1
            ' Keeps the stepped number from going below zero.
            If DocNo_ <= 0 Then
                DocNo_ = 0
            End If
            txtSearch.Text = DocNo_.ToString
        Else
            DocNo_ = Last_DocNo
            txtSearch.Text = DocNo_.ToString
        End If
    End Sub
    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Search_()
    End Sub
#End Region
#Region " FormLoadEvents , FillCombo , SHOW_INFO_ , Fill_Grid "
    Private Sub FormLoadEvents()
        txtSearch.MaxLength = 10

        If IsShowMaximized_ = True Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' Keyed by the form name plus the current user's RowID, while the report key uses the
            ' form name alone.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' Always-true clause, so the first fill applies no filter.
        WhereCondition_ = "and (1=1)"

        ' Must run before the next line, because txtDocNo is filled here. Setting txtSearch raises
        ' TextChanged only if the text actually changes, and that event is what fills the grid.
        SHOW_INFO_()
        txtSearch.Text = txtDocNo.Text

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub SHOW_INFO_()
        Dim obj As New AC_DocH
        Dim dt As New DataTable
        ' Only the first returned row is used.
        dt = obj.Select_By_RowID_FullInfo(RowID_, "")

        If dt.Rows.Count > 0 Then
            With dt
                txtDocNo.Text = GetStringValue(.Rows(0).Item("DocNo"), "")
                txtRowDesc.Text = GetStringValue(.Rows(0).Item("RowDesc"), "")
                txtFDate.Text = GetStringValue(.Rows(0).Item("FDate"), "")
                txtInsertedBy_N.Text = GetStringValue(.Rows(0).Item("InsertedBy_N"), "")
                txtUpdatedBy_N.Text = GetStringValue(.Rows(0).Item("UpdatedBy_N"), "")
                txtAC_Fix_DocHType_ID_N.Text = GetStringValue(.Rows(0).Item("AC_Fix_DocHType_ID_N"), "")
                txtFDateInsert.Text = GetStringValue(.Rows(0).Item("FDateInsert"), "")
                txtFDateUpdate.Text = GetStringValue(.Rows(0).Item("FDateUpdate"), "")
                txtFTimeInsert.Text = GetStringValue(.Rows(0).Item("FTimeInsert"), "")
                txtFTimeUpdate.Text = GetStringValue(.Rows(0).Item("FTimeUpdate"), "")
                txtRowUpdateVersion.Text = GetStringValue(.Rows(0).Item("RowUpdateVersion"), "")
            End With
        Else
            ' With no matching header, every field is cleared so values from the previous voucher
            ' do not stay on screen.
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
        obj = Nothing
    End Sub

    Public Sub Fill_Grid()

        ' Captured before the grid is rebound, because the new DataSource resets the current row.
        Set_current_RowID()

        Dim obj As New AC_Reports
        ' The current WhereCondition_ is passed along with the header RowID.
        dt_ = obj.ViewDocD_AccountKol(RowID_, WhereCondition_)

        GridEX1.DataSource = dt_

        ' Must follow the assignment to dt_, since it copies that table.
        SetFastReportDataTable()

        ' Selects the row whose RowID equals the one captured before the refill, so the selection
        ' survives a refilter or a reload.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' A copy, so the captions set for the report do not alter the table bound to the grid.
        ' Each named column must exist in the result, because a missing name gives no column and
        ' setting its Caption then fails.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Item("RowID").Caption = "کد سیستمی حساب کل"
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("SumBed").Caption = "جمع بدهکار"
            .Item("SumBes").Caption = "جمع بستانکار"
            .Item("AC_AccountGroup_ID_C").Caption = "کد گروه حساب"
            .Item("AC_AccountGroup_ID_N").Caption = "نام گروه حساب"
            .Item("AC_Fix_AccountType_ID_N").Caption = "نوع حساب"
        End With
        ' The same captioned copy serves both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds a one-row table of header values for the report. It reads the text boxes, so
    ''' SHOW_INFO_ must have run first, which Search_ ensures by calling it before Fill_Grid.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable

        Try
            With dt
                .Columns.Add("FDate")
                .Columns.Add("DocNo")
                .Columns.Add("RowDesc")
                .Columns.Add("AC_Fix_DocHType_ID_N")

                .Columns("FDate").Caption = "تاریخ سند"
                .Columns("DocNo").Caption = "شماره سند"
                .Columns("RowDesc").Caption = "شرح سند"
                .Columns("AC_Fix_DocHType_ID_N").Caption = "نوع سند"

                .Rows.Add(txtFDate.Text, txtDocNo.Text, txtRowDesc.Text, txtAC_Fix_DocHType_ID_N.Text)
            End With

        Catch ex As Exception

        End Try

        Return dt
    End Function
#End Region
#Region " Search_ "
    Private Sub Search_()
        ' Disabling the box removes its focus, so the earlier focus state is kept to restore it in
        ' Finally.
        Dim Search_IsFocused As Boolean = txtSearch.Focused
        Dim Previous_RowID As Int64 = RowID_
        txtSearch.Enabled = False
        ' Lets the disabled state repaint before the database calls start.
        My.Application.DoEvents()
        Try
            ' Text that is not numeric becomes -1 instead of raising an error here.
            Dim DocNo_ As Int64 = GetNumericValue(txtSearch.Text, -1)
            Dim obj As New AC_DocH
            RowID_ = obj.Get_RowID(DocNo_)
            obj = Nothing

            SHOW_INFO_()
            Fill_Grid()
            ' Leaves on success; the Finally block still runs, re-enabling and refocusing the box.
            Exit Sub
        Catch ex As Exception
            ' Loading failed, so the previously shown voucher is loaded again and the error is shown.
            RowID_ = Previous_RowID
            ' Errors from this reload are ignored so that the original exception message is the
            ' one shown.
            Try
                SHOW_INFO_()
                Fill_Grid()
            Catch
            End Try
            MessageBox.Show(ex.Message)
        Finally
            txtSearch.Enabled = True
            If Search_IsFocused Then
                txtSearch.Focus()
            End If
        End Try
    End Sub
#End Region
#Region " LoadSettings - SaveSettings "
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style; any failure is ignored so the form still opens.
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
#Region " SetUserAccess "
    Private Sub SetUserAccess()
    End Sub

#End Region
#End Region

End Class
