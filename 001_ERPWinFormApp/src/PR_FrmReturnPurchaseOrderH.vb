' Shows purchase order header rows in a Janus grid as a modal picker. The rows can be filtered by
' a chosen vendor and a chosen supplier ID, a date or document-number range, and a where clause
' built by two search controls. Every refill first records the RowID of the current row, reloads
' the grid and then moves back to that row. Choosing a row, by button or double-click, stores its
' RowID in ReturnRowID, sets IsSelected and closes the form, so a caller reads both after
' ShowDialog returns.
Imports ERP_Common.PublicVariables

Public Class PR_FrmReturnPurchaseOrderH
#Region "Property"
    ''' <summary>
    ''' Holds the RowID of the row that was current before a refill, or -1 if there was none;
    ''' Fill_Grid searches for it after rebinding to restore the position.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Holds the table last returned by Select_All and bound to the grid.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Stays -1 until a vendor is picked, and goes back to -1 after a Remove click; it is passed to
    ''' Select_All unchanged.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds text passed to Select_All as an extra condition; it starts as "and (1=1)" on load and
    ''' is replaced whenever either search control runs a search.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays -1 until btnSelect reads a row.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal Value As Int64)
            ReturnRowID_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Only btnSelect sets this to True, so closing with Escape or Exit leaves it False and the
    ''' caller can tell that nothing was chosen.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property
#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The first Escape hides the floating search panel if it is showing; only the next Escape
        ' closes the form.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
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
        ' The RowCount checks stop Home and End from moving on an empty grid.
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through btnSelect so the same row checks and closing logic apply.
        btnSelect.PerformClick()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' ucWhere2 overlays the grid, so it is brought to the front each time it is toggled.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' Unlike ucWhere1, this panel hides itself after its search runs.
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
   
    ''' <summary>
    ''' One handler serves the two options and the checkbox: it disables every range control, then
    ''' re-enables only the pair that matches the checked option, and only when the filter box is
    ''' ticked, so clearing the box leaves all of them disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False : txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False : lblDocNo2.Enabled = False
        lblFDate1.Enabled = False : lblFDate2.Enabled = False
        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True : lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True : txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True : lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub

   
    ''' <summary>
    ''' Opens the person picker limited to the Vendor type; after a pick it stores the ID and fills
    ''' both text boxes from database lookups on that ID.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType()
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = obj.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = obj.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Mirrors the vendor picker but uses the Supplier type and its own ID field and text boxes.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType()
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = obj.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = obj.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A RowID cell that is not numeric yields -1, yet IsSelected is still set to True.
        ReturnRowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        IsSelected_ = True
        Me.Close()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Methods"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' Appending the current user's RowID gives the toolbar a key that differs for each
            ' user of this form, while the report key is the form name alone and is shared by all
            ' users.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        ' This neutral condition lets the first query run with no extra filter.
        WhereCondition_ = "and (1=1)"
        ' Both dates default to today's Farsi date string; they only matter once the date option
        ' is active.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ' The grid is filled before the search controls and toolbar are loaded and before
        ' LoadSettings applies the grid style.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
#Region "Grid"
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim obj As New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderH
        ' An empty or non-numeric box gives -1 here, for example "abc" becomes -1 and "125"
        ' becomes 125.
        Dim dNo1 As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim dNo2 As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))

        ' If the box is unticked the mode stays NoDateNoDocNo whatever option is chosen; if it is
        ' ticked, DocNo or Date_ follows the checked option, and with neither option checked the
        ' mode stays NoDateNoDocNo.
        Dim SearchDocs_ As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.NoDateNoDocNo
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.Date_
            End If
        End If

        ' The dates, document numbers and person IDs are passed in every mode; SearchDocs_ tells
        ' Select_All which range applies.
        dt_ = obj.Select_All(GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                  GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                  UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                  dNo1, dNo2, SearchDocs_, _
                                  WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Move the current cell and set focus to the appropriate cell
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        ' The value is reset first so that any early exit leaves -1, and then the later Find
        ' matches no row.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    Private Sub SetFastReportDataTable()
    End Sub
#End Region
    Private Sub LoadSettings()
        Try
            ' Any styling error is ignored so the form still opens.
            ERP_WinFormApp.ClsGeneral.SetDatagridviewStyle(GridEX1)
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
