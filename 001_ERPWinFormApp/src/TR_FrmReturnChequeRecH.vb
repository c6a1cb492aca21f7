' A selection dialog that lists received cheques and hands the chosen row's RowID back to its
' caller. The list is filtered by cheque type, person, cheque action status, a choice of date
' field and date range, and an optional extra where clause. On load, FormLoadEvents sets the
' defaults, fills the type combo, scopes the person lookup to the current company and fills the
' grid. Every search then stores a new WhereCondition_ and calls Fill_Grid again, which keeps the
' focused row in place. Choosing a row sets ReturnRowID and IsSelected and closes the form, so the
' caller reads those properties after the form closes.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Public Class TR_FrmReturnChequeRecH


#Region "Propertis"
    ''' <summary>
    ''' RowID of the row that was focused before a refill, or -1 when there was none; Fill_Grid uses
    ''' it to focus that row again after reloading.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Holds the latest query result and is bound to the grid; each Fill_Grid call replaces it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, where it becomes the person lookup's ID, so the caller must set
    ''' it before the form loads.
    ''' </summary>
    Public GN_Person_ID_ As Int64 = -1


    ''' <summary>
    ''' Read only in FormLoadEvents, so it has no effect unless it is set before the form loads.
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
    ''' Extra filter text passed to Select_All; FormLoadEvents overwrites it with "and (1=1)", so a
    ''' value set before load is lost.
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
    ''' Stays -1 unless a row was chosen with btnSelect.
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
    ''' Becomes True only on the btnSelect path; closing with Escape or Exit leaves it False, so the
    ''' caller should check it before using ReturnRowID.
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

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating search panel if it is open, and closes the form only when
    ''' the panel is already hidden.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else : Me.Close()
                End If
        End Select
    End Sub

#End Region

#Region "Controls Events"

    ''' <summary>
    ''' Home and End jump to the first and last rows; the RowCount check prevents moving on an empty
    ''' grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        Select Case e.KeyCode
            Case Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Windows.Forms.Keys.[End]
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' A double-click runs the same checks and selection as the Select button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' The ucWhere1 search control stays on screen, while the ucWhere2 panel below hides itself
    ''' after searching.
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
    ''' These guards stop a close with IsSelected True when no real row is focused. The RowID cell
    ''' is read with a -1 fallback for values that are not numeric.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ReturnRowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1D)

        IsSelected_ = True
        Me.Close()

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Order matters here: Fill_Combo and the person lookup setup must run before Fill_Grid,
    ''' because Fill_Grid reads cboTR_Fix_ChequeType.SelectedValue and ucfGN_Person.ReturnId. Both
    ''' dates start at the current Farsi date, so the first list covers a single day.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        cboFilterTR_Fix_ChequeRecAction_ID.SelectedIndex = 0
        cboFDate.SelectedIndex = 0
        Fill_Combo()
        With UcGridToolBar1
            ' Adding the current user's RowID makes the toolbar's name unique per user and form,
            ' while the report name is shared by all users of the form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString
            Dim where As String = ""
            ' Limits the person lookup to persons of the current company.
            where = where & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = where
            .ID = GN_Person_ID_
        End With
        ' A condition that is always true, so the first fill adds no extra restriction.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        Set_current_RowID() '-- بدست آوردن ردیفی که قبل از واکشی در آن قرار داریم

        '=========================== Select (TR_ChequeRec)
        Dim sel_state As String

        Dim _TR_Fix_ChequeRecAction_ID As String = ""
        ' The combo index becomes a comma-separated list of action IDs; for example, index 2 gives
        ' "3,8", and index 8 passes an empty list.
        Select Case cboFilterTR_Fix_ChequeRecAction_ID.SelectedIndex
            Case 0 '--چکهای وصول نشده
                _TR_Fix_ChequeRecAction_ID = "1"
            Case 1 '--چکهای وصول شده
                _TR_Fix_ChequeRecAction_ID = "2,7"
            Case 2 '--چکهای برگشتی
                _TR_Fix_ChequeRecAction_ID = "3,8"
            Case 3 '--'چکهای در جریان وصول
                _TR_Fix_ChequeRecAction_ID = "5"
            Case 4 '--چکهای واگذار شده
                _TR_Fix_ChequeRecAction_ID = "4"
            Case 5 '--چکهای استرداد شده
                _TR_Fix_ChequeRecAction_ID = "6"
            Case 6 '--چکهای عودت داده شده
                _TR_Fix_ChequeRecAction_ID = "9"
            Case 7 '--چکهای سوخت شده
                _TR_Fix_ChequeRecAction_ID = "10"
            Case 8 '--'همه چکها
                _TR_Fix_ChequeRecAction_ID = ""
            Case Else

        End Select

        ' Names the date column that the range applies to; index 1 picks FDate2, and any other
        ' index keeps FDate1.
        sel_state = "FDate1"
        Select Case cboFDate.SelectedIndex
            Case 0
                sel_state = "FDate1"
            Case 1
                sel_state = "FDate2"
        End Select

        Dim dbo As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
        dt_ = dbo.Select_All(CType(cboTR_Fix_ChequeType.SelectedValue, ERP_Common.Enums.TR_Fix_ChequeType), ucfGN_Person.ReturnId, _TR_Fix_ChequeRecAction_ID, sel_state, UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Focuses the row that was current before the refill, so a row with RowID 42 stays focused
        ' after a new search if it is still in the result.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        ' Reset first so that every early exit below leaves -1.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells.Item("RowID").Value, -1D)
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub Fill_Combo()
        Dim dbo As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        Dim dt As DataTable = dbo.Select_All("")
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
            ' The combo is bound to the cheque type table by RowID and RowName, and this enum
            ' value becomes the default selection.
            .SelectedValue = ERP_Common.Enums.TR_Fix_ChequeType.JaryeVosool '-- جاری 
        End With

    End Sub

    Private Sub LoadSettings()
        ' A styling error is swallowed so that it cannot stop the form from loading.
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            '-------------------------------------------------------------------------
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
