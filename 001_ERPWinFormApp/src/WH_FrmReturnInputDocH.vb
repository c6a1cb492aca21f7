' A selection dialog that lists warehouse input document headers and returns the RowID of the row
' the user picks. On load, the lookup controls get their connection string and filters, the where
' condition is reset, both dates are set to today, and the grid is filled. Fill_Grid gathers the
' warehouse, two document-type lookups, a date or document-number range and the free where clause,
' then passes them to WH_InputDocH.Select_All. Choosing a row stores ReturnRowID and sets
' IsSelected before closing, so the caller reads both after the dialog closes.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

Public Class WH_FrmReturnInputDocH



    ''' <summary>
    ''' RowID of the row that was current before the grid is reloaded, or -1 when there was none.
    ''' Fill_Grid uses it to put the cursor back on the same row.
    ''' </summary>
    Private current_RowID As Long = -1
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = False
    Private WhereCondition_ As String
    ''' <summary>
    ''' Stays -1 unless btnSelect_Click runs through its checks. Closing with Escape or Exit leaves
    ''' it unchanged, so callers should test IsSelected first.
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

#Region "Basic Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the floating search panel when it is shown, and closes the
                ' form only when the panel is already hidden.
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select

    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                'MoveFirst
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                'MoveLast
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicking a row reuses btnSelect's checks and return logic instead of repeating them.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub
#End Region

#Region "ucGridToolbar"

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel, and BringToFront keeps it drawn above the grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
#End Region

#Region "ucWhere1"

    ''' <summary>
    ''' Unlike ucWhere2, this search control stays visible after a search, and its clause replaces
    ''' the previous one rather than being added to it.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

#End Region

#Region "ucWhere2"

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "PanelFilter"

    ''' <summary>
    ''' One handler for the two options and the checkbox. It disables every range input first, then
    ''' enables only the pair that matches the checked option, and only while the checkbox is on.
    ''' For example, with the checkbox on and optDocNo checked, the two document-number boxes are
    ''' enabled and txtDocNo1 gets focus.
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

#End Region

#Region "Choose buttons"

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' These guards stop a selection when the grid is empty, has no current row, or the current
        ' row has a negative index.
        If GridEX1.RowCount = 0 Then Exit Sub

        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' -1 is passed as the fallback value for the RowID cell.
        ReturnRowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Form Load Options"

    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then
            WindowState = FormWindowState.Maximized
        End If

        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfWH_Fix_InputDocHType()
        Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()

        With UcGridToolBar1
            ' The user's RowID is added to the toolbar's unique name so that each user gets a
            ' separate identity. The report name uses only the form name and is shared by all
            ' users.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' A starting filter that matches every row. It is written with a leading "and" so it can
        ' be appended to a query. Any WhereCondition set before the form loads is replaced here.
        WhereCondition_ = "and (1=1)"
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        ' The grid is filled before the user controls are initialised and before LoadSettings
        ' applies the grid style.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()

    End Sub

#Region "Loading Usercontrols Setup"

#Region "Set Properties"

    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString
            Dim str As String = ""
            ' Limits the warehouse lookup to the current company's rows.
            str = str & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = str
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType()
        With ucfWH_Fix_InputDocHType
            .ConnectionString = PublicVariables.CnString
            Dim str As String = ""
            ' The form applies no filter of its own to this document-type lookup.
            .WhereClause = str
        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()
        With ucfWH_Fix_InputDocHType_2
            .ConnectionString = PublicVariables.CnString
            Dim str As String = ""
            .WhereClause = str
        End With
    End Sub


#End Region

#End Region

#Region "Private sub"

    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim wh As New Warehouse.WH_InputDocH
        ' A document-number box that is empty or not numeric gives -1 here.
        Dim DocFrom As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocTo As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' errDocs stays the mode when the checkbox is off or neither option is checked. Select_All
        ' receives the mode together with the date and number bounds.
        Dim SearchDocs_ As Enums.SearchDocs = Enums.SearchDocs.errDocs

        If (chkFilter_FDateOrDocNo.Checked = True) Then
            If (optDocNo.Checked = True) Then
                SearchDocs_ = Enums.SearchDocs.Docs
            ElseIf (optFDate.Checked = True) Then
                SearchDocs_ = Enums.SearchDocs.FDate

            End If


        End If


        dt_ = wh.Select_All(CLng(ucfWH_Warehouse.ReturnId), CInt(ucfWH_Fix_InputDocHType.ReturnId), CInt(ucfWH_Fix_InputDocHType_2.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, DocFrom, DocTo, SearchDocs_, WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()
        ' Searches the RowID column for the remembered value so that the cursor returns to the
        ' same document after a refresh.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub

        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

#End Region

#Region "Save - Load Form Settings"

    Private Sub LoadSettings()
        Try
            ' Styling errors are swallowed so that a failure to style the grid does not stop the
            ' form from loading.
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

#Region "SetUserAccess"

    Private Sub SetUserAccess()

    End Sub

#End Region

#End Region

End Class
