' A lookup dialog that lists purchase return invoices for a warehouse output document and gives
' back the RowID of the row the user picks. On load it sets up the toolbar, sets both date fields
' to today, fills the grid and then styles it. Fill_Grid is the single query path: the vendor and
' supplier choices, the date or document-number range and the where text from either where control
' all feed it, and it returns the cursor to the row that was current before. The caller reads
' IsSelected and ReturnRowID after the form closes, and IsSelected stays False when the form is
' left with Escape or Exit.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer

Public Class PR_FrmReturnInvoiceReturnH_ForWH_OutputDocH

#Region "Properties"
    ''' <summary>
    ''' RowID of the row that was current before a refill, so Fill_Grid can move back to it; -1 when
    ''' there was no current data row.
    ''' </summary>
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Person-type row ids chosen for the vendor and supplier filters; -1 until one is picked and
    ''' again after it is removed.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1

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
    ''' Extra condition text passed to the query. FormLoadEvents sets it on load, so any value
    ''' assigned through the property before loading is replaced.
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
    ''' Stays -1 unless btnSelect reads a RowID from the current grid row.
    ''' </summary>
    Dim ReturnRowID_ As Long = -1
    Public Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Long)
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
#End Region

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating ucWhere2 panel if it is open, and only a second Escape
        ' closes the form. Insert, F2 and F3 have empty cases, so those keys do nothing here.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert, Keys.F2

            Case Keys.F3

        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' RowCount is checked so that MoveFirst and MoveLast are never called on an empty
                ' grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-clicking runs btnSelect's checks and return path, so both ways of choosing give
        ' the same result.
        btnSelect.PerformClick()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the second where panel and brings it to the front, because it sits over the
        ' grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' ucWhere1 stays visible after a search, while ucWhere2 is hidden once its search has run.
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

    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, optFDate.CheckedChanged, optDocNo.CheckedChanged
        ' Handles changes from the checkbox and both options. Every date and number control is
        ' disabled first, and then only the pair for the checked option is enabled, and only when
        ' the filter checkbox is on. With the checkbox off, both pairs stay disabled.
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

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            ' The dialog is disposed when the block ends. If it closes without a selection, the
            ' earlier vendor id and texts are kept. Any error is swallowed, so the filter is left
            ' as it was.
            Using frmSearch As New GN_FrmReturnPerson_PersonType
            With frmSearch
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor 'فروشنده
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID

                    Dim objPersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = objPersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    Me.txtGN_Person_ID_N_Vendor.Text = objPersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' Clearing the id and texts does not refill the grid; the change takes effect on the next
        ' search.
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        Me.txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            ' Same flow as the vendor picker, with the person-type filter set to Supplier and the
            ' result stored in the supplier id.
            Using frmSearch As New GN_FrmReturnPerson_PersonType
            With frmSearch
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier 'تامین کننده
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID

                    Dim objPersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = objPersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    Me.txtGN_Person_ID_N_Supplier.Text = objPersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        Me.txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' These guards stop the cell read below from running on an empty grid, with no current
        ' row, or on a row whose RowIndex is negative.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' GetNumericValue is given -1 as its fallback when the RowID cell cannot be read as a
        ' number.
        ReturnRowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub FormLoadEvents()
        ' IsShowMaximized is read only here, so it must be set before the form is shown.
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' The toolbar's UniqName adds the current user's RowID to the form name, while
            ' UniqNameReport uses the form name alone.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' "and (1=1)" is always true, so the first fill adds no extra condition.
        WhereCondition_ = "and (1=1)"
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        ' The grid is filled before the where and toolbar controls are loaded and before
        ' LoadSettings styles it.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()
    End Sub

    Sub Fill_Grid()
        ' Must run before DataSource is replaced, because after that the previous current row no
        ' longer exists.
        Set_current_RowID()

        Dim objPurchase As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
        Dim invoice_no_1, invoice_no_2 As Long
        Dim SearchDocNoOrFDate As ERP_Common.Enums.SearchDocs

        ' An empty or non-numeric box gives -1. Both numbers and both dates are passed whatever
        ' the search mode is.
        invoice_no_1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        invoice_no_2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' The mode stays Both unless the filter checkbox is on. For example, with the checkbox on
        ' and optDocNo checked the mode is DocNo; with the checkbox on and neither option checked
        ' it stays Both.
        SearchDocNoOrFDate = ERP_Common.Enums.SearchDocs.Both
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocNoOrFDate = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                SearchDocNoOrFDate = ERP_Common.Enums.SearchDocs.[Date]
            End If
        End If
        dt_ = objPurchase.Select_For_WH_OutputDocH(GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, UcFarsiDate1.Value, UcFarsiDate2.Value, invoice_no_1, invoice_no_2, SearchDocNoOrFDate, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Searches the RowID column for current_RowID and moves the cursor back to the row that
        ' was current before the refill, if that row is still in the new result.
        GridEX1.Find(GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first, so any early exit leaves -1 and Fill_Grid then has no previous row to
        ' return to.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style after the first fill. Errors are ignored, so a styling
            ' failure does not stop the form from opening.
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
