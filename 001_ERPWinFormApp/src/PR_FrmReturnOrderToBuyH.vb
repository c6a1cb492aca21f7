' Shows rows from the purchase data layer's Select_All in a Janus grid and lets the user pick one.
' The caller reads IsSelected and ReturnRowID after the form closes. The grid can be filtered by a
' chosen vendor person-type record, by a Farsi date range or document-number range, and by a where
' clause from the ucWhere controls. Loading the form and each search both run Fill_Grid. Fill_Grid
' notes the current row's RowID before it reloads and finds that row again afterwards, so the
' selection survives a refresh.
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.FarsiDate


Public Class PR_FrmReturnOrderToBuyH

    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 when there was none;
    ''' Fill_Grid searches for it after rebinding.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Last table returned by Select_All; it is also the grid's data source.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Vendor filter passed to Select_All; -1 until a vendor is picked and again after btnRemove
    ''' clears it.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1

    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            IsShowMaximized = IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String
    ''' <summary>
    ''' FormLoadEvents overwrites this with "and (1=1)", so a value set before loading is replaced;
    ''' each later search replaces it whole.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            WhereCondition = WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private ReturnRowID_ As Long = -1
    ''' <summary>
    ''' Stays -1 unless btnSelect_Click runs on a valid row.
    ''' </summary>
    Public Property ReturnRowID() As Long
        Get
            ReturnRowID = ReturnRowID_
        End Get
        Set(ByVal value As Long)
            ReturnRowID_ = value
        End Set
    End Property

    Private IsSelected_ As Boolean = False
    ''' <summary>
    ''' Only btnSelect_Click sets this to True, which lets a caller tell a pick from a plain close.
    ''' </summary>
    Public Property IsSelected() As Boolean
        Get
            IsSelected = IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property


#Region " ThisForm Events "
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode

            ' The first Escape hides an open search panel; only a second Escape closes the form.
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.F2, Keys.Insert

            Case Keys.F3

        End Select
    End Sub

#End Region
#Region " Controls Events "

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

        ' A double-click takes the same path as the Select button, including its row checks.
        Me.btnSelect.PerformClick()

    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Each toolbar click toggles the panel, and BringToFront keeps it above the grid when
        ' shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The new clause replaces the old one rather than adding to it, and the grid reloads at
        ' once.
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
    ''' One handler serves all three controls. It disables both range groups and then re-enables one
    ''' only while the checkbox is on. For example, with the checkbox off, neither group stays
    ''' enabled, whichever option is checked.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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
    ''' Opens the person picker limited to the vendor type. On a pick it stores the ID and fills the
    ''' code and name boxes from the data layer. The grid is not refreshed until the next search.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try

            Using m As New GN_FrmReturnPerson_PersonType()
            With m
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim n As ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType = New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = n.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = n.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using


        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' Resets the filter to -1 and empties both display boxes.
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' These checks stop the form from closing with a selection when no valid row is current.
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        ' If the RowID cell is not numeric, the -1 default given here is used.
        ReturnRowID_ = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        IsSelected_ = True

        Me.Close()

    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region


#Region " User Defined Functions "

    ''' <summary>
    ''' Order matters here. The grid is filled before the search and toolbar controls run their
    ''' UserControl_Load, and styling is applied last by LoadSettings.
    ''' </summary>
    Private Sub FormLoadEvents()


        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' The current user's RowID is added to the form name, so saved toolbar state is kept
            ' per user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' An always-true clause that starts with "and", so it can follow whatever conditions
        ' Select_All builds.
        WhereCondition_ = "and (1=1)"

        ' Both ends of the date range start at the same value, strFarsiDate.
        UcFarsiDate1.Value = strFarsiDate
        UcFarsiDate2.Value = strFarsiDate

        Me.Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    Public Sub Fill_Grid()


        ' Captured before the reload, because rebinding the grid loses the current row.
        Set_current_RowID()

        Dim cls_src As New Purchase.PR_OrderToBuyH


        'تعیین نحوه جستجو
        '********************************************************************************
        Dim DocNo1 As Long = Convert.ToInt64(GetNumericValue(txtDocNo1.Text, -1))
        Dim DocNo2 As Long = Convert.ToInt64(GetNumericValue(txtDocNo2.Text, -1))

        ' Stays ALL_ unless the checkbox is on and an option is checked. For example, with the
        ' checkbox on and optDocNo checked the mode is DocNo_; with the checkbox off it is ALL_
        ' even if dates were typed. Every filter value is passed to Select_All whatever the mode.
        Dim SearchDocs As Enums.SearchDocs = Enums.SearchDocs.ALL_

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs = Enums.SearchDocs.DocNo_
            ElseIf optFDate.Checked Then
                SearchDocs = Enums.SearchDocs.FDate_
            End If
        End If

        dt_ = cls_src.Select_All(GN_Person_GN_Fix_PersonType_ID_Vendor_, UcFarsiDate1.Value, UcFarsiDate2.Value,
                         DocNo1, DocNo2, SearchDocs, WhereCondition_)

        'جستجو بر روی گرید
        '************************************************************************************
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Looks up the saved RowID in the new data so the same record becomes current again.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        ' Reset first so a stale ID from an earlier reload is never reused when no row is current.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        current_RowID = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

    End Sub
    Private Sub SetFastReportDataTable()

    End Sub

    Private Sub LoadSettings()

        Try

            ' Applies the shared grid styling; any exception is ignored so a styling failure does
            ' not block loading.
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
