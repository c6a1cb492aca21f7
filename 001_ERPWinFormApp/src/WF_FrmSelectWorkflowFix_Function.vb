' Lists the rows that WF_WorkflowFix_Function returns for the workflow chosen in ucfWF_Workflow,
' and opens WF_FrmNewWorkflowFix_Function to add, edit or view one, or deletes the selected rows.
' On load the toolbar and ucfWF_Workflow are set up, with ucfWF_Workflow limited to the current
' company, and then the grid is filled. A search from either filter control replaces the stored
' where condition and refills the grid. Fill_Grid remembers the current RowID, reloads the table,
' gives the toolbar a trimmed and captioned copy for reports and charts, and then returns to the
' remembered row.
#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports"

Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Workflow
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.WelmeviaValidation

Imports WelmeviaLibrary.Msg
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.Common
Imports System.Data.SqlClient

#End Region

Public Class WF_FrmSelectWorkflowFix_Function

#Region "Properties & Fields"

  ''' <summary>
  ''' RowID of the row that was current before the last reload. It is -1 when there was none, and
  ''' the Find after a refill then searches for -1.
  ''' </summary>
  Private current_RowID As Int64 = -1
  Private dt_ As New DataTable
  ''' <summary>
  ''' The caller sets this before the form loads. FormLoadEvents copies it into ucfWF_Workflow.ID.
  ''' It defaults to -1.
  ''' </summary>
  Public WF_Workflow_ID_ As Int64 = -1
  Public Property IsShowMaximized() As Boolean
    Get
      Return IsShowMaximized_
    End Get
    Set(ByVal value As Boolean)
      IsShowMaximized_ = value
    End Set
  End Property
  ''' <summary>
  ''' Defaults to True, so the form opens maximized unless the caller sets the property to False
  ''' before Load.
  ''' </summary>
  Private IsShowMaximized_ As Boolean = True
  Public Property WhereCondition() As String
    Get
      Return WhereCondition_
    End Get
    Set(ByVal value As String)
      WhereCondition_ = value
    End Set
  End Property
  ''' <summary>
  ''' Filter text passed to Select_All together with the workflow id. Load sets it to "and (1=1)",
  ''' which filters nothing, and each search replaces the whole text.
  ''' </summary>
  Private WhereCondition_ As String

#End Region

#Region "Events UI, Functions UI"
  Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    SaveSettings()
  End Sub


  Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    FormLoadEvents()
  End Sub

  Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    ' The first Escape hides the floating filter and the next one closes the form. Insert, F2 and
    ' F3 act only when the matching toolbar button is visible, so a key cannot reach an action
    ' whose button is hidden.
    Select Case e.KeyCode
      Case Keys.Escape
        If ucWhere2.Visible Then
          ucWhere2.Visible = False
        Else
          Me.Close()
        End If
      Case Keys.Insert
        If UcGridToolBar1.btnNew_Visible = True Then UcGridToolBar1_Add_Click()
      Case Keys.F2
        If UcGridToolBar1.btnEdit_Visible = True Then UcGridToolBar1_Edit_Click()
      Case Keys.F3
        If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()
      Case Else
    End Select
  End Sub

  Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
    Select Case e.KeyCode
      Case Keys.End
        If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
      Case Keys.Home
        If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
    End Select
  End Sub

  Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    ' Goes through the edit handler, so ShowEditForm's access check still applies on double-click.
    UcGridToolBar1_Edit_Click()
  End Sub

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
    ucWhere2.Visible = Not ucWhere2.Visible
  End Sub

  ''' <summary>
  ''' ucWhere1 stays on screen after a search, while ucWhere2 hides itself once the grid is
  ''' refilled.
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

  Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
    Try
      ' The button is disabled during the loop, and Finally enables it again even if Add throws.
      btnSelectAll.Enabled = False
      ' Adds every row index from 0 to RowCount - 1 to the selection, so a following delete
      ' handles every row.
      For i As Integer = 0 To GridEX1.RowCount - 1
        Me.GridEX1.SelectedItems.Add(i)
      Next
    Catch ex As Exception
    Finally
      btnSelectAll.Enabled = True
    End Try

  End Sub

  Private Sub FormLoadEvents()

    If IsShowMaximized_ = True Then
      Me.WindowState = FormWindowState.Maximized
    End If


    With UcGridToolBar1
      ' Adding the current user's RowID gives each user a different toolbar name, while
      ' UniqNameReport uses the form name alone.
      .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString()
      .UniqNameReport = Me.Name
      .ConnectionString = PublicVariables.CnString
    End With

    With ucfWF_Workflow
      .ConnectionString = PublicVariables.CnString
      Dim whereclause As String = ""
      ' Limits ucfWF_Workflow to rows of the current company.
      whereclause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
      .WhereClause = whereclause
      .ID = WF_Workflow_ID_
    End With


    ' Must be set before the first Fill_Grid, because Select_All receives this text.
    WhereCondition_ = "and (1=1)"
    Fill_Grid()

    ' The filter controls and the toolbar are loaded after the first fill, and the grid style is
    ' applied last.
    ucWhere1.UserControl_Load()
    ucWhere2.UserControl_Load()
    UcGridToolBar1.UserControl_Load()
    SetUserAccess()
    LoadSettings()

  End Sub

  ''' <summary>
  ''' این متد تابع مقدار دهی گرید می باشد.
  ''' </summary>
  ''' <remarks>این متد تابع مقدار دهی گرید می باشد.</remarks>
  Public Sub Fill_Grid()
    ' The current row must be read before DataSource is replaced, because afterwards it belongs to
    ' the new data. For example, if RowID 57 is current, the Find below returns to RowID 57 when
    ' that row is still in the reload.
    Set_current_RowID()
    Dim oDataLayer As New WF_WorkflowFix_Function
    ' ReturnId is -1 when no workflow is chosen, which ShowNewForm treats as an error.
    dt_ = oDataLayer.Select_All(CType(ucfWF_Workflow.ReturnId, Int64), Me.WhereCondition_)
    GridEX1.DataSource = dt_
    SetFastReportDataTable()
    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, Me.current_RowID, -1, 1)
  End Sub

  Private Sub Set_current_RowID()
    current_RowID = -1
    If GridEX1.RowCount < 0 Then Return
    If IsNothing(GridEX1.CurrentRow) Then Return
    If GridEX1.CurrentRow.RowIndex < 0 Then Return
    ' GetNumericValue with default -1 turns a null or non-numeric cell into -1.
    current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
  End Sub

  Private Sub SetFastReportDataTable()


    ' Works on a copy, so removing columns leaves the grid's dt_ untouched. Every named column
    ' must exist in the result of Select_All, because Remove throws on an absent name and Item
    ' returns Nothing.
    Dim dt As DataTable = dt_.Copy
    With dt.Columns
      .Remove("RowID")
      .Remove("GN_Company_ID")
      .Remove("WF_Workflow_ID")
      .Remove("WF_Fix_Function_ID")
      .Item("RowName").Caption = "نام نود"
      .Item("WF_Workflow_ID_N").Caption = "نام گردش کار"
      .Item("WF_Fix_Function_ID_N").Caption = "نام کارکرد"
      .Item("WF_Fix_FunctionType_ID_N").Caption = "نوع کارکرد"
      .Item("GN_Fix_Systems_ID_N").Caption = "نام سیستم"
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

    ' The same trimmed table serves both the reports and the charts.
    UcGridToolBar1.DataTableFastReport = dt
    UcGridToolBar1.DataTableChart = dt
  End Sub

  Private Sub ShowNewForm()
    ' Returns without opening anything when IsAccess denies the request.
    If Not Functions.IsAccess(41002, True) Then Exit Sub

    ' A new record needs a chosen workflow, and the entry form receives that workflow's id instead
    ' of a RowID.
    If ucfWF_Workflow.ReturnId = -1 Then
      WelmeviaLibrary.Msg.Err("گردش کاری انتخاب نشده است", "خطا")
      Exit Sub
    End If
    Dim oFrm As New WF_FrmNewWorkflowFix_Function
    With oFrm
      .CalledForm_ = Me
      .WF_Workflow_ID_ = CType(ucfWF_Workflow.ReturnId, Int64)
      .Show()
    End With
  End Sub

  Private Sub ShowEditForm()
    ' Edit needs a real current row, whose RowID is passed with Edit mode. No workflow id is
    ' passed.
    If Not Functions.IsAccess(42002, True) Then Exit Sub
    If GridEX1.RowCount = 0 Then Exit Sub
    If GridEX1.CurrentRow Is Nothing Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    Dim oFrm As New WF_FrmNewWorkflowFix_Function
    With oFrm
      .CalledForm_ = Me
      .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
      .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
      .Show()
    End With
  End Sub

  Private Sub ShowViewForm()
    ' View follows the same row checks as edit and opens the form in View mode.
    If GridEX1.RowCount = 0 Then Exit Sub
    If GridEX1.CurrentRow Is Nothing Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


    Dim oFrm As New WF_FrmNewWorkflowFix_Function
    With oFrm
      .CalledForm_ = Me
      .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
      .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
      .Show()
    End With
  End Sub

  ''' <summary>
  ''' Deletes every selected row inside one transaction. Any failed delete leaves the whole batch
  ''' uncommitted. An exception is shown to the user as an error message.
  ''' </summary>
  Private Sub DeleteRecord()

    If Not Functions.IsAccess(43002, True) Then Exit Sub

    Dim SelectedItemsCount As Int32 = GridEX1.SelectedItems.Count
    If SelectedItemsCount = 0 Then Exit Sub
    If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

    ' All deletes share one connection and transaction, which are handed to the data layer through
    ' its constructor.
    Dim cn As New SqlConnection(PublicVariables.CnString)
    Dim DeletedCount As Integer = 0
    Dim inerror As Boolean = False
    cn.Open()
    Dim sqlTran As SqlClient.SqlTransaction = cn.BeginTransaction
    Dim oDataLayer As New WF_WorkflowFix_Function(sqlTran, cn)
    With ProgressBarItem1
      .Visible = True
      .Maximum = SelectedItemsCount
      .Minimum = 0
      .Value = 0
    End With
    Try

      Dim SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem
      Dim deleteRowId As Int64
      ' The loop stops at the first Delete_ that returns False and moves the grid to that row, so
      ' Commit is reached only when every delete succeeds. For example, with three rows selected
      ' and the second delete failing, Commit is skipped and no count is shown. DoEvents keeps the
      ' progress bar painted during the loop.
      For Each SelectedItem In GridEX1.SelectedItems


        deleteRowId = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1), Int64)
        If oDataLayer.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(deleteRowId, -1), Int64)) = True Then
          DeletedCount += 1
        Else
          inerror = True
          GridEX1.MoveTo(SelectedItem.GetRow)
          Exit Try
        End If
        ProgressBarItem1.Value += 1
        Bar1.Refresh()
        My.Application.DoEvents()
      Next
      sqlTran.Commit()
    Catch ex As Exception
      inerror = True
      WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
    Finally
      ' Finally closes the connection whatever happened. The grid is refilled and the count
      ' reported only when there was no error and at least one row was deleted.
      If cn.State = ConnectionState.Open Then cn.Close()
      If inerror = False AndAlso DeletedCount > 0 Then
        Fill_Grid()
        Info("تعداد " & DeletedCount.ToString() & " رکورد حذف گردید ")
      End If
      ProgressBarItem1.Visible = False
    End Try
  End Sub
#End Region

#Region "Load & Save Settings"

  Private Sub LoadSettings()
    Try

      ' Styling errors are ignored so that they cannot stop the form from loading.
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

#Region "Class Events"
  Private Sub SetUserAccess()
  End Sub
#End Region


End Class
