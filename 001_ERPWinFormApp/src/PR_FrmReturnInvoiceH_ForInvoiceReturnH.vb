' A lookup dialog that lists purchase invoices for a purchase invoice return and returns the
' chosen row's RowID to the caller. The caller sets PR_InvoiceReturnH_ID_, and optionally
' IsShowMaximized, before showing the form, because loading it already fills the grid. Fill_Grid
' reads the vendor and supplier person-type IDs from that return header. It combines them with the
' date or document-number range and the free-form where clause, then rebinds the grid. Choosing a
' row stores ReturnRowID and IsSelected and closes the form, so the caller reads both after
' ShowDialog returns.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.FarsiDate
Imports ERP_DatabaseLayer

Public Class PR_FrmReturnInvoiceH_ForInvoiceReturnH 
    ''' <summary>
    ''' RowID of the row that was current before the last refill, or -1 for none; Fill_Grid uses it
    ''' to put the cursor back on the same invoice after rebinding.
    ''' </summary>
    Private current_RowID As Long = -1
    Private dt_ As New DataTable
    ''' <summary>
    ''' Vendor and supplier filter IDs, where -1 means none; Fill_Grid overwrites both from the
    ''' return header on every refill, so values set through the select and remove buttons last only
    ''' until the next refill.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1
    ''' <summary>
    ''' Must be set before the form loads, since the first Fill_Grid call during Load passes it to
    ''' the return-header lookups.
    ''' </summary>
    Public PR_InvoiceReturnH_ID_ As Long = -1

    Private IsShowMaximized_ As Boolean = False
    Private WhereCondition_ As String
    ''' <summary>
    ''' Results for the caller; they stay -1 and False when the form is closed without choosing a
    ''' row.
    ''' </summary>
    Private ReturnRowID_ As Long = -1
    Private IsSelected_ As Boolean = False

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

    Public Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Long)
            ReturnRowID_ = value
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating search panel if it is open, so a second Escape is needed to
    ''' close the form; Insert, F2 and F3 are caught but do nothing.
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
        End Select
    End Sub

    ''' <summary>
    ''' Home and End jump to the first and last row, guarded so an empty grid is never moved.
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

    ''' <summary>
    ''' Double-click goes through btnSelect so it gets the same checks as the button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub

    ''' <summary>
    ''' Toggles the floating search panel and raises it above the grid so it is not hidden.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' Each search panel replaces the whole WhereCondition_ rather than adding to it, then refills;
    ''' the floating panel also hides itself afterwards.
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

    ''' <summary>
    ''' Shared by both radio buttons and the filter checkbox: every range input is disabled first,
    ''' then only the pair for the checked option is enabled and focused, and only while the filter
    ''' checkbox is on.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDocNo.CheckedChanged, optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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

    ''' <summary>
    ''' Opens the person picker limited to the Vendor type; on selection it keeps the person-type
    ''' row ID and shows what Get_RowCode and Get_GN_Person_ID_N return for it. Any exception from
    ''' the picker or the lookups is discarded.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim objPersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = objPersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = objPersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the vendor filter to the -1 sentinel and blanks both text boxes.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Same flow as the vendor picker, limited to the Supplier type.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim objPersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = objPersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = objPersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

    ''' <summary>
    ''' Nothing is returned for an empty grid, a missing current row or a negative row index; a
    ''' RowID cell that is not numeric yields -1 through GetNumericValue.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ReturnRowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The toolbar needs UniqName, UniqNameReport and ConnectionString before its UserControl_Load
    ''' runs; adding the current user's RowID to UniqName gives each user a distinct key. The grid
    ''' is filled before the search panels and toolbar are loaded.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        ' A neutral condition, so the query gets a clause that starts with "and" but filters out
        ' nothing.
        WhereCondition_ = "and (1=1)"
        UcFarsiDate1.Value = strFarsiDate
        UcFarsiDate2.Value = strFarsiDate
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Public so the caller can refresh the list; each call reloads the person IDs, saves the
    ''' current row, builds the filters, rebinds and repositions.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim SearchType As ERP_Common.Enums.SearchDocs
        Dim DocNo1, DocNo2 As Long
        Dim objInvoiceH As Purchase.PR_InvoiceH
        Dim objInvoiceReturnH As New Purchase.PR_InvoiceReturnH
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = objInvoiceReturnH.Get_GN_Person_GN_Fix_PersonType_ID_Supplier(PR_InvoiceReturnH_ID_)
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = objInvoiceReturnH.Get_GN_Person_GN_Fix_PersonType_ID_Vendor(PR_InvoiceReturnH_ID_)
        ' Must run before DataSource is replaced, or the previous selection is lost.
        Set_current_RowID()
        objInvoiceH = New Purchase.PR_InvoiceH
        ' Empty or non-numeric boxes become -1; for example "120" and "" give DocNo1 = 120 and
        ' DocNo2 = -1.
        DocNo1 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        DocNo2 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        ' SearchType stays All unless the filter checkbox is on, then becomes ByDocNo or ByFDate
        ' from the radio buttons; the dates and numbers are passed whatever SearchType is.
        SearchType = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchType = ERP_Common.Enums.SearchDocs.ByDocNo
            ElseIf optFDate.Checked Then
                SearchType = ERP_Common.Enums.SearchDocs.ByFDate
            End If
        End If
        dt_ = objInvoiceH.Select_For_PR_InvoiceReturnH(GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchType, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Moves the cursor back to the row whose RowID equals current_RowID; on first load that is
        ' -1.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Starts at -1 so that any early exit below reports no current row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    ''' <summary>
    ''' Applies the shared grid style through ClsGeneral; errors are ignored so styling cannot stop
    ''' the form from loading.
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

End Class
