' Shows a searchable list of sale invoice headers and returns the one the user picks. Grid
' contents come from Fill_Grid, which reads the customer and marketer IDs chosen through a person
' picker dialog, the sale center and delivery place lookups, an optional date or document-number
' range, and a free-text where fragment from the ucWhere controls. Every refresh tries to keep the
' previously current row selected. Choosing a row by button or double-click stores its RowID in
' ReturnRowID, sets IsSelected and closes the form, so a caller reads both properties after
' ShowDialog returns. Load resets WhereCondition to a match-all fragment before the first fill.
Imports ERP_Common
Imports ERP_DatabaseLayer.Sale
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Public Class SL_FrmReturnInvoiceH

    ''' <summary>
    ''' RowID of the grid's current row, captured just before each refill so Fill_Grid can move back
    ''' to the same invoice afterwards; -1 when no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Filter IDs from the person picker dialog; -1 is the value the Remove buttons restore when a
    ''' selection is cleared.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1

    Dim IsShowMaximized_ As Boolean = False
    Dim WhereCondition_ As String

    ''' <summary>
    ''' Result pair for the caller: IsSelected stays False when the form is closed by Exit or
    ''' Escape, so ReturnRowID is meaningful only when IsSelected is True.
    ''' </summary>
    Dim ReturnRowID_ As Int64 = -1
    Dim IsSelected_ As Boolean = False

    Property IsShowMaximized() As Boolean
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
        Get
            Return IsShowMaximized_
        End Get
    End Property

    Property WhereCondition() As String
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
        Get
            Return WhereCondition_
        End Get
    End Property

    Property ReturnRowID() As Int64
        Set(ByVal value As Int64)
            ReturnRowID_ = value
        End Set
        Get
            Return ReturnRowID_
        End Get
    End Property

    Property IsSelected() As Boolean
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
        Get
            Return IsSelected_
        End Get
    End Property

 
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the floating search panel when it is open, so only a second
                ' Escape closes the form.
                If ucWhere2.Visible Then ucWhere2.Visible = False Else Me.Close()
            Case Keys.F2, Keys.Insert
            Case Keys.F3

        End Select

    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Routed through btnSelect so a double-click gets the same empty-grid and current-row guards
    ''' as the button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' ucWhere2 is a floating search panel toggled by the toolbar; BringToFront keeps it above
        ' the grid when shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The new fragment replaces any earlier search, which does not accumulate.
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
    ''' Shared by both radio buttons and the checkbox. Everything is disabled first, then only the
    ''' pair matching the checked option is enabled, and only while the filter checkbox is ticked.
    ''' This mirrors how Fill_Grid picks its SearchDocs mode.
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

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True

            lblFDate1.Enabled = True
            lblFDate2.Enabled = True

            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True

            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True

            txtDocNo1.Focus()

        End If

    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(sender As Object, e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                ' The picker is limited to persons of the Customer type; after a pick, the row
                ' code and the person's ID text are looked up again from the returned ID for
                ' display.
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    Dim General_DL As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = General_DL.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    txtGN_Person_ID_N_Customer.Text = General_DL.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(sender As Object, e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(sender As Object, e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                ' Same flow as the customer picker but limited to the Marketer person type and
                ' stored in the marketer filter ID.
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    Dim General_DL As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = General_DL.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    txtGN_Person_ID_N_Marketer.Text = General_DL.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Despite the Supplier name, this handles the marketer Remove button and resets the marketer
    ''' filter to -1.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(sender As Object, e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' The three guards stop a selection when the grid is empty or has no real current row,
        ' such as a group or header position with a negative index.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ReturnRowID_ = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        ' IsSelected is set before Close so it is already true when the caller's ShowDialog
        ' returns.
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#Region " FormLoadEvents, Fill_Grid "

    Private Sub FormLoadEvents()
        ' Read at load time, so IsShowMaximized must be set before the form is shown.
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        ' The lookups are configured before Fill_Grid because Fill_Grid reads their ReturnId
        ' values as filters.
        Set_ucf_Properties_ucfSL_DeliveryPlace()
        Set_ucf_Properties_ucfSL_SaleCenter()
        With UcGridToolBar1
            ' The toolbar's UniqName combines the form name with the current user's RowID, while
            ' the report name uses the form name alone.
            .UniqName = Me.Name & (CurrentUserInfo_.RowID).ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' An always-true fragment that begins with "and", so the first fill applies no extra
        ' condition until a search replaces it.
        WhereCondition_ = "and (1=1)"

        ' Both bounds start with the same value, so choosing the date filter without editing it
        ' searches a single day.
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
    ''' Limits the sale center lookup to rows of the current company; the delivery place lookup
    ''' below uses the same condition.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = CnString
            Dim strWhere As String = ""
            strWhere += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = strWhere
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = CnString
            Dim strWhere As String = ""
            strWhere += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = strWhere
        End With
    End Sub

    Public Sub Fill_Grid()

        ' Must run before dt_ is replaced, since rebinding the grid loses the current row.
        Set_current_RowID()

        Dim DL As New SL_InvoiceH
        Dim DocNo1, DocNo2 As Int64
        Dim SearchDocs As Enums.SearchDocs

        ' Document-number text is converted with -1 given as the default; these values reach
        ' Select_All in every mode, but the mode passed alongside tells it which range applies.
        DocNo1 = Convert.ToInt64(GetNumericValue(txtDocNo1.Text, -1))
        DocNo2 = Convert.ToInt64(GetNumericValue(txtDocNo2.Text, -1))
        ' Mode stays All unless the filter checkbox is ticked; then the checked option picks the
        ' document-number or date range, matching the controls enabled in optFDate_CheckedChanged.
        SearchDocs = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs = Enums.SearchDocs.BetweenDocNo
            ElseIf optFDate.Checked Then
                SearchDocs = Enums.SearchDocs.BetweenDates
            End If
        End If

        dt_ = DL.Select_All(GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, CLng(ucfSL_SaleCenter.ReturnId), CLng(ucfSL_DeliveryPlace.ReturnId), _
            UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDocs, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Searches the RowID column for the remembered ID so the same invoice stays current after
        ' the refresh; for example, if invoice 42 was current before a new search and is still in
        ' the result, it is current again afterwards.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style once at load; a styling failure is ignored so it
            ' cannot stop the form from opening.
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
