' Acts as a modal picker that lists before-invoice documents matching one sale invoice header and
' hands the chosen document's RowID back to the caller. The caller sets SL_InvoiceH_ID_, and
' optionally IsShowMaximized, before showing the form. Loading and every search call Fill_Grid,
' which reads the invoice's customer, marketer, sale center and delivery place. It combines them
' with an optional date or document-number range and the WhereCondition_ text to query the grid.
' Choosing a row sets ReturnRowID and IsSelected and closes the form, while closing any other way
' leaves IsSelected False.
#Region "Generals Imports"
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_DatabaseLayer
#End Region
Public Class SL_FrmReturnBeforeInvoiceH_ForInvoiceH
    Inherits System.Windows.Forms.Form

#Region "Properties"
    ''' <summary>
    ''' RowID of the row that was current just before a refill, so Fill_Grid can return to it; -1
    ''' when no row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    Private dt_ As New DataTable
    ''' <summary>
    ''' -1 means no person. Fill_Grid overwrites both ids from the invoice on every refill, so a
    ''' person picked with the select buttons is replaced at the next search.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Long = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long = -1
    ''' <summary>
    ''' Public so the caller can set it before ShowDialog; every lookup in Fill_Grid is keyed on it.
    ''' </summary>
    Public SL_InvoiceH_ID_ As Long = -1
    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' Seeded with "and (1=1)", a condition every row meets, and replaced by whatever text a search
    ''' control returns.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Read by the caller after the dialog closes; meaningful only when IsSelected is True.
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

#End Region

#Region "Form Load & KeyBoard Shortcuts"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating search panel if it is open, and closes the form only on
        ' a second press. Insert, F2 and F3 are matched but do nothing.
        Select Case e.KeyCode
            Case Keys.Escape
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
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Moving only when rows exist keeps Home and End from acting on an empty grid.
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through btnSelect so it gets the same row guards and return values.
        btnSelect.PerformClick()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the second search panel and raises it above the grid it overlays.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' The first search control stays visible after searching, unlike ucWhere2 below, which hides
    ''' itself.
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
    ''' One handler serves both radio buttons and the checkbox. It disables every range input, then
    ''' enables only the pair for the checked option while the filter checkbox is on, and focuses
    ''' its first box. With the checkbox off both pairs stay disabled, which matches Fill_Grid
    ''' searching with SearchDocs.All.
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
        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' انتخاب شخص از نوع مشتری  از جدول
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            ' Opens the person picker limited to the customer type. On selection it keeps the
            ' returned row id and shows that row's code and person number, both read through
            ' GN_Person_GN_Fix_PersonType. Exceptions are caught and ignored.
            Using FrmGN_PersonSelect As New GN_FrmReturnPerson_PersonType
            With FrmGN_PersonSelect
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer 'مشتری
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    Dim objTemp As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = objTemp.Get_RowCode(Me.GN_Person_GN_Fix_PersonType_ID_Customer_)
                    Me.txtGN_Person_ID_N_Customer.Text = objTemp.Get_GN_Person_ID_N(Me.GN_Person_GN_Fix_PersonType_ID_Customer_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        ' -1 is the "no customer" value that Fill_Grid and the query expect.
        Me.GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        Me.txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    ''' <summary>
    ''' انتخاب شخص از نوع بازاریاب از جدول
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            ' Same flow as the customer picker, but limited to the marketer type and filling the
            ' marketer fields.
            Using FrmGN_PersonSelect As New GN_FrmReturnPerson_PersonType
            With FrmGN_PersonSelect
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer 'بازاریاب
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    Dim objTemp As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = objTemp.Get_RowCode(Me.GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    Me.txtGN_Person_ID_N_Marketer.Text = objTemp.Get_GN_Person_ID_N(Me.GN_Person_GN_Fix_PersonType_ID_Marketer_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The handler name says Supplier, but it is wired to the marketer remove button and resets the
    ''' marketer id to -1.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        Me.GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        Me.txtGN_Person_ID_N_Marketer.Text = ""
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Three guards: an empty grid, no current row, or a negative row index all leave the form
        ' open with nothing selected.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' GetNumericValue falls back to -1, so a blank or non-numeric RowID cell still closes the
        ' form with IsSelected True and ReturnRowID -1.
        Me.ReturnRowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Me.IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Form Load Functions"
    ''' <summary>
    ''' Order matters. The lookup controls get their connection and company filter before Fill_Grid
    ''' assigns their IDs. WhereCondition_ and the dates are seeded before the first query, and user
    ''' access and grid style come after the data is bound.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then WindowState = FormWindowState.Maximized
        Me.Set_ucf_Properties_ucfSL_DeliveryPlace()
        Me.Set_ucf_Properties_ucfSL_SaleCenter()
        With Me.UcGridToolBar1
            ' Appending the current user's RowID gives each user a distinct toolbar key, while the
            ' report key stays the same for every user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        Me.WhereCondition_ = "and (1=1)"
        ' Both ends start at the same value, so a date search made without editing them covers a
        ' single day.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate


        Me.Fill_Grid()
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        Me.SetUserAccess()
        Me.LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With Me.ucfSL_SaleCenter
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            ' Limits the lookup to the current company: a company RowID of 3 gives "(GN_Company_ID
            ' = 3) " followed by a line break.
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With Me.ucfSL_DeliveryPlace
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Public, so a caller can refresh the list too. Each call reloads the invoice's four keys,
    ''' remembers the current row, and turns the document-number boxes into numbers. It picks a
    ''' search mode, runs Select_For_SL_InvoiceH, rebinds the grid, and then looks up the remembered
    ''' RowID again.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim objTemp As New ERP_DatabaseLayer.Sale.SL_InvoiceH
        GN_Person_GN_Fix_PersonType_ID_Customer_ = objTemp.Get_GN_Person_GN_Fix_PersonType_ID_Customer(Me.SL_InvoiceH_ID_)
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = objTemp.Get_GN_Person_GN_Fix_PersonType_ID_Marketer(Me.SL_InvoiceH_ID_)
        Me.ucfSL_SaleCenter.ID = objTemp.Get_SL_SaleCenter_ID(Me.SL_InvoiceH_ID_)
        Me.ucfSL_DeliveryPlace.ID = objTemp.Get_SL_DeliveryPlace_ID(Me.SL_InvoiceH_ID_)

        Me.Set_current_RowID()
        Dim objDocs As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH
        Dim DocNo1, DocNo2 As Long
        ' "105" becomes 105, while an empty or non-numeric box becomes -1.
        DocNo1 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo1.Text, -1))
        DocNo2 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo2.Text, -1))
        ' The mode stays All unless the filter checkbox is on. It also stays All if the checkbox
        ' is on but neither option is checked.
        Dim SearchDocsLogic As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        If Me.chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocsLogic = ERP_Common.Enums.SearchDocs.ByNumericId
            ElseIf optFDate.Checked = True Then
                SearchDocsLogic = ERP_Common.Enums.SearchDocs.ByFarsiDoc
            End If
        End If
        ' ucf lookup ReturnId values are converted with CLng, so they must be numeric.
        dt_ = objDocs.Select_For_SL_InvoiceH(Me.GN_Person_GN_Fix_PersonType_ID_Customer_, Me.GN_Person_GN_Fix_PersonType_ID_Marketer_, CLng(Me.ucfSL_SaleCenter.ReturnId), CLng(Me.ucfSL_DeliveryPlace.ReturnId), Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, DocNo1, DocNo2, SearchDocsLogic, WhereCondition_)
        GridEX1.DataSource = dt_
        Me.SetFastReportDataTable()
        ' Searches the RowID column for the row remembered before the rebind, so the selection
        ' survives a refresh.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first, so any early exit below leaves -1 rather than a stale id.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub
#End Region

#Region "Load & Save Settings & User Access"
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style. A failure here is ignored so the form still opens.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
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
