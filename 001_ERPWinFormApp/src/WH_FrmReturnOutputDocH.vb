' Lets the user browse warehouse output document headers and pick one, returning its RowID to the
' caller. On load, FormLoadEvents sets up the warehouse and document-type lookups, the toolbar, a
' default where clause and today's dates, then calls Fill_Grid. Fill_Grid queries by warehouse,
' type, date or document-number range and the free where clause. The search controls replace
' WhereCondition_ and call Fill_Grid again. Selecting a row sets ReturnRowID and IsSelected and
' closes the form, so the caller reads both after the form has closed.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_Common
Public Class WH_FrmReturnOutputDocH
    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 if there was none; Fill_Grid
    ''' uses it to restore the cursor.
    ''' </summary>
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable()
    Private IsShowMaximized_ As Boolean = False
    Private WhereCondition_ As String
    ''' <summary>
    ''' Stays -1 unless btnSelect_Click finds a row whose RowID cell is numeric.
    ''' </summary>
    Private ReturnRowID_ As Long = -1
    ''' <summary>
    ''' Set to True only in btnSelect_Click, just before Close, so closing by Escape or Exit leaves
    ''' it False.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Long)
            ReturnRowID_ = value
        End Set
    End Property
    Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' The first Escape hides the floating search panel, and only a second Escape
                ' closes the form.
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-clicking a row goes through btnSelect so both paths share the same guards and return
    ''' values.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Me.btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not (Me.ucWhere2.Visible)
        Me.ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub
    ''' <summary>
    ''' Unlike ucWhere1, this floating panel hides itself once the grid has been refilled.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Shared by both option buttons and the filter checkbox. It disables every date and number
    ''' input, then re-enables only the pair that matches the checked option, and only while the
    ''' checkbox is ticked.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        Me.UcFarsiDate1.Enabled = False : Me.UcFarsiDate2.Enabled = False
        Me.txtDocNo1.Enabled = False : Me.txtDocNo2.Enabled = False
        Me.lblDocNo1.Enabled = False : Me.lblDocNo2.Enabled = False
        Me.lblFDate1.Enabled = False : Me.lblFDate2.Enabled = False
        If Me.optFDate.Checked = True And Me.chkFilter_FDateOrDocNo.Checked = True Then
            Me.UcFarsiDate1.Enabled = True : Me.UcFarsiDate2.Enabled = True
            Me.lblFDate1.Enabled = True : Me.lblFDate2.Enabled = True
            Me.UcFarsiDate1.Focus()
        ElseIf Me.optDocNo.Checked = True And Me.chkFilter_FDateOrDocNo.Checked = True Then
            Me.txtDocNo1.Enabled = True : Me.txtDocNo2.Enabled = True
            Me.lblDocNo1.Enabled = True : Me.lblDocNo2.Enabled = True
            Me.txtDocNo1.Focus()
        End If
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' These guards skip empty grids and header or group rows, whose RowIndex is negative.
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Non-numeric or empty RowID cells give -1.
        Me.ReturnRowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D)
        IsSelected_ = True
        ' Closing raises FormClosed, which runs SaveSettings.
        Me.Close()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#Region " --------------------------------- Methods ------------------------------- "
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        Me.Set_ucf_Properties_ucfWH_Warehouse()
        Me.Set_ucf_Properties_ucfWH_Fix_OutputDocHType()

        With Me.UcGridToolBar1
            ' The name joins the form name and the current user's RowID, so the toolbar's key is
            ' distinct for each form and user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' Starts with "and" because it is appended to other conditions; 1=1 is always true, so the
        ' first load adds no extra filter.
        Me.WhereCondition_ = "and (1=1)"
        Me.UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ' Runs before the search controls and toolbar load, so the first query uses only the
        ' defaults set above.
        Call Fill_Grid()
        Call ucWhere1.UserControl_Load()
        Call ucWhere2.UserControl_Load()
        Call Me.UcGridToolBar1.UserControl_Load()
        Call SetUserAccess()
        Call LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString

            Dim Strwhere As String = ""
            ' Limits the warehouse lookup to the current company, e.g. company RowID 3 gives
            ' "(GN_Company_ID = 3)".
            Strwhere = Strwhere + "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString() + ") " + vbCrLf

            .WhereClause = Strwhere

        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Fix_OutputDocHType()
        With ucfWH_Fix_OutputDocHType
            .ConnectionString = PublicVariables.CnString

            Dim Strwhere As String = ""

            ' An empty clause leaves the document-type lookup unfiltered.
            .WhereClause = Strwhere

        End With
    End Sub
    Sub Fill_Grid()
        ' Record the current RowID before the DataSource is replaced, because rebinding loses the
        ' current row.
        Call Set_current_RowID()

        Dim WH_OutputDocH_ As New Warehouse.WH_OutputDocH()
        ' Blank or non-numeric range text becomes -1.
        Dim FDocNo As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo1.Text, -1D)
        Dim TDocNo As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo2.Text, -1D)

        ' Keeps AllDocs unless the checkbox is ticked; then code 1 selects the document-number
        ' range and code 0 selects the date range.
        Dim SelectedDoc As Enums.SearchDocs = Enums.SearchDocs.AllDocs
        If Me.chkFilter_FDateOrDocNo.Checked = True Then
            If Me.optDocNo.Checked = True Then
                SelectedDoc = 1
            ElseIf Me.optFDate.Checked = True Then
                SelectedDoc = 0
            End If
        End If

        dt_ = WH_OutputDocH_.Select_All(Me.ucfWH_Warehouse.ReturnId, Me.ucfWH_Fix_OutputDocHType.ReturnId, Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, FDocNo, TDocNo, SelectedDoc, WhereCondition_)
        Me.GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        ' Moves the cursor back to the row with the remembered RowID, so refreshing or searching
        ' keeps the user on the same document when it is still listed.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        ' Reset first so that any early exit leaves -1.
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub
    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub LoadSettings()
        Try
            ' Styling errors are swallowed so that a styling failure cannot stop the form from
            ' loading.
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
