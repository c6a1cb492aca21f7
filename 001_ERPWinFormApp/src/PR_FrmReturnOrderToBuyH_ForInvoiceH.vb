' A lookup dialog lists order-to-buy headers for the vendor of one purchase invoice and returns
' the RowID of the row the user picks. The caller sets PR_InvoiceH_ID_ (and IsShowMaximized if
' wanted) before showing the form, then reads IsSelected and ReturnRowID after it closes. On load
' the form seeds the where condition and both date pickers with today's date and fills the grid.
' Each refill looks up the vendor from the invoice, remembers the focused row, queries with the
' chosen date or document-number filter plus the where clause, then refocuses the remembered row.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Purchase
Imports WelmeviaLibrary.WelmeviaValidation
Public Class PR_FrmReturnOrderToBuyH_ForInvoiceH
    ''' <summary>
    ''' RowID of the focused row, captured just before each refill so focus can be restored after
    ''' the data source is replaced; -1 means no row was focused.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Fill_Grid overwrites this from the invoice on every refill, so the query always uses the
    ''' invoice's vendor.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    ''' <summary>
    ''' Must be set before the form loads, because the first Fill_Grid runs during Load and uses it
    ''' to look up the vendor.
    ''' </summary>
    Public PR_InvoiceH_ID_ As Int64 = -1
#Region "Public Property"
    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' SQL fragment passed unchanged to the query. Load sets it to "and (1=1)", and each search
    ''' control replaces it completely.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    ''' <summary>
    ''' Stays -1, and IsSelected stays False, unless btnSelect_Click runs past its checks.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Int64)
            ReturnRowID_ = value
        End Set
    End Property
    Private IsSelected_ As Boolean = False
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
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
#Region "KeyDown"
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating search panel if it is open, so a second Escape is needed
        ' to close the form. The Insert/F2 and F3 cases do nothing.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case System.Windows.Forms.Keys.Insert, System.Windows.Forms.Keys.F2
            Case System.Windows.Forms.Keys.F3
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicking a row goes through the select button, so the same row checks apply.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub
#End Region
#Region "Search Methods"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' ucWhere2 is the floating panel toggled from the toolbar, so it is hidden after its search.
    ''' ucWhere1 stays on the form.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region
    ''' <summary>
    ''' One handler serves all three controls. It disables both filter groups, then re-enables and
    ''' focuses only the group matching the selected option, and only while the filter checkbox is
    ''' ticked.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False : txtDocNo1.Enabled = False : txtDocNo2.Enabled = False : lblDocNo1.Enabled = False : lblDocNo2.Enabled = False : lblFDate1.Enabled = False : lblFDate2.Enabled = False
        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True : lblFDate1.Enabled = True : lblFDate2.Enabled = True : UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True : txtDocNo2.Enabled = True : lblDocNo1.Enabled = True : lblDocNo2.Enabled = True : txtDocNo1.Focus()
        End If
    End Sub
#Region "Select-Remove Pardakhtkonandeh"
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Using frmOrg As New GN_FrmReturnPerson_PersonType
            With frmOrg
                ' Limits the picker to vendor-type persons.
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then
                    ' The two text boxes are filled from the database layer using the picked ID.
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub
#End Region
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID cell becomes -1, yet IsSelected is still set to True.
        ReturnRowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        IsSelected_ = True
        Me.Close()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#Region "Load and Save"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Appending the current user's RowID keys the toolbar's stored settings per user as
            ' well as per form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' An always-true condition that starts with "and", so the query can append it with no
        ' extra filtering.
        WhereCondition_ = "and (1=1)"

        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ' The grid is filled before the search controls and toolbar run their own load routines.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
#Region "Fill GridEX"
    Sub Fill_Grid()

        Dim PR_InvoiceH As New PR_InvoiceH
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = PR_InvoiceH.Get_GN_Person_GN_Fix_PersonType_ID_Vendor(PR_InvoiceH_ID_)

        ' Captured before the data source is swapped, because the new table drops the current row.
        Set_current_RowID()

        Dim d As New PR_OrderToBuyH
        ' Text that is empty or non-numeric becomes -1.
        Dim DocNo1 As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1D))
        Dim DocNo2 As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1D))
        ' The filter stays NoFilter unless the checkbox is ticked. For example, ticked with
        ' optDocNo selected gives DocNo, bounded by DocNo1 and DocNo2. Ticked with neither option
        ' selected still gives NoFilter.
        Dim f As Enums.SearchDocs = Enums.SearchDocs.NoFilter
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                f = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                f = Enums.SearchDocs.FDate
            End If
        End If

        dt_ = d.Select_For_PR_InvoiceH(GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                       UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, f, WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()
        ' This searches the new table's RowID column for the remembered ID. If that row is no
        ' longer in the result, no row matches and focus is not moved to it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
#Region "Set current_RowID"
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The value is read from the RowID cell with a fallback of -1.
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub
#End Region
    Private Sub SetFastReportDataTable()
    End Sub
#End Region
#Region "Load and Save Settings"
    ''' <summary>
    ''' Any failure while styling the grid is swallowed so that loading can still finish.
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
#End Region
#End Region
    Private Sub SetUserAccess()

    End Sub
End Class
