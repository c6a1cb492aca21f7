' A cheque picker form that lists cheque records for a chosen cheque type, bank account, status
' group and Farsi date range, and hands the chosen row back to its caller. Load sets defaults,
' fills the cheque-type combo and then the grid, so the combo has a value before the first query.
' Either search panel replaces WhereCondition_ and refills the grid, which keeps the current row
' where it can. Selecting a row stores its RowID in ReturnRowID, sets IsSelected and closes the
' form, so the caller reads both after the form closes.
Imports WelmeviaLibrary.FarsiDate
Public Class TR_FrmReturnChequePayH
    ''' <summary>
    ''' RowID of the row that was current before the last refill, used to put the cursor back on it
    ''' afterwards; -1 means none.
    ''' </summary>
    Private current_RowID As Long = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Read only during load to preselect the bank account lookup, so callers must set it before
    ''' the form is shown.
    ''' </summary>
    Public TR_BankAccount_ID_ As Long = -1

#Region "***** Variables *****"
    Private IsShowMaximized_ As Boolean = False
    Private WhereCondition_ As String
    ''' <summary>
    ''' Stays -1 unless btnSelect finds a valid current row; callers should check IsSelected before
    ''' using it.
    ''' </summary>
    Private ReturnRowID_ As Long = -1
    Private IsSelected_ As Boolean = False
#End Region

#Region "***** Properties *****"
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

    Public Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal Value As Long)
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

#End Region

#Region "***** Form Events *****"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides an open ucWhere2 search panel, and a second Escape closes the
                ' form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

#End Region

#Region "***** GridEX1 Events *****"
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
        ' A double-click goes through the Select button, so the same empty-grid and row checks
        ' apply.
        btnSelect.PerformClick()
    End Sub

#End Region

#Region "***** UcGridToolBar1 Event *****"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

#End Region

#Region "***** ucWhere1 Event *****"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region "***** ucWhere2 Events *****"
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "***** Button Events *****"
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' These guards stop the form from closing with a selection when there is no usable current
        ' row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' Passes -1 as the fallback value for the RowID cell before converting it to Long.
        ReturnRowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        IsSelected_ = True
        Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Close()
    End Sub
#End Region

#Region "***** Private Functions *****"

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            WindowState = FormWindowState.Maximized
        End If
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        cboFilterTR_Fix_ChequePayAction_ID.SelectedIndex = 0
        cboFDate.SelectedIndex = 0
        Fill_Combo()
        With UcGridToolBar1
            ' Appending the current user's RowID gives each user their own toolbar key, while the
            ' report key is shared per form.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        With ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim whereClause_ As String = ""
            ' Limits the bank account lookup to accounts of the current company.
            whereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = whereClause_
            .ID = TR_BankAccount_ID_
        End With
        ' A condition that is always true, so the first fill adds no search filter until a search
        ' panel supplies one.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Saves the current RowID, turns the two filter combos into query arguments, reloads dt_ and
    ''' then searches the new rows for the saved RowID to restore the position.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim FilterTR_Fix_ChequePayAction_ID_String = ""
        ' Each status index maps to a comma-separated list of action IDs. For example, index 1
        ' sends "2,3". Index 5 sends an empty string.
        Select Case cboFilterTR_Fix_ChequePayAction_ID.SelectedIndex
            Case 0
                FilterTR_Fix_ChequePayAction_ID_String = "1" 'چک پاسنشده
            Case 1
                FilterTR_Fix_ChequePayAction_ID_String = "2,3"  'چک پاسشده
            Case 2
                FilterTR_Fix_ChequePayAction_ID_String = "4" 'چکاستردادشده
            Case 3
                FilterTR_Fix_ChequePayAction_ID_String = "5" 'چک واگذارشده
            Case 4
                FilterTR_Fix_ChequePayAction_ID_String = "6" 'چکابطالشده
            Case 5
                FilterTR_Fix_ChequePayAction_ID_String = "" 'همه چکها
        End Select


        ' Picks which date column the UcFarsiDate1 to UcFarsiDate2 range is applied to, falling
        ' back to FDate1 if neither index is selected.
        Dim FilterDate As String = "FDate1"
        Select Case cboFDate.SelectedIndex
            Case 0
                FilterDate = "FDate1"
            Case 1
                FilterDate = "FDate2"
        End Select

        Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
        ' Depends on cboTR_Fix_ChequeType having a value, which is why Fill_Combo runs before the
        ' first Fill_Grid during load.
        dt_ = TR_ChequePayH_.Select_All(CInt(cboTR_Fix_ChequeType.SelectedValue), CLng(ucfTR_BankAccount.ReturnId), FilterTR_Fix_ChequePayAction_ID_String, FilterDate, UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Always resets to -1 first, so a refill with no usable current row restores no position.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub

    Private Sub Fill_Combo()
        Dim TR_Fix_ChequeType_ As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        ' This local dt_ hides the form's field, so filling the combo leaves the grid's table
        ' untouched.
        Dim dt_ As DataTable = TR_Fix_ChequeType_.Select_All("")
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt_
            ' Defaults the cheque type to received cheques, which decides the rows returned by the
            ' first Fill_Grid.
            .SelectedValue = ERP_Common.Enums.TR_Fix_ChequeType.Cheque_Recieved
        End With
    End Sub
    Private Sub LoadSettings()
        Try
            ' Errors while styling the grid are swallowed so they cannot stop the form from
            ' loading.
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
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
