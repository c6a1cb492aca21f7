' Shows purchase-invoice accounting document pattern types in a Janus grid and lets the user add,
' edit, view, delete and activate or deactivate them. Fill_Grid loads rows through
' Purchase.PR_AccDocPatternType_InvoiceH.Select_All, using the active-state combo index and the
' shared WhereCondition_ text. It keeps the current row selected across reloads through
' current_RowID. Batch delete and batch activation each run every selected row inside one
' SqlTransaction, commit only when all rows succeed, and then call Fill_Grid. The combo's selected
' index is saved to settings when the form closes and restored when it loads.
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports Janus.Windows.GridEX
Imports System.Data
Imports System.Data.SqlClient

Public Class PR_FrmSelectAccDocPatternType_InvoiceH

#Region " Constructor "
  Sub New()
    InitializeComponent()
  End Sub
#End Region

#Region " Defines / Fields "

  ''' <summary>
  ''' RowID of the row that was current just before a reload, or -1 when there was none; Fill_Grid
  ''' searches for it after rebinding.
  ''' </summary>
  Private current_RowID As Long = -1
  ''' <summary>
  ''' Result of the last Select_All call; it is bound to the grid and copied to build the report and
  ''' chart tables.
  ''' </summary>
  Dim dt_ As New DataTable
  #End Region

#Region " Properties "
  Private IsShowMaximized_ As Boolean = True
  Public Property IsShowMaximized() As Boolean
    Get
      Return IsShowMaximized_
    End Get
    Set(ByVal Value As Boolean)
      IsShowMaximized_ = Value
    End Set
  End Property

  ''' <summary>
  ''' Filter fragment passed to Select_All; the search controls replace it entirely, and
  ''' FormLoadEvents sets it to "and (1=1)" before the first load.
  ''' </summary>
  Private WhereCondition_ As String = ""
  Public Property WhereCondition() As String
    Get
      Return WhereCondition_
    End Get
    Set(ByVal Value As String)
      WhereCondition_ = Value
    End Set
  End Property


#End Region

#Region "Form  Event"

  Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    SaveSettings()
  End Sub

  Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    FormLoadEvents()
  End Sub

#End Region

#Region "Form KeyDown"

  ''' <summary>
  ''' The first Escape hides the floating search panel if it is open, and only a later Escape closes
  ''' the form; Insert, F2 and F3 act only when the matching toolbar button is visible.
  ''' </summary>
  Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
    Select Case e.KeyCode
      Case Keys.Escape
        If ucWhere2.Visible = True Then
          ucWhere2.Visible = False
        Else
          Me.Close()
        End If
      Case Keys.Insert
        If UcGridToolBar1.btnNew_Visible Then
          UcGridToolBar1_Add_Click()
        End If
      Case Keys.F2
        If UcGridToolBar1.btnEdit_Visible Then
          UcGridToolBar1_Edit_Click()
        End If
      Case Keys.F3
        If UcGridToolBar1.btnView_Visible Then
          UcGridToolBar1_View_Click()
        End If

    End Select
  End Sub
#End Region

#Region " cboIsActive "

  ''' <summary>
  ''' Any change of the active-state combo reloads the grid, and its SelectedIndex goes straight to
  ''' Select_All as the filter value.
  ''' </summary>
  Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndexChanged
    Fill_Grid()
  End Sub

#End Region

#Region "Grid EX1"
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

  ''' <summary>
  ''' Double-clicking a row opens it for editing, so it goes through the same access and current-row
  ''' checks as F2.
  ''' </summary>
  Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    UcGridToolBar1_Edit_Click()
  End Sub

  Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

  End Sub

#End Region

#Region " UcGridToolBar1"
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
  Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
    ' Toggles the floating search panel and brings it to the front so it sits above the grid.
    ucWhere2.Visible = Not (ucWhere2.Visible)
    ucWhere2.BringToFront()
  End Sub


#End Region

#Region " ucWhere "

  Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
    WhereCondition_ = WhereClasue
    Fill_Grid()
  End Sub

  ''' <summary>
  ''' Unlike ucWhere1, this floating panel hides itself after applying its condition.
  ''' </summary>
  Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
    WhereCondition_ = WhereClasue
    Fill_Grid()
    ucWhere2.Visible = False
  End Sub

  Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
    ucWhere2.Visible = False
  End Sub


#End Region

#Region "Click Events"

  ''' <summary>
  ''' Adds every row index to the selection; any exception is ignored and the button is re-enabled
  ''' in Finally.
  ''' </summary>
  Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
    Try
      btnSelectAll.Enabled = False
      For i = 0 To GridEX1.RowCount - 1
        GridEX1.SelectedItems.Add(i)
      Next
    Catch ex As Exception

    Finally
      btnSelectAll.Enabled = True
    End Try
  End Sub
  ''' <summary>
  ''' Requires access 62001, at least one row, a selection and a valid current row, then opens the
  ''' batch account-tree dialog modally for category PRInvoiceHRow and disposes it after it closes.
  ''' </summary>
  Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click

    If Not Functions.IsAccess(62001, True) Then Exit Sub
    If Me.GridEX1.RowCount = 0 Then Exit Sub
    If Me.GridEX1.SelectedItems.Count = 0 Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    With New AC_FrmBatchUpdateAccountTree_ForOtherParts
      .AC_Fix_AutoDocAccountTypeCategory_ID = AC_Fix_AutoDocAccountTypeCategory.PRInvoiceHRow
      .CalledForm_ = Me
      .ShowDialog()
        .Dispose()
    End With
  End Sub
  Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
    Update_IsActive(True)
  End Sub
  Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
    Update_IsActive(False)
  End Sub

#End Region

#Region "Methods"

  ''' <summary>
  ''' Sets the toolbar's per-user name (form name plus user RowID) and the default filter before the
  ''' first Fill_Grid; LoadSettings runs last, and if it changes the combo index, the change event
  ''' reloads the grid a second time.
  ''' </summary>
  Private Sub FormLoadEvents()

    If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
    With UcGridToolBar1
      .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
      .UniqNameReport = Me.Name
      .ConnectionString = PublicVariables.CnString
    End With

    Me.WhereCondition_ = "and (1=1)"
    Me.Fill_Grid()
    ucWhere1.UserControl_Load()
    ucWhere2.UserControl_Load()
    UcGridToolBar1.UserControl_Load()

    SetUserAccess()
    LoadSettings()
  End Sub

  ''' <summary>
  ''' Captures the current RowID before rebinding, which resets the grid position, then searches the
  ''' RowID column for it so the same record stays current if it still exists.
  ''' </summary>
  Sub Fill_Grid()
    Set_current_RowID()
    Dim PR_AccDocPatternType_InvoiceH_ As New Purchase.PR_AccDocPatternType_InvoiceH
    dt_ = PR_AccDocPatternType_InvoiceH_.Select_All(cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndex, WhereCondition_)
    GridEX1.DataSource = dt_
    SetFastReportDataTable()
    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, Me.current_RowID, -1, 1)
  End Sub

  Private Sub Set_current_RowID()
    current_RowID = -1
    If GridEX1.RowCount < 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'IsNothing is VB Function
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
    ' A missing or non-numeric RowID cell gives the -1 default, so no row is matched later.
    current_RowID = GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
  End Sub

#Region "Grid EX1"

  ''' <summary>
  ''' Works on a copy so that removing columns does not touch the table bound to the grid; it drops
  ''' ids and internal columns, sets display captions, and hands the same table to both the report
  ''' and the chart.
  ''' </summary>
  Private Sub SetFastReportDataTable()
    Dim dt As DataTable = Me.dt_.Copy
    With dt.Columns
      .Remove("RowID")
      .Remove("GN_Company_ID")
      .Item("RowName").Caption = "نوع فاکتور خرید"

      .Item("IsActive").Caption = "فعال"
      .Item("RowDesc").Caption = "توضیحات"
      .Remove("InsertedBy")
      .Remove("UpdatedBy")
      .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
      .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
      .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
      .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"

      .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
      .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"

      .Item("RowUpdateVersion").Caption = "نسخه رکورد"

      .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
      .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
      .Remove("UniqueIdentifierValue")
    End With

    UcGridToolBar1.DataTableFastReport = dt
    UcGridToolBar1.DataTableChart = dt

  End Sub

#End Region
#End Region

#Region "Individual CRUD"

  ''' <summary>
  ''' Requires access 59007; opens the detail form without a RowID and modeless, with this form as
  ''' its caller.
  ''' </summary>
  Private Sub ShowNewForm()
    If Not Functions.IsAccess(59007, True) Then Exit Sub
    With New PR_FrmNewAccDocPatternType_InvoiceH
      .CalledForm_ = Me
      .Show()
    End With
  End Sub

  ''' <summary>
  ''' Requires access 60007 and a valid current row, then opens the detail form in Edit mode for
  ''' that row's RowID.
  ''' </summary>
  Private Sub ShowEditForm()
    If Not Functions.IsAccess(60007, True) Then Exit Sub
    If Me.GridEX1.RowCount = 0 Then Exit Sub
    If GridEX1.CurrentRow Is Nothing Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
    With New PR_FrmNewAccDocPatternType_InvoiceH
      .CalledForm_ = Me
      .FormMode_ = FrmNewEditModes.Edit
      .RowID_ = GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
      .Show()
    End With
  End Sub

  ''' <summary>
  ''' Same as ShowEditForm but in View mode, with no access check.
  ''' </summary>
  Private Sub ShowViewForm()
    If Me.GridEX1.RowCount = 0 Then Exit Sub
    If GridEX1.CurrentRow Is Nothing Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
    With New PR_FrmNewAccDocPatternType_InvoiceH
      .CalledForm_ = Me
      .FormMode_ = FrmNewEditModes.View
      .RowID_ = GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
      .Show()
    End With
  End Sub

  ''' <summary>
  ''' Requires access 61007 and a confirmed prompt, then deletes each selected record and its
  ''' account-tree entry for category PRInvoiceHRow in one transaction. For example, with three rows
  ''' selected and a failure on the second, the grid moves to the second row, Exit Try skips Commit,
  ''' IsOk stays False and MsgErr reports the error.
  ''' </summary>
  Private Sub DeleteRecord()
    If Not Functions.IsAccess(61007, True) Then Exit Sub
    Dim RowsCount_ As Integer = Me.GridEX1.SelectedItems.Count
    If RowsCount_ = 0 Then Exit Sub
    If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
    Dim IsOk As Boolean = False
    PublicVariables.Err_.ClearErr()
    Dim Con As New SqlConnection(PublicVariables.CnString)
    ' Counts rows handled in the loop; it is shown to the user only after a commit.
    Dim RowsExists As Integer = 0
    With ProgressBarItem1
      .Visible = True
      .Maximum = RowsCount_
      .Minimum = 0
      .Value = 0
    End With

    Try
      Con.Open()
      ' The same transaction and connection go to both data objects, so both deletes for a row
      ' commit or fail together with the rest of the batch.
      Dim Tr As SqlTransaction = Con.BeginTransaction
      Dim PR_AccDocPatternType_InvoiceH_ As New Purchase.PR_AccDocPatternType_InvoiceH(Tr, Con)
      For Each Item As GridEXSelectedItem In GridEX1.SelectedItems

        Dim rowid As Long = GetNumericValue(Item.GetRow.Cells("RowID").Value, -1)
        If Not PR_AccDocPatternType_InvoiceH_.Delete_(GetNumericValue(rowid, -1)) Then
          GridEX1.MoveTo(Item.GetRow)
          Exit Try
        End If

        Dim AC_AccountTree_ForOtherParts_ As New Accounting.AC_AccountTree_ForOtherParts(Tr, Con)
        If Not AC_AccountTree_ForOtherParts_.Delete_(AC_Fix_AutoDocAccountTypeCategory.PRInvoiceHRow, rowid) Then
          GridEX1.MoveTo(Item.GetRow)
          Exit Try
        End If

        RowsExists = RowsExists + 1
        ProgressBarItem1.Value += 1
        Bar1.Refresh()
        ' Lets the UI repaint the progress bar while the loop runs on the UI thread.
        My.Application.DoEvents()

      Next

      Tr.Commit()
      IsOk = True
    Catch ex As Exception
      PublicVariables.Err_.ErrDesc = ex.Message
    Finally
    End Try
    ' The connection is closed on both the success path and the failure path.
    If Con.State = ConnectionState.Open Then Con.Close()
    If IsOk Then

      ' Because Commit needs every row to succeed, a positive count here equals the number of
      ' selected rows; the grid is reloaded and the count is reported.
      If RowsExists > 0 Then
        Me.Fill_Grid()
        Msg.Info("تعداد " & RowsExists.ToString & " رکورد حذف گردید ")
      End If

    Else
      PublicVariables.Err_.MsgErr()
    End If
    ProgressBarItem1.Visible = False

  End Sub

  ''' <summary>
  ''' Same batch pattern as DeleteRecord, but it sets the IsActive flag through the generic
  ''' SharedSQL update by table name, and it is gated by the edit access code 60007.
  ''' </summary>
  Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
    If Not Functions.IsAccess(60007, True) Then Exit Sub
    Dim RowsCount_ As Integer = Me.GridEX1.SelectedItems.Count
    If RowsCount_ = 0 Then Exit Sub
    Dim Msg_ As String = ""
    If IsActive__ Then
      Msg_ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
    Else
      Msg_ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
    End If
    If Msg.Question(Msg_, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub
    Dim IsOk As Boolean = False
    PublicVariables.Err_.ClearErr()
    Dim Con As New SqlConnection(PublicVariables.CnString)
    Dim RowsExists As Integer = 0
    With ProgressBarItem1
      .Visible = True
      .Maximum = RowsCount_
      .Minimum = 0
      .Value = 0
    End With

    Try
      Con.Open()
      Dim Tr As SqlTransaction = Con.BeginTransaction
      Dim SharedSQL_ As New SharedSQL.SharedSQL(Tr, Con)
      For Each Item As GridEXSelectedItem In GridEX1.SelectedItems
        Dim RowID_ As Long = GetNumericValue(Item.GetRow.Cells("RowID").Value, -1)

        ' A False result stops the loop at this row, skips Commit and leads to the error message.
        If SharedSQL_.Update_IsActive("PR_AccDocPatternType_InvoiceH", RowID_, IsActive__) Then
          RowsExists += 1
        Else
          GridEX1.MoveTo(Item.GetRow)
          Exit Try
        End If

        ProgressBarItem1.Value += 1
        Bar1.Refresh()
        My.Application.DoEvents()
      Next

      Tr.Commit()
      IsOk = True
    Catch ex As Exception
      PublicVariables.Err_.ErrDesc = ex.Message
    Finally
    End Try
    If Con.State = ConnectionState.Open Then Con.Close()
    If IsOk Then

      If RowsExists > 0 Then
        Me.Fill_Grid()
        Msg.Info("تعداد " & RowsExists.ToString & " رکورد بروزرسانی گردید ")
      End If
    Else
      PublicVariables.Err_.MsgErr()
    End If
    ProgressBarItem1.Visible = False
  End Sub


#Region " LoadSettings "
  ''' <summary>
  ''' Restores the saved combo index and the grid style; any exception is ignored, so a bad stored
  ''' index leaves the combo unchanged.
  ''' </summary>
  Private Sub LoadSettings()
    Try
      cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_PR_AccDocPatternType_InvoiceH
      ClsGeneral.SetDatagridviewStyle(GridEX1)
    Catch ex As Exception

    End Try

  End Sub

#End Region

#Region " SaveSettings "
  ''' <summary>
  ''' Saves the combo index on close so the next load starts with the same active-state filter;
  ''' errors are ignored.
  ''' </summary>
  Private Sub SaveSettings()
    Try
      Settings_cboIsActive.Default.cboIsActive_PR_AccDocPatternType_InvoiceH = cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndex
      Settings_cboIsActive.Default.Save()

    Catch ex As Exception

    End Try

  End Sub

#End Region

  ''' <summary>
  ''' Called at the end of FormLoadEvents; it has no body.
  ''' </summary>
  Private Sub SetUserAccess()
  End Sub
#End Region

End Class
