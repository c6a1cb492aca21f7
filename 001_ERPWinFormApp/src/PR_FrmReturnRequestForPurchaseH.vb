' A picker form that lists purchase request headers and hands the chosen row's RowID back to its
' caller. On load it applies the maximize flag, limits the warehouse and organization-chart
' pickers to the current company, resets the where fragment to "and (1=1)", sets both date boxes
' to the same starting value and fills the grid before the search and toolbar controls load. Every
' search, from the inline panel or the floating one, replaces WhereCondition_ and refills the grid
' through Fill_Grid, which tries to return the cursor to the row that was current. A button press
' or double-click stores the row's RowID, sets IsSelected and closes the form, so the caller reads
' both properties after the form has closed.
Imports ERP_Common

Public Class PR_FrmReturnRequestForPurchaseH

    'ReturnFields
    Public Property IsShowMaximized() As Boolean
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
        Get
            Return IsShowMaximized_
        End Get
    End Property

    ''' <summary>
    ''' Any value set before loading is overwritten with "and (1=1)" by FormLoadEvents, and each
    ''' search replaces it again; the text is passed as-is to Select_All.
    ''' </summary>
    Public Property WhereCondition() As String
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
        Get
            Return WhereCondition_
        End Get
    End Property


    ''' <summary>
    ''' Stays -1 unless a row was picked, and is also -1 when the picked row's RowID cell is not
    ''' numeric, so callers should test IsSelected as well.
    ''' </summary>
    Public Property ReturnRowID() As Int64
        Set(ByVal Value As Int64)
            ReturnRowID_ = Value
        End Set
        Get
            Return ReturnRowID_
        End Get
    End Property

    Public Property IsSelected() As Boolean
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
        Get
            Return IsSelected_
        End Get
    End Property

    'Variables
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable

    Dim IsShowMaximized_ As Boolean = False
    Dim WhereCondition_ As String
    Dim ReturnRowID_ As Int64 = -1
    Dim IsSelected_ As Boolean = False

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                ' Escape first hides the floating search panel if it is open, so it takes a second
                ' press to close the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert, Keys.F2

            Case Keys.F3

        End Select

    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        Select Case e.KeyCode

            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If

            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If

            Case Keys.PageUp

            Case Keys.PageDown

        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

        ' Double-click goes through the button so both paths run the same guards before closing.
        Call btnSelect.PerformClick()

    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click

        ucWhere2.Visible = Not ucWhere2.Visible
        ' BringToFront keeps the panel above the grid when it is made visible.
        ucWhere2.BringToFront()

    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click

        WhereCondition_ = WhereClasue

        Call Fill_Grid()

    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click

        WhereCondition_ = WhereClasue

        ' Unlike ucWhere1, this panel hides itself after the grid has been refilled.
        Call Fill_Grid()
        ucWhere2.Visible = False

    End Sub


    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click

        ucWhere2.Visible = False

    End Sub

    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        ' Every range input is disabled first, and only the pair matching the checked option is
        ' re-enabled, so with the filter box unchecked all of them stay disabled.
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False

        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        If (optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True) Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()

        ElseIf (optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True) Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If

    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' If any guard exits, IsSelected stays False and the form stays open.
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        ReturnRowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        IsSelected_ = True

        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

#Region "Form Load Events"

    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Call Set_ucf_Properties_ucfWH_Warehouse()
        Call Set_ucf_Properties_ucfHO_OrganizationChart()

        With UcGridToolBar1
            ' The toolbar key joins the form name with the current user's RowID, while the report
            ' name uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        WhereCondition_ = "and (1=1)"
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        ' The first query runs before the search controls' UserControl_Load and before
        ' LoadSettings, using whatever the pickers return at that point.
        Call Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()
        Call LoadSettings()

    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        Dim str As String
        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString
            str = ""
            ' Produces e.g. "(GN_Company_ID = 5) " followed by a line break, limiting the picker
            ' to the current company.
            str += "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            .WhereClause = str
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        Dim str As String
        With ucfHO_OrganizationChart
            .ConnectionString = PublicVariables.CnString
            str = ""
            str += "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            .WhereClause = str
        End With
    End Sub

#End Region

    Public Sub Fill_Grid()

        ' Captures the current RowID before the grid is rebound, so that the Find after binding
        ' can move back to the row with that RowID.
        Call Set_current_RowID()

        Dim ob As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH
        Dim DocNo1, DocNo2 As Int64
        Dim SearchDocs_ As ERP_Common.Enums.SearchDocs

        ' Empty or non-numeric text becomes -1.
        DocNo1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        DocNo2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' All is kept unless the filter box is checked; checked with neither option selected also
        ' stays All.
        SearchDocs_ = ERP_Common.Enums.SearchDocs.All

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.ByDocNo
            ElseIf optFDate.Checked Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.ByFDate
            End If
        End If

        ' Both dates and both document numbers are always passed, whichever search mode is chosen.
        dt_ = ob.Select_All(ucfWH_Warehouse.ReturnId, _
                           ucfHO_OrganizationChart.ReturnId, _
                           UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                     DocNo1, DocNo2, SearchDocs_, WhereCondition_)

        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        'Find last row
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        ' Reset first so that any early exit leaves "no row to return to".
        current_RowID = -1
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    Private Sub LoadSettings()

        Try

            ' Errors from styling are swallowed so that a styling failure cannot stop the form
            ' from loading.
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
