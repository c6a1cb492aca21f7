' Shows a pick-list of sale invoice headers and returns the RowID of the one the user chooses.
' Fill_Grid reads the customer, marketer, sale center, delivery place, date-range or
' document-number filters and the free-text where condition, passes them to
' SL_InvoiceH.Select_For_WH_OutputDocH and binds the result to GridEX1. Before each reload it
' saves the current row's RowID and afterwards searches for it again, so a refresh keeps the user
' on the same row. A caller sets IsShowMaximized or WhereCondition, shows the form, then reads
' IsSelected and ReturnRowID once it closes.
Imports ERP_DatabaseLayer.General
Imports Janus.Windows.GridEX
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.Sale
Imports ERP_WinFormApp.ClsGeneral
Public Class SL_FrmReturnInvoiceH_ForWH_OutputDocH
  Inherits System.Windows.Forms.Form
  '===================================================Properties
  Private current_RowID As Int64 = -1
  Private dt_ As New DataTable
  ''' <summary>
  ''' Filter ids chosen through GN_FrmReturnPerson_PersonType; -1 is both the starting value and the
  ''' value the remove buttons restore.
  ''' </summary>
  Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
  Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1
  Private IsShowMaximized_ As Boolean = False
  ''' <summary>
  ''' Extra condition text from the ucWhere controls, passed unchanged as the last argument of
  ''' Select_For_WH_OutputDocH.
  ''' </summary>
  Private WhereCondition_ As String
  ''' <summary>
  ''' The result pair for the caller: ReturnRowID is meaningful only when IsSelected is True, and
  ''' only btnSelect_Click sets both.
  ''' </summary>
  Private ReturnRowID_ As Int64 = -1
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
  Public Property ReturnRowID() As Int64
    Get
      Return ReturnRowID_
    End Get
    Set(ByVal value As Int64)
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
  Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown
    Select Case e.KeyCode
      ' Escape first closes the floating search panel if it is open, so a second Escape is needed
      ' to close the form.
      Case Keys.Escape
        If ucWhere2.Visible = True Then
          ucWhere2.Visible = False

        Else
          Me.Close()
        End If
      Case Keys.Insert, Keys.F2
      Case Keys.F3

    End Select
  End Sub

  Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles GridEX1.KeyDown

    Select Case e.KeyCode
      Case Keys.Home
        If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
      Case Keys.End
        If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
    End Select
  End Sub
  Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) _
    Handles GridEX1.RowDoubleClick
    btnSelect.PerformClick()
  End Sub

  Private Sub UcGridToolBar1_Search_Click() _
    Handles UcGridToolBar1.Search_Click
    ' ucWhere2 works as a toggling overlay; BringToFront keeps it above the grid when it
    ' reappears.
    ucWhere2.Visible = Not ucWhere2.Visible
    ucWhere2.BringToFront()
  End Sub
  Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
    WhereCondition_ = WhereClasue
    Fill_Grid()
  End Sub

  ''' <summary>
  ''' Unlike ucWhere1, this panel hides itself once its search has run.
  ''' </summary>
  Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
    WhereCondition_ = WhereClasue
    Fill_Grid()
    ucWhere2.Visible = False
  End Sub
  Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
    ucWhere2.Visible = False
  End Sub
  ''' <summary>
  ''' One handler for both option buttons and the checkbox. It disables every date and number input
  ''' first, then enables only the pair matching the chosen option, and only while the filter
  ''' checkbox is ticked.
  ''' </summary>
  Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
    UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False : txtDocNo1.Enabled = False : txtDocNo2.Enabled = False
    lblDocNo1.Enabled = False : lblDocNo2.Enabled = False : lblFDate1.Enabled = False : lblFDate2.Enabled = False
    If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
      UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True : lblFDate1.Enabled = True : lblFDate2.Enabled = True
      UcFarsiDate1.Focus()
    ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
      txtDocNo1.Enabled = True : txtDocNo2.Enabled = True : lblDocNo1.Enabled = True : lblDocNo2.Enabled = True
      txtDocNo1.Focus()
    End If
  End Sub
  Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
    Try
      ' The picker is limited to the Customer person type; on a selection the id is kept for
      ' filtering, and its row code and person id text are looked up for display.
      Using frm As New GN_FrmReturnPerson_PersonType
      With frm
        .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
        .ShowDialog()
        If .IsSelected Then
          GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
          Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
          txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
          txtGN_Person_ID_N_Customer.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
        End If
      End With
      End Using

    Catch ex As Exception
    End Try
  End Sub
  Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, _
                                                                   ByVal e As System.EventArgs) _
    Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
    GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
    txtGN_Person_ID_N_Customer.Text = ""
  End Sub
  Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
    Try
      Using frm As New GN_FrmReturnPerson_PersonType
      With frm
        ' Same flow as the customer picker, but limited to the Marketer person type.
        .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
        .ShowDialog()
        If .IsSelected Then
          GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
          Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
          txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
          txtGN_Person_ID_N_Marketer.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
        End If
      End With
      End Using

    Catch ex As Exception
    End Try
  End Sub
  Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, _
                                                                   ByVal e As System.EventArgs) _
    Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
    GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
    txtGN_Person_ID_N_Marketer.Text = ""
  End Sub

  Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
    ' Guards against an empty grid or no current row, so ReturnRowID and IsSelected stay unchanged
    ' and the form stays open.
    If GridEX1.RowCount = 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
    ' A RowID cell that cannot be read as a number falls back to -1.
    ReturnRowID_ = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    IsSelected_ = True
    Me.Close()

  End Sub
  Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
    Me.Close()
  End Sub

  Private Sub FormLoadEvents()

    ' Order matters here: lookup filters and toolbar properties are set before the first
    ' Fill_Grid, and the grid style from LoadSettings is applied after the data is bound.
    If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
    Set_ucf_Properties_ucfSL_DeliveryPlace()
    Set_ucf_Properties_ucfSL_SaleCenter()
    With UcGridToolBar1
      ' Appending the current user's RowID gives each user a separate toolbar name for this form,
      ' while the report name stays per form.
      .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
      .UniqNameReport = Me.Name
      .ConnectionString = PublicVariables.CnString
    End With
    ' An always-true condition that starts with "and", so the first load adds no extra restriction
    ' beyond the other filter arguments.
    WhereCondition_ = "and (1=1)"
    ' Both date bounds start at today's Farsi date, so a date-range search run without edits
    ' covers only the current day.
    UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
    UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate


    Fill_Grid()

    ucWhere1.UserControl_Load()
    ucWhere2.UserControl_Load()
    UcGridToolBar1.UserControl_Load()

    SetUserAccess()
    LoadSettings()
  End Sub


  Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
    Dim WhereClause As String
    With ucfSL_SaleCenter
      .ConnectionString = PublicVariables.CnString
      WhereClause = ""
      ' Limits the lookup to the current company; for company RowID 5 the clause becomes
      ' "(GN_Company_ID = 5) " followed by a line break.
      WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      .WhereClause = WhereClause

    End With
  End Sub
  Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
    Dim WhereClause As String
    With ucfSL_DeliveryPlace
      .ConnectionString = PublicVariables.CnString
      WhereClause = ""
      WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      .WhereClause = WhereClause

    End With
  End Sub
  Public Sub Fill_Grid()

    ' Must run before DataSource is replaced, because after rebinding the old current row is no
    ' longer available.
    Set_current_RowID()


    Dim _dboSL_InvoiceH As New SL_InvoiceH
    ' Both document numbers are read on every call, with -1 as the fallback for non-numeric text.
    Dim DocNo1 As Int64 = GetNumericValue(txtDocNo1.Text, -1D)
    Dim DocNo2 As Int64 = GetNumericValue(txtDocNo2.Text, -1D)
    ' Defaults to all documents. The date and number bounds are passed in every case; only this
    ' mode value tells the query which range applies.
    Dim _SO_SearchDocs As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.all
    If chkFilter_FDateOrDocNo.Checked Then
      If optDocNo.Checked Then
        _SO_SearchDocs = ERP_Common.Enums.SearchDocs.DocNos
      ElseIf optFDate.Checked Then
        _SO_SearchDocs = ERP_Common.Enums.SearchDocs.DocDates
      End If
    End If
    dt_ = _dboSL_InvoiceH.Select_For_WH_OutputDocH(GN_Person_GN_Fix_PersonType_ID_Customer_, _
                                                   GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                                                   ucfSL_SaleCenter.ReturnId, ucfSL_DeliveryPlace.ReturnId, _
                                                   UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                                   DocNo1, DocNo2, _SO_SearchDocs, WhereCondition_)
    GridEX1.DataSource = dt_

    SetFastReportDataTable()

    ' Moves the cursor back to the row with the saved RowID; when current_RowID is -1, the search
    ' targets a RowID of -1.
    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)


  End Sub

  Private Sub Set_current_RowID()
    ' Reset first, so every early exit leaves -1 as "no previous row".
    current_RowID = -1
    If GridEX1.RowCount < 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) Then Exit Sub

    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
  End Sub

  Private Sub SetFastReportDataTable()
  End Sub
#Region "Rights"

  Private Sub LoadSettings()
    Try
      ' Applies the shared grid styling; any failure is swallowed so that loading the form still
      ' completes.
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
