' Shows a grid of purchase invoice headers from PR_InvoiceH.Select_For_WH_InputDocH and lets the
' user pick one. A pick puts the row's RowID in ReturnRowID, sets IsSelected and closes the form.
' Fill_Grid builds the query from shared state: the chosen vendor and supplier IDs (-1 when none),
' the two date boxes, the two document-number boxes, the radio-button mode and WhereCondition_,
' which either ucWhere search control replaces. Before each reload it saves the current row's
' RowID and then looks for it again, so the user keeps their place when that row is still present.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary
Imports MelriRia
Public Class PR_FrmReturnInvoiceH_ForWH_InputDocH

    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1. Only Set_current_RowID
    ''' writes it, and the Find at the end of Fill_Grid reads it.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the table last returned by Select_For_WH_InputDocH and bound to GridEX1. Each fill
    ''' replaces it rather than merging into it.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' The vendor and supplier IDs go straight into the query. -1 is both the starting value and
    ''' what the Remove buttons restore, meaning no person is chosen.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

#Region "Properties"
    ''' <summary>
    ''' Only FormLoadEvents reads this, so it must be set before the form loads to have any effect.
    ''' </summary>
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
    ''' The query appends this clause fragment. FormLoadEvents resets it to "and (1=1)", which
    ''' overwrites any value assigned before the form loads.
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
    ''' Stays -1 unless btnSelect_Click finds a current row. A RowID cell that isn't numeric also
    ''' gives -1, through GetNumericValue's default.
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
    ''' <summary>
    ''' Only btnSelect_Click sets this to True. Closing with Escape or Exit leaves it False, which
    ''' separates a cancel from a pick.
    ''' </summary>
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

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides ucWhere2 if it is visible and closes the form only when the panel is
    ''' already hidden. Insert, F2 and F3 are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicking goes through btnSelect, so the same row checks and return values apply.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub
    ''' <summary>
    ''' Toggles the floating search panel and brings it to the front so it lies over the grid.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' Unlike ucWhere2, this search control stays visible after a search. Both replace
    ''' WhereCondition_ completely and then reload.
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
    ''' The two radio buttons and the filter checkbox share this handler. It first disables every
    ''' date and number input, then re-enables and focuses only the pair matching the checked
    ''' option, and only while the checkbox is on. This matches Fill_Grid, which sends
    ''' SearchDocs._None when the checkbox is off.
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

    ''' <summary>
    ''' Opens the person picker limited to the Vendor type. On a pick, the returned ID is stored for
    ''' Fill_Grid and the two text boxes are filled from Get_RowCode and Get_GN_Person_ID_N. A
    ''' cancelled picker leaves the previous vendor as it was. The grid is not reloaded here, so the
    ''' new filter applies on the next search.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Using Frm As New GN_FrmReturnPerson_PersonType
            With Frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()

                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim clsPer As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = clsPer.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    Me.txtGN_Person_ID_N_Vendor.Text = clsPer.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Resets the vendor filter to -1 and clears its boxes. The grid does not change until the next
    ''' search.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        Me.txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Same flow as the vendor picker, but limited to the Supplier type and writing the supplier ID
    ''' and boxes.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Using Frm As New GN_FrmReturnPerson_PersonType
            With Frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()

                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim clsPer As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = clsPer.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    Me.txtGN_Person_ID_N_Supplier.Text = clsPer.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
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

    ''' <summary>
    ''' These three checks make Select do nothing, and keep the form open, when the grid has no
    ''' usable current row.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ReturnRowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        IsSelected_ = True
        Me.Close()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Progam Functions"

    ''' <summary>
    ''' WhereCondition_ and the dates are set before the first Fill_Grid because the query reads
    ''' them. The user controls are initialised afterwards, and LoadSettings styles the grid once
    ''' data is bound.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

#Region "Set GridTool Properties"
        With UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        WhereCondition_ = "and (1=1)"
#End Region

        ' Both date boxes start at today's date, so the date filter covers a single day when first
        ' enabled.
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
    ''' Empty or non-numeric number text becomes -1. For example, "120" and "" give DocNo1=120 and
    ''' DocNo2=-1. The mode stays _None when the checkbox is off, even if a radio button is checked.
    ''' </summary>
    Public Sub Fill_Grid()
        ' This runs before DataSource is replaced, because rebinding discards the current row.
        Call Set_current_RowID()

        Dim cls As New Purchase.PR_InvoiceH
        Dim DocNo1, DocNo2 As Int64
        DocNo1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        DocNo2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        Dim rdo As Enums.SearchDocs = Enums.SearchDocs._None
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked = True Then
                rdo = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked = True Then
                rdo = Enums.SearchDocs.FDate
            End If
        End If

        dt_ = cls.Select_For_WH_InputDocH(GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                                  GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                                  UcFarsiDate1.Value, _
                                                  UcFarsiDate2.Value, _
                                                  DocNo1, _
                                                  DocNo2, _
                                                  rdo, _
                                                  WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Searches the RowID column for the saved ID. If no row has that RowID, the grid stays
        ' wherever the new binding left it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Starts at -1 so that every early exit leaves no row to return to.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
    End Sub
    ''' <summary>
    ''' Any failure while styling the grid is caught, and the form opens unstyled.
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
