Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia
Imports ERP_Common.PublicVariables
''' <summary>
''' Loads the relation rows of the customer in BN_Customer_ID_1_, filtered by WhereCondition_, into
''' GridEX1. Adding, editing and viewing happen in BN_FrmNewCustomersRelations, which receives this
''' form as CalledForm_. Fill_Grid is the one non-private reload method and the single point where
''' the grid, the report table and the cursor position are refreshed together.
''' </summary>
Public Class BN_FrmSelectCustomersRelations

      ''' <summary>
      ''' RowID of the row under the cursor, captured just before each reload so Fill_Grid can put
      ''' the cursor back on the same record; -1 means no row was current.
      ''' </summary>
      Private current_RowID As Int64 = -1
      ''' <summary>
      ''' Last table returned by the data layer and bound to GridEX1; SetFastReportDataTable works
      ''' on a copy so that removing columns for reports never touches the bound grid.
      ''' </summary>
      Private dt_ As New DataTable
      ''' <summary>
      ''' Public so a caller can set it before Show, as the column-button handler does; -1 means no
      ''' customer is chosen, and that value is still passed unchanged to the query.
      ''' </summary>
      Public BN_Customer_ID_1_ As Int64 = -1
      ''' <summary>
      ''' Read only in FormLoadEvents, so changing it after the form has loaded has no effect on the
      ''' window state.
      ''' </summary>
      Private IsShowMaximized_ As Boolean = True
      ''' <summary>
      ''' SQL fragment handed to Select_By_BN_Customer_ID_1; FormLoadEvents starts it as "and (1=1)"
      ''' and each search replaces it whole.
      ''' </summary>
      Private WhereCondition_ As String

#Region "Properties"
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
#End Region
#Region "Form Events"
      Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
            Call SaveSettings()
      End Sub
      Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            FormLoadEvents()
      End Sub
      ''' <summary>
      ''' KeyPreview is on, so the form sees Escape before the grid does. The first press hides an
      ''' open advanced search panel and only a later press closes the form.
      ''' </summary>
      Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            Select Case e.KeyCode
                  Case Windows.Forms.Keys.Escape
                        If ucWhere2.Visible Then
                              ucWhere2.Visible = False
                        Else
                              Me.Close()
                        End If
            End Select
      End Sub
      ''' <summary>
      ''' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
      ''' </summary>
      Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
            Select Case e.KeyCode
                  Case Windows.Forms.Keys.Home
                        If GridEX1.RowCount > 0 Then
                              GridEX1.MoveFirst()
                        End If
                  Case Windows.Forms.Keys.End
                        If GridEX1.RowCount > 0 Then
                              GridEX1.MoveLast()
                        End If
            End Select
      End Sub
      ''' <summary>
      ''' A double-click opens the record in edit mode, not view mode.
      ''' </summary>
      Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
            UcGridToolBar1_Edit_Click()
      End Sub
      Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
            If GridEX1.RowCount = 0 Then
                  Exit Sub
            End If
            If IsNothing(GridEX1.CurrentRow) Then
                  Exit Sub
            End If
            If GridEX1.CurrentRow.RowIndex < 0 Then
                  Exit Sub
            End If
            ' Related customer of the current row; a non-numeric cell gives -1, which is passed on
            ' unchecked to either target.
            Dim LocalBN_Customer_ID_2_ As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID_2").Value, -1))
            Dim SelfClass As BN_FrmSelectCustomersRelations
            Select Case e.Column.Key.ToUpper
                  ' Opens another instance of this same form scoped to the related customer and
                  ' not maximized, so it sits over this one. Its own load event fills the customer
                  ' fields and the grid.
                  Case "btnViewDetails".ToUpper

                        SelfClass = New BN_FrmSelectCustomersRelations
                        With SelfClass
                              .BN_Customer_ID_1_ = LocalBN_Customer_ID_2_

                              .IsShowMaximized = False
                              .Show()
                              .Focus()
                        End With

                  Case "btnViewDetails2".ToUpper
                        Show_Tree(LocalBN_Customer_ID_2_)

            End Select
      End Sub
#End Region
#Region "UcGridToolBar events"
      Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
            ShowNewForm()
      End Sub
      Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
            DeleteRecord()
      End Sub
      Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
            ShowEditForm()
      End Sub
      Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
            ShowViewForm()
      End Sub
      ''' <summary>
      ''' The panel overlaps the top of the grid, so BringToFront keeps it visible when it is
      ''' toggled on.
      ''' </summary>
      Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
            ucWhere2.Visible = Not ucWhere2.Visible
            ucWhere2.BringToFront()
      End Sub
#End Region
#Region "WhereBuilder"
      ''' <summary>
      ''' Both search controls replace the condition rather than add to it, so the last search used
      ''' decides the filter.
      ''' </summary>
      Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
            WhereCondition_ = WhereClasue
            Call Fill_Grid()
      End Sub
      Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
            WhereCondition_ = WhereClasue
            Call Fill_Grid()
            ucWhere2.Visible = False
      End Sub
      Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
            ucWhere2.Visible = False
      End Sub
#End Region
      ''' <summary>
      ''' Adds every row index to the selection one by one; any exception is swallowed, and Finally
      ''' re-enables the button either way.
      ''' </summary>
      Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
            Try
                  btnSelectAll.Enabled = False
                  For iRow As Integer = 0 To GridEX1.RowCount - 1
                        GridEX1.SelectedItems.Add(iRow)
                  Next
            Catch ex As Exception
            Finally
                  btnSelectAll.Enabled = True
            End Try
      End Sub
      ''' <summary>
      ''' Modal picker. The customer, the info fields and the grid change only when the dialog
      ''' reports IsSelected, and any failure is swallowed, leaving the previous customer in place.
      ''' </summary>
      Private Sub btnSelectBN_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBN_Customer.Click
            Try
                  Dim Frm As New BN_FrmReturnCustomer
                  With Frm
                        .ShowDialog()
                        If .IsSelected Then
                              BN_Customer_ID_1_ = .ReturnBN_Customer_ID
                              Show_CustomerInfo()
                              Call Fill_Grid()
                        End If
                        .Dispose()
                  End With
            Catch ex As Exception
            End Try
      End Sub
      ''' <summary>
      ''' Resets to the no-customer value -1 and reloads, so the grid shows whatever the query
      ''' returns for -1.
      ''' </summary>
      Private Sub btnRemoveBN_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveBN_Customer.Click
            BN_Customer_ID_1_ = -1
            txtGN_Person_ID_C.Text = ""
            txtGN_Person_ID_N.Text = ""
            Fill_Grid()
      End Sub
      ''' <summary>
      ''' The tree needs a chosen customer, so nothing happens while the id is -1.
      ''' </summary>
      Private Sub btnShowTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowTree.Click
            If BN_Customer_ID_1_ = -1 Then Exit Sub
            Show_Tree(BN_Customer_ID_1_)
      End Sub
#Region "Methods"
      ''' <summary>
      ''' Order matters here. The toolbar key joins the form name with the current user's RowID, so
      ''' grid settings are kept per user, while the report key is shared by all users. The customer
      ''' fields and the default condition are set before the first Fill_Grid, the user controls
      ''' load after the grid is bound, and the style is applied last.
      ''' </summary>
      Private Sub FormLoadEvents()
            If IsShowMaximized_ Then
                  WindowState = FormWindowState.Maximized
            End If
            With UcGridToolBar1
                  .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
                  .UniqNameReport = Me.Name
                  .ConnectionString = CnString
            End With
            Show_CustomerInfo()

            WhereCondition_ = "and (1=1)"
            Call Fill_Grid()
            ucWhere1.UserControl_Load()
            ucWhere2.UserControl_Load()
            UcGridToolBar1.UserControl_Load()

            Call SetUserAccess()
            Call LoadSettings()
      End Sub
      ''' <summary>
      ''' Captures the current RowID, queries, rebinds, rebuilds the report and chart table, then
      ''' searches the RowID column to restore the cursor. Example: with the cursor on RowID 42, a
      ''' reload returns the cursor to 42; if 42 is no longer in the result, Find matches nothing.
      ''' </summary>
      Sub Fill_Grid()
            Call Set_current_RowID()
            Dim BN_CustomersRelations_ As New ERP_DatabaseLayer.Banking.BN_CustomersRelations
            dt_ = BN_CustomersRelations_.Select_By_BN_Customer_ID_1(ERP_Common.Enums.IsActive.All, BN_Customer_ID_1_, WhereCondition_)
            GridEX1.DataSource = dt_
            Call SetFastReportDataTable()
            GridEX1.Find(GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
      End Sub
      ''' <summary>
      ''' Leaves -1 unless a real data row is current; a non-numeric RowID cell also gives -1.
      ''' </summary>
      Private Sub Set_current_RowID()
            current_RowID = -1
            If GridEX1.RowCount < 0 Then Exit Sub
            If IsNothing(GridEX1.CurrentRow) Then Exit Sub
            If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
            current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
      End Sub
      ''' <summary>
      ''' The copy drops internal columns and gives the rest Persian captions for reports and
      ''' charts. Remove throws ArgumentException for a missing column, and Item returns Nothing for
      ''' one, so a change to the query's column names breaks this method.
      ''' </summary>
      Private Sub SetFastReportDataTable()


            Dim dt As DataTable = dt_.Copy
            Dim cs_dt As DataColumnCollection = dt.Columns
            cs_dt.Remove("RowID")
            cs_dt.Remove("GN_Company_ID")
            cs_dt.Item("IsActive").Caption = "فعال"
            cs_dt.Item("RowDesc").Caption = "توضیحات"
            cs_dt.Remove("InsertedBy")
            cs_dt.Remove("UpdatedBy")
            cs_dt.Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            cs_dt.Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            cs_dt.Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            cs_dt.Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            cs_dt.Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            cs_dt.Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            cs_dt.Item("RowUpdateVersion").Caption = "نسخه رکورد"
            cs_dt.Remove("UniqueIdentifierValue")
            cs_dt.Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            cs_dt.Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
            cs_dt = Nothing
            With UcGridToolBar1

                  .DataTableFastReport = dt
                  .DataTableChart = dt
            End With
      End Sub
      ''' <summary>
      ''' The new-record form gets the current customer id and the displayed code and name, so it
      ''' opens already pointed at this customer.
      ''' </summary>
      Private Sub ShowNewForm()
            Dim NewFrm As BN_FrmNewCustomersRelations
            NewFrm = New BN_FrmNewCustomersRelations()
            With NewFrm
                  .CalledForm_ = Me

                  .BN_Customer_ID_1_ = BN_Customer_ID_1_
                  .txtGN_Person_ID_C_1.Text = txtGN_Person_ID_C.Text
                  .txtGN_Person_ID_N_1.Text = txtGN_Person_ID_N.Text
                  .Show()
                  .Focus()
            End With
      End Sub
      ''' <summary>
      ''' Opens the current row in edit mode by its RowID; a non-numeric RowID cell gives -1.
      ''' </summary>
      Private Sub ShowEditForm()
            If GridEX1.RowCount = 0 Then Exit Sub
            If IsNothing(GridEX1.CurrentRow) Then Exit Sub
            If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
            Dim RowID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            Dim NewFrm As BN_FrmNewCustomersRelations
            NewFrm = New BN_FrmNewCustomersRelations()
            With NewFrm
                  .CalledForm_ = Me
                  .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
                  .RowID_ = RowID
                  .Show()
            End With
      End Sub
      ''' <summary>
      ''' Same lookup as ShowEditForm, but the record form opens in View mode.
      ''' </summary>
      Private Sub ShowViewForm()
            If GridEX1.RowCount = 0 Then Exit Sub
            If IsNothing(GridEX1.CurrentRow) Then Exit Sub
            If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
            Dim RowID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            Dim NewFrm As BN_FrmNewCustomersRelations
            NewFrm = New BN_FrmNewCustomersRelations()
            With NewFrm
                  .CalledForm_ = Me
                  .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                  .RowID_ = RowID
                  .Show()
            End With
      End Sub
      ''' <summary>
      ''' Deletes every selected row inside one transaction on a private connection. The progress
      ''' bar's maximum is the selection count, and DoEvents lets the bar repaint between deletes.
      ''' </summary>
      Private Sub DeleteRecord()
            Dim iRecrodSelected As Integer = GridEX1.SelectedItems.Count
            If iRecrodSelected = 0 Then Exit Sub
            ' Nothing is opened or deleted unless the user confirms.
            If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
            Dim SQLConnection_ = New SqlClient.SqlConnection(CnString)
            Dim iSuccessedCout As Integer = 0
            Dim RollBack As Boolean = False
            SQLConnection_.Open()
            Dim SQLTransaction_ As SqlClient.SqlTransaction = SQLConnection_.BeginTransaction
            Dim _BN_CustomersRelations As New ERP_DatabaseLayer.Banking.BN_CustomersRelations(SQLTransaction_, SQLConnection_)
            With ProgressBarItem1
                  .Visible = True
                  .Maximum = iRecrodSelected
                  .Minimum = 0
                  .Value = 0
            End With
            Try
                  ' The first Delete_ that returns False marks the transaction for rollback, moves
                  ' the cursor to that row and stops the loop.
                  For Each sItemSelected As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                        Dim RowID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sItemSelected.GetRow.Cells("RowID").Value, -1))
                        If _BN_CustomersRelations.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1))) Then
                              iSuccessedCout += 1
                        Else
                              RollBack = True
                              GridEX1.MoveTo(sItemSelected.GetRow)
                              Exit For
                        End If
                        ProgressBarItem1.Value += 1
                        Bar1.Refresh()
                        My.Application.DoEvents()
                  Next
            Catch ex As Exception
                  RollBack = True
                  Msg.Info(ex.Message, "توجه")
            Finally
                  ' Commits only when no Delete_ returned False; the reload and the count message
                  ' appear only when at least one row went. Example: with five rows selected and
                  ' the third failing, all is rolled back and no message is shown.
                  If RollBack = False Then
                        SQLTransaction_.Commit()
                        If iSuccessedCout > 0 Then
                              Call Fill_Grid()
                              Msg.Info("تعداد " & iSuccessedCout.ToString & " رکورد حذف گردید ", "توجه")
                        End If
                  Else
                        SQLTransaction_.Rollback()
                  End If
                  SQLConnection_.Close()
                  SQLConnection_ = Nothing
                  SQLTransaction_ = Nothing
                  _BN_CustomersRelations = Nothing
                  ProgressBarItem1.Visible = False
            End Try
      End Sub
      ''' <summary>
      ''' Fills the read-only code and name boxes for BN_Customer_ID_1_; any exception is swallowed
      ''' and leaves the previous text in place.
      ''' </summary>
      Private Sub Show_CustomerInfo()
            Try
                  Dim bl_ As New ERP_DatabaseLayer.Banking.BN_Customer
                  txtGN_Person_ID_C.Text = bl_.Get_GN_Person_ID_C(BN_Customer_ID_1_)
                  txtGN_Person_ID_N.Text = bl_.Get_GN_Person_ID_N(BN_Customer_ID_1_)
            Catch ex As Exception
            End Try
      End Sub
      ''' <summary>
      ''' Opens the relationship tree for the given customer as a separate, non-maximized, non-modal
      ''' window.
      ''' </summary>
      Private Sub Show_Tree(ByVal BN_Customer_ID_1__ As Int64)
            Try
                  Dim Frm As New BN_FrmCustomersRelations_Tree
                  With Frm
                        .BN_Customer_ID_1_ = BN_Customer_ID_1__
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                  End With
            Catch ex As Exception
            End Try
      End Sub
      ''' <summary>
      ''' Runs after the first Fill_Grid, so the shared style is applied to a grid that already
      ''' holds data.
      ''' </summary>
      Private Sub LoadSettings()
            Try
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
