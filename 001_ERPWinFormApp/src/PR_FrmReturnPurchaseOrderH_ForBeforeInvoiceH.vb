' Shows a pick list of purchase orders for the before-invoice header whose ID the caller puts in
' PR_BeforeInvoiceH_ID_, and hands the chosen order's RowID back through ReturnRowID and
' IsSelected. On load and after each search, Fill_Grid loads the header's vendor and supplier IDs.
' It then queries the orders with those IDs, the date or document-number range chosen in the
' filter controls, and the clause from ucWhere1 or ucWhere2. It rebinds the grid and tries to put
' the cursor back on the row that was current before. Selecting a row by button or double-click
' stores its RowID, sets IsSelected and closes the form, so the caller reads both after ShowDialog
' returns.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_DatabaseLayer

Public Class PR_FrmReturnPurchaseOrderH_ForBeforeInvoiceH

    ' Properties 
    Dim current_RowID As Int64 = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Person-type row IDs for the vendor and supplier used as query filters; -1 means none is
    ''' chosen.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

    ''' <summary>
    ''' Must be set before the form loads, because Fill_Grid runs during load and reads it to get
    ''' the vendor and supplier.
    ''' </summary>
    Public PR_BeforeInvoiceH_ID_ As Int64 = -1

    Dim IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Clause handed to the query. It starts as "and (1=1)", which matches every row, and is
    ''' replaced whole by the clause from either search control.
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    ''' <summary>
    ''' Meaningful only when IsSelected is True; otherwise it keeps its initial -1.
    ''' </summary>
    Dim ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Int64)
            ReturnRowID_ = value
        End Set
    End Property

    Dim IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property


#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating search panel if it is open, so a second Escape is needed
        ' to close the form.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert, Keys.F2

            Case Keys.F3

        End Select
    End Sub

#End Region

#Region "GridEX1"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select

    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Routed through the Select button so double-click gets the same empty-grid and
        ' no-current-row guards.
        btnSelect.PerformClick()
    End Sub
#End Region

#Region "UcGridToolBar1"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel and brings it to the front so it is not hidden behind
        ' the grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
#End Region

#Region "ucWhere1"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region "ucWhere2"
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The panel hides only after the grid has been refilled with the new clause.
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "chkFilter_FDateOrDocNo"

    ''' <summary>
    ''' Shared by the filter checkbox and both option buttons: every date and document-number
    ''' control is disabled first. Then only the group for the checked option is enabled, and only
    ''' while the checkbox is ticked, so unticking it leaves both groups disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If

    End Sub
#End Region

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            ' Opens the person picker limited to vendors. It uses the same IsSelected/ReturnRowID
            ' handshake this form offers its own caller, and disposes the picker after it closes.
            Using frm As New GN_FrmReturnPerson_PersonType()
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If frm.IsSelected Then
                    Dim ObjPerson As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    ' Row code and ID_N are looked up from the returned person-type row only to
                    ' show them; the filter itself uses the stored ID.
                    Dim RowCode_ As String = ObjPerson.Get_RowCode(frm.ReturnRowID)
                    Dim ID_N_ As String = ObjPerson.Get_GN_Person_ID_N(frm.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = frm.ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = RowCode_
                    txtGN_Person_ID_N_Vendor.Text = ID_N_
                End If
            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' -1 puts the vendor filter back to "none"; the text boxes are cleared to match.
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub


    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType()
            With frm
                ' Same flow as the vendor picker, limited to suppliers.
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If frm.IsSelected Then
                    Dim ObjPerson As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Dim RowCode_ As String = ObjPerson.Get_RowCode(frm.ReturnRowID)
                    Dim ID_N_ As String = ObjPerson.Get_GN_Person_ID_N(frm.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = frm.ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = RowCode_
                    txtGN_Person_ID_N_Supplier.Text = ID_N_
                End If
            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Three guards: an empty grid, no current row, or a row with a negative index (not a data
        ' row) all leave IsSelected False.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' Reads the hidden "RowID" column of the current row, with -1 passed to GetNumericValue as
        ' the fallback value.
        ReturnRowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        IsSelected_ = True
        Me.Close()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#Region "Form Events"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            ' The toolbar name combines the form name and the current user's RowID, so it differs
            ' per user; the report name is the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        WhereCondition_ = "and (1=1)"
        ' Both ends of the date range start at today's date, so a date filter before any edit
        ' covers only today.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        ' The grid is filled before the search controls and toolbar finish loading, and
        ' LoadSettings runs last so grid styling is applied to the bound data.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        Dim ObjBeforeInvoice As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH
        ' Each refresh reloads both IDs from the header. This replaces any vendor or supplier set
        ' or cleared with the pick buttons since the last refresh.
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = ObjBeforeInvoice.Get_GN_Person_GN_Fix_PersonType_ID_Supplier(PR_BeforeInvoiceH_ID_)
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = ObjBeforeInvoice.Get_GN_Person_GN_Fix_PersonType_ID_Vendor(PR_BeforeInvoiceH_ID_)
        ' Captured before the data source changes, since rebinding moves the current row.
        Set_current_RowID()
        Dim ObjPurchaseOrder As New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderH
        Dim DocNo1 As Int64 = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim DocNo2 As Int64 = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        ' The search type stays All unless the filter checkbox is ticked. For example, checkbox
        ' ticked with optFDate checked gives FDate and the two date values bound the query.
        ' Unticked, the ranges are still passed but the search type is All.
        Dim SearchDocs_ As Enums.SearchDocs = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocs_ = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked = True Then
                SearchDocs_ = Enums.SearchDocs.FDate
            End If
        End If

        dt_ = ObjPurchaseOrder.Select_For_PR_BeforeInvoiceH(GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDocs_, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Moves the cursor to the row whose RowID matches the one captured before the refresh;
        ' with -1 or an order no longer returned, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID)

    End Sub
    Private Sub Set_current_RowID()
        ' Reset first, so every early exit below leaves -1.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    Private Sub SetFastReportDataTable()
    End Sub
    Private Sub LoadSettings()
        Try
            ' A styling failure is swallowed so it cannot stop the form from opening.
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
