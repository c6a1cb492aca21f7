' A picker form that lists purchase invoice headers in a grid and hands the chosen row's RowID
' back to the caller. On load it sets defaults and fills the grid. The vendor and supplier
' pickers, the date or document-number range and the free-form where panels all feed the filter
' values that Fill_Grid passes to PR_InvoiceH.Select_All. Choosing a row by double-click or the
' select button stores ReturnRowID, sets IsSelected and closes the form, so the caller reads both
' after ShowDialog returns.
Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class PR_FrmReturnInvoiceH
    ''' <summary>
    ''' RowID of the row that was current before the last refill, or -1 for none; Fill_Grid uses it
    ''' to put the cursor back after rebinding.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Result of the latest Select_All call, bound as the grid's data source.
    ''' </summary>
    Private dt_ As New DataTable

    ''' <summary>
    ''' The vendor and supplier filter IDs use -1 to mean no person filter. The select buttons set
    ''' them, the remove buttons reset them, and Fill_Grid passes both to Select_All.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1
    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' Extra condition passed to Select_All. Load sets it to "and (1=1)", and each search in either
    ''' where panel replaces it.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Results for the caller: ReturnRowID stays -1 and IsSelected stays False unless
    ''' btnSelect_Click finds a current row.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Private IsSelected_ As Boolean = False

#Region "  Public Properties"
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown.
    ''' </summary>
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
    Public Property ReturnRowID() As Int64
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Int64)
            ReturnRowID_ = value
        End Set
    End Property
    ''' <summary>
    ''' Callers should check this before using ReturnRowID, because closing by Escape or Exit leaves
    ''' it False.
    ''' </summary>
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

#End Region

#Region "  Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating ucWhere2 panel if it is open, and only a press with the
    ''' panel hidden closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then ucWhere2.Visible = False Else Me.Close()

            Case Keys.F2, Keys.Insert

            Case Keys.F3

        End Select
    End Sub

    ''' <summary>
    ''' The RowCount guards keep Home and End from moving on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-clicking a row reuses the select button's guards and return logic.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub

    ''' <summary>
    ''' Toggles the floating where panel; BringToFront keeps it drawn above the grid when shown.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' Both where panels replace the condition and refill the grid; only ucWhere2, the floating
    ''' one, also hides itself after searching.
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
    ''' Shared by three controls. It disables both range groups, then re-enables only the group of
    ''' the checked option, and only while the filter checkbox is on. With the checkbox off both
    ''' groups stay disabled and Fill_Grid uses No_Filter.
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
    ''' Opens the person picker limited to the Vendor type. On a selection it stores the returned ID
    ''' and shows its code and name from the data layer. A cancelled picker leaves the previous
    ''' filter as it was. The grid is not refilled here, so the filter takes effect on the next
    ''' Fill_Grid.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try

            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()

                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim ins_GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ins_GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = ins_GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the vendor filter to -1 and blanks its text boxes.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Same as the vendor picker, but for the Supplier person type and the supplier filter fields.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try

            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()

                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim ins_GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ins_GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = ins_GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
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
    ''' Any failed guard exits with IsSelected still False. The RowID cell falls back to -1 if it is
    ''' not numeric.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ReturnRowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, System.Convert.ToInt64(-1))
        IsSelected_ = True

        Me.Close()

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "  Other Events"

    ''' <summary>
    ''' Handles the load event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormLoadEvents()
        ' Order matters: the toolbar is configured and the defaults are set before the first
        ' Fill_Grid, and the user controls are loaded after the grid has data.
        If IsShowMaximized_ Then
            WindowState = Windows.Forms.FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The current user's RowID is appended so each user gets their own toolbar name; for
            ' example, a user with RowID 7 gets "PR_FrmReturnInvoiceH7".
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' A condition that is always true, so the appended clause keeps valid syntax while
        ' matching every row.
        WhereCondition_ = "and (1=1)"
        ' Both date bounds start at today's Farsi date.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

#End Region

#Region "  Function"

    ''' <summary>
    ''' Remembers the current row, builds the filter values, queries, rebinds the grid and then
    ''' moves back to the remembered row.
    ''' </summary>
    Public Sub Fill_Grid()
        ' This must run before DataSource is replaced, while CurrentRow still points into the old
        ' data.
        Set_current_RowID()
        Dim ins_PR_InvoiceH As New Purchase.PR_InvoiceH

        ' Empty or non-numeric document number text becomes -1.
        Dim DocNo1 As Int64 = GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = GetNumericValue(txtDocNo2.Text, -1)

        ' The mode is No_Filter unless the filter checkbox is on; for example, with the checkbox
        ' on and optDocNo checked it becomes DocNo. The date and number bounds are passed in every
        ' mode, so SearchDoc is the only value that differs between modes.
        Dim SearchDoc As Enums.SearchDocs = Enums.SearchDocs.No_Filter
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDoc = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked = True Then
                SearchDoc = Enums.SearchDocs.FDate
            End If
        End If

        dt_ = ins_PR_InvoiceH.Select_All(GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDoc, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Searches the RowID column for the remembered value so the same invoice stays current
        ' after a refill.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Starts at -1 and keeps that value whenever there is no current row or its index is negative.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, System.Convert.ToInt64(-1))
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub
    ''' <summary>
    ''' Applies the shared grid style; any exception is swallowed, so a styling failure does not
    ''' stop the form from opening.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called from FormClosed, so it runs however the form is closed.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub
#End Region


End Class
