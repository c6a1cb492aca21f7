' A picker form lists before-invoice headers for the vendor of one order-to-buy header and returns
' the RowID of the row the user chooses. The caller sets PR_OrderToBuyH_ID_, and optionally
' IsShowMaximized, before showing the form, because Load fills the grid at once. Fill_Grid runs
' again whenever either where panel searches, combining the vendor, the optional date or
' document-number range and WhereCondition_. Choosing a row with the button or a double-click
' stores ReturnRowID and IsSelected and then closes the form, so the caller reads both after it
' closes.
Imports ERP_Common
Imports WelmeviaLibrary
Public Class PR_FrmReturnBeforeInvoiceH_ForOrderToBuyH
    ''' <summary>
    ''' RowID of the row that was current just before the latest refill, used to reposition the grid
    ''' afterwards; -1 when there was no usable current row.
    ''' </summary>
    Private current_RowID As Long = -1
    Private dt_ As New DataTable
    ''' <summary>
    ''' Looked up again from PR_OrderToBuyH_ID_ on every Fill_Grid and passed as the first filter of
    ''' the select.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1
    ''' <summary>
    ''' The -1 default is passed to the vendor lookup unchanged if the caller never sets it.
    ''' </summary>
    Public PR_OrderToBuyH_ID_ As Long = -1

#Region " Form Properties "

    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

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
    ''' Stays -1 until a row is chosen, and it is only meaningful when IsSelected is True.
    ''' </summary>
    Private ReturnRowID_ As Long = -1
    Public Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Long)
            ReturnRowID_ = value
        End Set
    End Property

    ''' <summary>
    ''' Tells a real pick apart from leaving with Escape or Exit, both of which leave it False.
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

#Region " Form Events "

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the floating filter panel if it is open; only a second press
                ' closes the form.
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

#End Region

#Region " GridEX Events "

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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Routed through the button so a double-click passes the same empty-grid and current-row
        ' guards.
        btnSelect.PerformClick()
    End Sub

#End Region

#Region " Toolbar and Filter Events "

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Both panels replace the whole condition rather than adding to it; ucWhere2 is the
        ' floating panel, so it also hides itself after searching.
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

    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged, optFDate.CheckedChanged
        ' Every range input is disabled first, and then only the pair for the checked option is
        ' enabled. Unchecking the filter box therefore leaves all of them disabled.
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

#End Region

#Region " Navigation "

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' When the grid is empty, has no current row or the current row has a negative index,
        ' nothing is returned and the form stays open.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) = True Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' A RowID that is missing or not numeric comes back as -1, yet IsSelected is still set.
        ReturnRowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The user's RowID is added so the toolbar keeps separate state per user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name & ""
            .ConnectionString = PublicVariables.CnString
        End With


        ' Starts as a clause that filters nothing, until a where panel supplies a real one.
        WhereCondition_ = "and (1=1)"

        ' Both bounds default to today's Persian date, so switching on date search without
        ' changing them covers only today.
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

#Region " Fill Datatable "

    Public Sub Fill_Grid()
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = (New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH).Get_GN_Person_GN_Fix_PersonType_ID_Vendor(PR_OrderToBuyH_ID_)

        ' Must run before DataSource is replaced, while the old current row can still be read.
        Set_current_RowID()

        Dim t As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH

        ' Empty or non-numeric document-number text becomes -1.
        Dim DocNo1_ As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1D))
        Dim DocNo2_ As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1D))
        ' The result stays All unless the filter box is checked. For example, when the box is
        ' checked and optDocNo is selected, the select receives SearchByDocNo together with the
        ' DocNo1_ and DocNo2_ bounds.
        Dim SearchDocs_ As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.SearchByDocNo
            ElseIf optFDate.Checked = True Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.SearchByFDate
            End If
        End If
        dt_ = t.Select_For_PR_OrderToBuyH(GN_Person_GN_Fix_PersonType_ID_Vendor_, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1_, DocNo2_, SearchDocs_, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Looks for the saved RowID in the new rows so the user keeps their place after a refresh
        ' or a new search.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) = True Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

#End Region

#Region " Load/Save Settings "

    Private Sub LoadSettings()
        Try
            ' Any styling error is swallowed so that it cannot stop the form from loading.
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

    Private Sub SetUserAccess()

    End Sub

End Class
