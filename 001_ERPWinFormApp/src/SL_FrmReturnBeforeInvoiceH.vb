' Shows sale before-invoice headers in a grid as a pick-list, filtered by customer, marketer, sale
' center, delivery place, a date or document-number range, and a free-form where clause. On load
' it gives the lookup controls a filter on the current company, sets both date bounds to today and
' fills the grid, then loads the search panels, toolbar and grid style. Every search replaces
' WhereCondition_ and calls Fill_Grid, which notes the focused RowID before rebinding and looks
' for it again afterwards. Choosing a row stores its RowID in ReturnRowID, sets IsSelected and
' closes the form, so a caller reads both once the dialog returns.
Option Explicit On
Option Strict Off
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Public Class SL_FrmReturnBeforeInvoiceH

#Region "Variables"
  ''' <summary>
  ''' RowID of the row focused just before the last refresh, or -1 when there was none; Fill_Grid
  ''' uses it to find that record again after rebinding.
  ''' </summary>
  Private current_RowID As Long = -1
  Private dt_ As New DataTable()
  ''' <summary>
  ''' Person-type row IDs chosen in the customer and marketer pickers, -1 until one is picked or
  ''' after its remove button; Fill_Grid passes both to Select_All as they are.
  ''' </summary>
  Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
  Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1
#End Region

#Region "DataMembers"
  Private IsShowMaximized_ As Boolean = False
  Property IsShowMaximized() As Boolean
    Get
      Return IsShowMaximized_
    End Get
    Set(ByVal value As Boolean)
      IsShowMaximized_ = value
    End Set
  End Property
  Private WhereCondition_ As String
  Property WhereCondition() As String
    Get
      Return WhereCondition_
    End Get
    Set(ByVal value As String)
      WhereCondition_ = value
    End Set
  End Property
  ''' <summary>
  ''' Written only by btnSelect_Click, so it stays -1 when the form is closed another way; read
  ''' IsSelected first.
  ''' </summary>
  Private ReturnRowID_ As Int64 = -1
  Property ReturnRowID() As Int64
    Get
      Return ReturnRowID_
    End Get
    Set(ByVal value As Int64)
      ReturnRowID_ = value
    End Set
  End Property
  Private IsSelected_ As Boolean = False
  Property IsSelected() As Boolean
    Get
      Return IsSelected_
    End Get
    Set(ByVal value As Boolean)
      IsSelected_ = value
    End Set
  End Property
#End Region

#Region "Method"

  Private Sub ThisForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    SaveSettings()
  End Sub

  Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
    FormLoadEvents()
  End Sub

  Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    ' Escape first hides the floating search panel if it is open, and only a second Escape closes
    ' the form. Insert, F2 and F3 are caught but run nothing.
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
    End Select
  End Sub

  Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    btnSelect.PerformClick()
  End Sub

  Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
    ' Toggles the floating search panel; BringToFront keeps it drawn over the grid.
    ucWhere2.Visible = Not ucWhere2.Visible
    ucWhere2.BringToFront()
  End Sub

  Private Sub ucWhere1_Search_Click(WhereClasue As String) Handles ucWhere1.Search_Click
    ' Both search panels replace the whole stored clause rather than adding to it; only ucWhere2
    ' hides itself after searching.
    WhereCondition_ = WhereClasue
    Call Fill_Grid()
  End Sub

  Private Sub ucWhere2_Search_Click(WhereClasue As String) Handles ucWhere2.Search_Click
    WhereCondition_ = WhereClasue
    Call Fill_Grid()
    ucWhere2.Visible = False
  End Sub

  Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
    ucWhere2.Visible = False
  End Sub

  ''' <summary>
  ''' Shared by the two options and the filter checkbox: every range input is disabled first, then
  ''' only the pair that matches the checked option is enabled, and only while the checkbox is
  ''' ticked. Unticking the box therefore leaves both pairs disabled.
  ''' </summary>
  Private Sub optFDate_CheckedChanged(sender As Object, e As EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
    'Fdate-------------------------------------------------
    UcFarsiDate1.Enabled = False
    UcFarsiDate2.Enabled = False
    'DocNo-------------------------------------------------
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

  Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(sender As Object, e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
    Try
      ' Opens the person picker limited to the Customer type. After a pick, the row code and
      ' person number are looked up for display and the row ID is kept for Fill_Grid. The new
      ' filter takes effect on the next search, not right away.
      Using obj As New GN_FrmReturnPerson_PersonType
      With obj
        .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
        .ShowDialog()
        If .IsSelected = True Then
          Dim oPerson As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
          Dim rowCode As String = oPerson.Get_RowCode(.ReturnRowID)
          Dim personIdN As String = oPerson.Get_GN_Person_ID_N(.ReturnRowID)
          GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
          txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = rowCode
          txtGN_Person_ID_N_Customer.Text = personIdN
        End If
      End With
      End Using
    Catch ex As Exception
      MessageBox.Show(ex.Message)
    End Try
  End Sub

  Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(sender As Object, e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
    GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
    txtGN_Person_ID_N_Customer.Text = ""
  End Sub

  Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(sender As Object, e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
    Try
      Using obj As New GN_FrmReturnPerson_PersonType
      With obj
        .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
        .ShowDialog()
        If .IsSelected = True Then
          Dim oPerson As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
          Dim rowCode As String = oPerson.Get_RowCode(.ReturnRowID)
          Dim personIdN As String = oPerson.Get_GN_Person_ID_N(.ReturnRowID)
          GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
          txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = rowCode
          txtGN_Person_ID_N_Marketer.Text = personIdN
        End If
      End With
      End Using
    Catch ex As Exception
      MessageBox.Show(ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Clears the marketer filter, whatever the handler name says.
  ''' </summary>
  Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(sender As Object, e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
    GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
    txtGN_Person_ID_N_Marketer.Text = ""
  End Sub

  Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
    ' Does nothing when the grid is empty, has no current row, or the current row index is
    ' negative.
    If GridEX1.RowCount = 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
    ' A RowID cell that is not numeric yields the fallback -1, yet IsSelected still becomes true.
    ReturnRowID_ = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    IsSelected_ = True
    Me.Close()
  End Sub

  Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
    Me.Close()
  End Sub


#Region "Form Events"

  Private Sub FormLoadEvents()
    ' The form is maximized before anything else, so the grid is filled at its final size.
    If IsShowMaximized_ = True Then
      Me.WindowState = FormWindowState.Maximized
    End If
    Set_ucf_Properties_ucfSL_DeliveryPlace()
    Set_ucf_Properties_ucfSL_SaleCenter()
    With UcGridToolBar1
      .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString()
      .UniqNameReport = Me.Name
      .ConnectionString = CnString
    End With
    ' A no-op condition, so the first fill is not narrowed by any free-form clause.
    WhereCondition_ = "and (1=1)"
    ' Both bounds start at today, so a date search covers a single day until the user changes
    ' them.
    UcFarsiDate1.Value = FarsiDate.strFarsiDate
    UcFarsiDate2.Value = FarsiDate.strFarsiDate
    ' The grid is filled before the search controls and toolbar load and before LoadSettings
    ' applies the grid style.
    Call Fill_Grid()
    ucWhere1.UserControl_Load()
    ucWhere2.UserControl_Load()
    UcGridToolBar1.UserControl_Load()
    SetUserAccess()
    LoadSettings()
  End Sub

  Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
    With ucfSL_SaleCenter
      .ConnectionString = CnString
      Dim where_Clause As String
      where_Clause = ""
      ' Limits the sale center lookup to the current company; company RowID 3, for example, gives
      ' "(GN_Company_ID = 3)".
      where_Clause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      .WhereClause = where_Clause
    End With
  End Sub

  Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
    With ucfSL_DeliveryPlace
      .ConnectionString = CnString
      Dim where_Clause As String
      where_Clause = ""
      where_Clause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      .WhereClause = where_Clause
    End With
  End Sub

  ''' <summary>
  ''' Public so that other code can refresh the list. The current row is recorded before the
  ''' DataSource is replaced, because rebinding moves the focus.
  ''' </summary>
  Public Sub Fill_Grid()
    Set_current_RowID()
    Dim obj As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH

    Dim docNo1, docNo2 As Long
    ' An empty or non-numeric number box yields -1.
    docNo1 = GetNumericValue(txtDocNo1.Text, -1)
    docNo2 = GetNumericValue(txtDocNo2.Text, -1)
    ' Stays SearchAll unless the filter box is ticked, and also when it is ticked but neither
    ' option is checked. The date and number values are passed in every case.
    Dim searchDoc As ERP_Common.Enums.SearchDocs = Enums.SearchDocs.SearchAll
    If chkFilter_FDateOrDocNo.Checked = True Then
      If optDocNo.Checked = True Then
        searchDoc = Enums.SearchDocs.SearchByNumber
      ElseIf optFDate.Checked = True Then
        searchDoc = Enums.SearchDocs.SearchByDate
      End If
    End If
    dt_ = obj.Select_All(GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, CLng(ucfSL_SaleCenter.ReturnId), CLng(ucfSL_DeliveryPlace.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, docNo1, docNo2, searchDoc, WhereCondition_)
    GridEX1.DataSource = dt_
    SetFastReportDataTable()
    ' Searches the RowID column for the saved id so that focus returns to the same record after
    ' the refresh.
    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
  End Sub

  Private Sub Set_current_RowID()
    current_RowID = -1
    If GridEX1.RowCount < 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
    ' The same fallback as btnSelect_Click: a non-numeric RowID leaves -1.
    current_RowID = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
  End Sub

  Private Sub SetFastReportDataTable()
  End Sub

#End Region

#Region "Layout Saving"
  Private Sub LoadSettings()
    Try
      ' Styling errors are swallowed so that they cannot stop the form from opening.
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
#End Region

End Class
