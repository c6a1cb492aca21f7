' A lookup dialog that lists people of one person type in a Janus grid and reports back the RowID
' the user picks. The caller sets GN_Fix_PersonType_ID_, and optionally HO_OrganizationChart_ID_
' and IsShowMaximized, then shows the form and reads IsSelected and ReturnRowID after it closes.
' The rows come from Fill_Grid, which combines the active-state combo index, the where clause from
' the search controls and, for personnel, an organization chart filter. The combo's selected index
' is restored when the form loads and saved when it closes, with one stored value per person type.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary
Imports Janus.Windows.GridEX

Public Class GN_FrmReturnPerson_PersonType

    ''' <summary>
    ''' RowID of the focused row, captured before each refill so the focus can be restored
    ''' afterwards; -1 means no row was focused.
    ''' </summary>
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Chooses the form title, the RowCode caption and the settings slot, and is passed to the
    ''' query, so it must be set before the form loads.
    ''' </summary>
    Public GN_Fix_PersonType_ID_ As Long = -1
    ''' <summary>
    ''' -1 means no organization chart restriction; any other value filters only when the person
    ''' type is Personel.
    ''' </summary>
    Public HO_OrganizationChart_ID_ As Long = -1
    Private IsShowMaximized_ As Boolean = False
    Private WhereCondition_ As String
    ''' <summary>
    ''' Holds the result read by the caller after close; it stays -1 unless a row was chosen with
    ''' btnSelect.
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

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides an open search panel, and only closes the form when the panel
                ' is already hidden.
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            ' Insert, F2 and F3 are matched but have no action here.
            Case Keys.Insert, Keys.F2 'ADD a new record
            Case Keys.F3 'Edit currunt record
        End Select
    End Sub

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndexChanged
        Fill_Grid()
    End Sub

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
            Case Keys.Enter
                ' Enter is consumed and routed to the same path as the Select button.
                e.Handled = True 'Prevent the beep sound when user press the ENTER Key
                e.SuppressKeyPress = True
                btnSelect.PerformClick()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' The Search button toggles the floating search panel, and BringToFront keeps it above the
        ' grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' ucWhere1 refills in place, while the ucWhere2 handler below also hides its panel after the
    ''' search.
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

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Rows are returned only when the grid has a current data row; otherwise the form stays
        ' open and IsSelected stays False.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' Reads the RowID cell as a number, with -1 passed as the fallback value.
        ReturnRowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' Adding the current user's RowID to the form name gives the toolbar a separate key
            ' for each user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        SET_FormMode_GN_Fix_PersonType_ID()

        ' The first fill uses a condition that is never true, so the grid is bound with no rows.
        ' After it, "and (1=1)" filters nothing. If LoadSettings later changes the combo index,
        ' the change handler refills the grid with every row of the type until a search replaces
        ' the condition.
        WhereCondition_ = "and (0=1)" 'At first, we have to replace with a show none
        Fill_Grid()
        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Sets the title and the RowCode column caption for each known person type; any other value
    ''' leaves the designer text unchanged.
    ''' </summary>
    Private Sub SET_FormMode_GN_Fix_PersonType_ID()
        Select Case GN_Fix_PersonType_ID_
            Case ERP_Common.Enums.GN_Fix_PersonType.Personel
                Me.Text = "پرسنل"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد پرسنلی"
            Case ERP_Common.Enums.GN_Fix_PersonType.Vendor
                Me.Text = "فروشندگان"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد فروشنده"
            Case ERP_Common.Enums.GN_Fix_PersonType.Supplier
                Me.Text = "کارپردازها"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد کارپرداز"
            Case ERP_Common.Enums.GN_Fix_PersonType.Customer
                Me.Text = "مشتریها"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد مشتری"
            Case ERP_Common.Enums.GN_Fix_PersonType.Marketer
                Me.Text = "واسطه های فروش"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد واسطه فروش"
        End Select
    End Sub

    ''' <summary>
    ''' Public, so it can be called from outside to refill the grid. It saves the focused RowID,
    ''' builds the where clause, queries, rebinds the grid and then moves the focus back to the
    ''' saved row.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim objGN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
        Dim strWhereClause As String

        ' The stored condition is placed first and begins with "and", so the data layer is
        ' expected to append it after its own conditions.
        strWhereClause = WhereCondition_ & vbNewLine

        ' Example: with type Personel and chart 5, this appends "AND (RowID IN (SELECT ... WHERE
        ' (PO.HO_OrganizationChart_ID = 5) GROUP BY ...))". Only people holding a post in chart 5
        ' remain, and GROUP BY collapses a person who holds several posts there to a single ID.
        If GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Personel AndAlso HO_OrganizationChart_ID_ <> -1 Then
            strWhereClause &= "AND (RowID IN" & vbNewLine
            strWhereClause &= "(" & vbNewLine
            strWhereClause &= "SELECT PP.GN_Person_GN_Fix_PersonType_ID FROM HO_PersonnelPost PP" & vbNewLine
            strWhereClause &= "INNER JOIN HO_Post PO ON PP.HO_Post_ID = PO.RowID" & vbNewLine
            strWhereClause &= "WHERE (PO.HO_OrganizationChart_ID = " & HO_OrganizationChart_ID_ & ")" & vbNewLine
            strWhereClause &= "GROUP BY PP.GN_Person_GN_Fix_PersonType_ID" & vbNewLine
            strWhereClause &= "))" & vbNewLine
        End If

        ' The combo's SelectedIndex is passed through unchanged as the active-state filter, so it
        ' is -1 when nothing is selected.
        dt_ = objGN_Person_GN_Fix_PersonType.Select_All(GN_Fix_PersonType_ID_, cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex, strWhereClause)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Searches the RowID column for the saved value so the same record stays focused after a
        ' refill or a filter change.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Resetting to -1 first means each early return below leaves "no focused row".
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    ''' <summary>
    ''' Restores the combo index stored for the current person type. Setting SelectedIndex to a
    ''' different value raises the change event, which refills the grid. Any exception is caught and
    ''' ignored, so the form keeps its defaults.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Select Case GN_Fix_PersonType_ID_
                Case ERP_Common.Enums.GN_Fix_PersonType.Personel
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Personal
                Case ERP_Common.Enums.GN_Fix_PersonType.Vendor
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Vendor
                Case ERP_Common.Enums.GN_Fix_PersonType.Supplier
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Supplier
                Case ERP_Common.Enums.GN_Fix_PersonType.Customer
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Customer
                Case ERP_Common.Enums.GN_Fix_PersonType.Marketer
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Marketer
            End Select

            ' Applies the shared grid style after the combo has been restored.
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors LoadSettings: it writes the combo index into the slot for the current person type
    ''' and persists all settings, and errors are ignored the same way.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Select Case GN_Fix_PersonType_ID_
                Case ERP_Common.Enums.GN_Fix_PersonType.Personel
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Personal = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex
                Case ERP_Common.Enums.GN_Fix_PersonType.Vendor
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Vendor = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex
                Case ERP_Common.Enums.GN_Fix_PersonType.Supplier
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Supplier = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex
                Case ERP_Common.Enums.GN_Fix_PersonType.Customer
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Customer = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex
                Case ERP_Common.Enums.GN_Fix_PersonType.Marketer
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Marketer = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex
            End Select

            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

End Class
