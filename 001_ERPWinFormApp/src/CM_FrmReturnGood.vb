' Shows a filtered list of goods in a grid and lets the user pick one, which the calling code
' reads back from IsSelected and ReturnRowID after the form closes. Before showing the form, the
' caller can set FilterGoods_, CanPurchase, CanSale and IsShowMaximized. These are combined with
' the category picker, the active-state combo and the text from the two where-builder controls in
' the call to CM_Good.Select_All. Each reload goes through Fill_Grid, which remembers the focused
' row and moves back to it afterwards. The combo's index is saved when the form closes and
' restored when it loads.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary

Public Class CM_FrmReturnGood

#Region "Properties"
    ''' <summary>
    ''' RowID of the row that was focused before the last reload, so that Fill_Grid can move back to
    ''' it; -1 means no row was focused.
    ''' </summary>
    Private current_RowID As Int64 = -1

    'datatable for fill grid.
    Private dt_ As New DataTable

    ''' <summary>
    ''' Passed unchanged as the first filter to Select_All; it is a public field so the caller can
    ''' set it before the form loads.
    ''' </summary>
    Public FilterGoods_ As CommodityManagement.CM_Good.FilterGoods = CommodityManagement.CM_Good.FilterGoods.نمایش_همه

    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(value As String)
            Me.WhereCondition_ = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by btnSelect_Click; it stays -1 when the form closes any other way.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            Return Me.ReturnRowID_
        End Get
        Set(value As Int64)
            Me.ReturnRowID_ = value
        End Set
    End Property
    ''' <summary>
    ''' True only after a row is chosen through btnSelect, whether by Enter, a double-click or the
    ''' button itself. Escape and Exit leave it False.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            Return Me.IsSelected_
        End Get
        Set(value As Boolean)
            Me.IsSelected_ = value
        End Set
    End Property
    ''' <summary>
    ''' CanPurchase and CanSale are passed straight to Select_All; their All default applies no
    ''' restriction from the caller.
    ''' </summary>
    Private CanPurchase_ As Enums.BolThreeState = Enums.BolThreeState.All
    Public Property CanPurchase() As Enums.BolThreeState
        Get
            Return Me.CanPurchase_
        End Get
        Set(value As Enums.BolThreeState)
            CanPurchase_ = value
        End Set
    End Property

    Private CanSale_ As Enums.BolThreeState = Enums.BolThreeState.All
    Public Property CanSale() As Enums.BolThreeState
        Get
            Return Me.CanSale_
        End Get
        Set(value As Enums.BolThreeState)
            CanSale_ = value
        End Set
    End Property
#End Region

#Region "Forms Events"
    Private Sub ThisForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' The first Escape only hides an open search panel; the form closes on the next
                ' Escape.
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
#End Region

#Region "Default_Events"
    Private Sub cboIsActive_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIsActive_CM_FrmReturnGood.SelectedIndexChanged
        Fill_Grid()
    End Sub
#End Region

#Region "GridEX Events"
    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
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
                ' Suppressing the key stops the grid from handling Enter itself, so Enter and a
                ' double-click both end in the same selection path.
                e.Handled = True
                e.SuppressKeyPress = True
                btnSelect.PerformClick()

        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

#End Region

#Region "ucGridToolBar1"


    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' BringToFront keeps the toggled panel drawn above the grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhere1"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The builder's text replaces the previous condition instead of adding to it.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

#End Region

#Region "ucWhereBuilder2"

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region " Buttons "

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' Skips an empty grid, a missing current row or a negative RowIndex, so that only a real
        ' data row can set ReturnRowID.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ReturnRowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        Me.IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

#Region " Main Functions "

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            ' The toolbar's key includes the current user's RowID, so it differs per user, while
            ' the report key is the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        Set_ucf_Properties_ucfCM_GoodCategory()

        ' A false condition loads the grid with no rows. The condition is then switched to true,
        ' so later reloads list every matching good until a search replaces it.
        WhereCondition_ = "and (1=0)"
        Fill_Grid()

        WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        ' This runs after WhereCondition_ is set to true. Restoring the combo index raises
        ' SelectedIndexChanged when the index changes, and that reloads the grid with the full
        ' list.
        LoadSettings()

    End Sub


    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = PublicVariables.CnString
            Dim wc As String = ""
            ' Limits the category picker to records of the current company.
            wc += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            .WhereClause = wc
        End With
    End Sub

    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim objCM_Good As New CommodityManagement.CM_Good
        ' The combo's SelectedIndex is cast directly to Enums.IsActive, so the order of the combo
        ' items must match the enum values.
        dt_ = objCM_Good.Select_All(FilterGoods_, CLng(Me.ucfCM_GoodCategory.ReturnId), Me.CanPurchase_, Me.CanSale_, CType(Me.cboIsActive_CM_FrmReturnGood.SelectedIndex, Enums.IsActive), WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Moves back to the row whose RowID was saved before the reload. For example, if RowID 42
        ' was focused, the grid searches the new data for 42.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first, so that each early exit leaves -1 and not the RowID from an earlier call.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub LoadSettings()
        Try
            cboIsActive_CM_FrmReturnGood.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_CM_FrmReturnGood

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' The grid style is still applied when restoring the setting fails.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Stores the combo index in user settings and saves it, so LoadSettings can restore it
            ' the next time the form opens.
            Settings_cboIsActive.Default.cboIsActive_CM_FrmReturnGood = cboIsActive_CM_FrmReturnGood.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
