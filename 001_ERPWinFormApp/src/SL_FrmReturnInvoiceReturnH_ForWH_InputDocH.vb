' Shows a searchable grid of rows from SL_InvoiceReturnH.Select_For_WH_InputDocH as a picker
' dialog, and hands the RowID of the chosen row back to the caller. On load the form limits its
' sale center and delivery place lookups to the current company, sets both date boxes to today,
' fills the grid and styles it. Each refill of the grid gathers the customer and marketer IDs, the
' two lookup IDs, the date or document-number range and the extra where text, then rebinds the
' grid and tries to return to the row that was current before. A double click or the select button
' stores ReturnRowID, sets IsSelected and closes, so the caller reads both after the dialog
' returns.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports MelriRia

Public Class SL_FrmReturnInvoiceReturnH_ForWH_InputDocH
    ''' <summary>
    ''' RowID of the grid's current row, saved just before each refill so Fill_Grid can move back to
    ''' it; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' -1 means no customer filter and is passed to the query as is; the remove button and a failed
    ''' lookup both put it back to -1.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1
    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' Extra condition text passed to the query on every refill; load starts it at "and (1=1)",
    ''' which matches every row, and the where controls replace it.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Stays -1 until a row is picked, and is also -1 when the picked row's RowID cell is not
    ''' numeric.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    ''' <summary>
    ''' Stays False when the form is closed by Escape or Exit, so the caller must check it before
    ''' trusting ReturnRowID.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    'property های خواندنی و نوشتنی----------------------------------------------
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Load overwrites the backing field with "and (1=1)", so a value set before the form loads
    ''' does not survive.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
    Public Property ReturnRowID() As Int64
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal Value As Int64)
            ReturnRowID_ = Value
        End Set
    End Property
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating search panel if it is open, and closes the form only on
        ' a second press; Insert, F2 and F3 are caught but do nothing.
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
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' The RowCount checks keep Home and End from moving inside an empty grid.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Reuses the select button so a double click goes through the same guards and return
        ' values.
        btnSelect.PerformClick()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel; BringToFront keeps it above the grid when shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' ucWhere1 stays on the form after a search, while the floating ucWhere2 below is hidden once
    ''' its search runs.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub
    ''' <summary>
    ''' Shared by the filter checkbox and both option buttons: everything is disabled first, then
    ''' only the date pair or the number pair is enabled, and only while the filter box is checked,
    ''' so clearing the box disables both.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged
        'تنظیم قابلیت دسترسی به اجزا
        Me.UcFarsiDate1.Enabled = False
        Me.UcFarsiDate2.Enabled = False
        Me.txtDocNo1.Enabled = False
        Me.txtDocNo2.Enabled = False
        Me.lblDocNo1.Enabled = False
        Me.lblDocNo2.Enabled = False
        Me.lblFDate1.Enabled = False
        Me.lblFDate2.Enabled = False
        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            Me.UcFarsiDate1.Enabled = True
            Me.UcFarsiDate2.Enabled = True
            Me.lblFDate1.Enabled = True
            Me.lblFDate2.Enabled = True
            Me.UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            Me.txtDocNo1.Enabled = True
            Me.txtDocNo2.Enabled = True
            Me.lblDocNo1.Enabled = True
            Me.lblDocNo2.Enabled = True
            Me.txtDocNo1.Focus()
        End If
    End Sub
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            ' The picker dialog is limited to customer persons and disposed by Using once read.
            Using FrmReturnPerson_PersonType As New GN_FrmReturnPerson_PersonType()
            With FrmReturnPerson_PersonType
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                If .IsSelected = True Then
                    ' Stores the chosen ID, then looks up its row code and person text for
                    ' display.
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    txtGN_Person_ID_N_Customer.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
                End If
            End With
            End Using
        Catch ex As Exception
            ' On any error the ID and both boxes are cleared together, so no hidden ID is left
            ' behind blank text.
            GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
            txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
            txtGN_Person_ID_N_Customer.Text = ""
            MsgBox(ex.Message)

        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using FrmReturnPerson_PersonType As New GN_FrmReturnPerson_PersonType()
            With FrmReturnPerson_PersonType
                ' Same flow as the customer picker, limited to marketer persons.
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    txtGN_Person_ID_N_Marketer.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                End If
            End With
            End Using
        Catch ex As Exception
            GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
            txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
            txtGN_Person_ID_N_Marketer.Text = ""
            MsgBox(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Despite its name this handler is wired to the marketer remove button and clears the marketer
    ''' filter.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Leaves the dialog open, with IsSelected still False, when the grid is empty or has no
        ' valid current row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A non-numeric RowID cell yields -1, but IsSelected is still set to True.
        Me.ReturnRowID_ = WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Me.IsSelected_ = True
        Me.Close()
    End Sub
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    '----------------------------------------------------------------------
    Private Sub FormLoadEvents()
        ' The lookup where clauses are set before the grid is filled, because Fill_Grid reads the
        ' lookups' ReturnId values.
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Call Set_ucf_Properties_ucfSL_DeliveryPlace()
        Call Set_ucf_Properties_ucfSL_SaleCenter()
        With Me.UcGridToolBar1
            ' Adding the current user's RowID to the form name gives each user a separate toolbar
            ' key, while the report key is shared by all users.
            .UniqName = Me.Name + ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        WhereCondition_ = "and (1=1)"
        ' Both dates start at today, so a date search run before editing them covers only today.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        ' The grid is filled before the where controls and toolbar are loaded and before
        ' LoadSettings applies grid styling.
        Call Fill_Grid()
        Call ucWhere1.UserControl_Load()
        Call ucWhere2.UserControl_Load()
        Call UcGridToolBar1.UserControl_Load()
        Call SetUserAccess()
        Call LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With Me.ucfSL_SaleCenter
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            ' Restricts the lookup to the current company; for company RowID 3 the clause is
            ' "(GN_Company_ID = 3) " followed by a line break.
            WhereClause = WhereClause + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            .WhereClause = WhereClause
        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With Me.ucfSL_DeliveryPlace
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause + "(GN_Company_ID = " + ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            .WhereClause = WhereClause
        End With
    End Sub
    Public Sub Fill_Grid()
        ' The current row is saved first, because the rebind below replaces the data source and
        ' the current row with it.
        Set_current_RowID()
        Dim S_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH()
        Dim DocNo1_, DocNo2_ As Int64
        Dim SearchDocs_ As ERP_Common.Enums.SearchDocs
        ' Empty or non-numeric document number boxes become -1.
        DocNo1_ = WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo1.Text, -1)
        DocNo2_ = WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo2.Text, -1)
        ' The search mode stays NoSearch unless the filter box is checked and one of the two
        ' options is chosen; the dates and numbers are passed in every case.
        SearchDocs_ = Enums.SearchDocs.NoSearch
        If Me.chkFilter_FDateOrDocNo.Checked Then
            If Me.optDocNo.Checked Then
                SearchDocs_ = Enums.SearchDocs.SearchByDocNo
            ElseIf Me.optFDate.Checked Then
                SearchDocs_ = Enums.SearchDocs.SearchByDate
            End If
        End If
        dt_ = S_.Select_For_WH_InputDocH(GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, CLng(ucfSL_SaleCenter.ReturnId), CLng(ucfSL_DeliveryPlace.ReturnId), Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, DocNo1_, DocNo2_, SearchDocs_, WhereCondition_)
        Me.GridEX1.DataSource = dt_
        Call SetFastReportDataTable()
        ' Tries to move to the row whose RowID matches the one saved before the rebind.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        ' Reset first so every early exit below leaves -1, and the refill then has no earlier row
        ' to return to.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
    End Sub
    Private Sub LoadSettings()
        ' A styling failure is ignored so it cannot stop the form from loading.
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
    Private Sub SetUserAccess()
    End Sub
End Class
