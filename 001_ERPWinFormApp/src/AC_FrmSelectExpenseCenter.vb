Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary

Public Class AC_FrmSelectExpenseCenter

#Region "Varibales"

  ''' <summary>
  ''' RowID of the row that was current before a refill. Set_current_RowID writes it and Fill_Grid
  ''' searches for it after rebinding, so the cursor stays on the same record; -1 means there was no
  ''' current row.
  ''' </summary>
  Private current_RowID As Long
  ''' <summary>
  ''' Last result of Select_All_. It is bound to GridEX1 and copied by SetFastReportDataTable for
  ''' the report and chart tables.
  ''' </summary>
  Private dt_ As DataTable
  ''' <summary>
  ''' Parent cost center whose children the grid lists. A caller sets it before showing the form,
  ''' FormLoadEvents copies it into ucfAC_ExpenseCenter.ID, and DrillDown and DrillDown_Back change
  ''' it later. Initialising a Long with Nothing gives 0.
  ''' </summary>
  Public AC_ExpenseCenter_ID_ As Long = Nothing
  Private IsShowMaximized_ As Boolean
  ''' <summary>
  ''' Extra filter text that Fill_Grid passes to Select_All_. Load sets a neutral value and each
  ''' search control replaces it whole, so a new search never narrows the previous one.
  ''' </summary>
  Private WhereCondition_ As String
  ''' <summary>
  ''' New RowIDs created during the current paste. Insert_From_Copied_Data_SubItems skips any child
  ''' whose RowID is listed here, so rows just inserted under a node of the copied sub-tree are not
  ''' copied a second time in the same run.
  ''' </summary>
  Private Inserted_RowIds() As Long
  ''' <summary>
  ''' Saved left-side positions. Only the English branch of ApplyLanguage reads these fields, to lay
  ''' out the left-to-right form.
  ''' </summary>
  Private ucWhere1_Left_Location As Point
  Private ucWhere2_Left_Location As Point
  Private cboIsActive_AC_ExpenseCenter_Left_Location As Point
  Private lblucfAC_ExpenseCenter_Left_Location As Point
  Private ucfAC_ExpenseCenter_Left_Location As Point

#End Region

#Region "Properties"

  ''' <summary>
  ''' Read only once, by FormLoadEvents, so it takes effect only when set before the form loads;
  ''' DrillDown sets it to False for windows opened from a row.
  ''' </summary>
  Public Property IsShowMaximized() As Boolean
    Get
      Return IsShowMaximized_
    End Get
    Set(ByVal value As Boolean)
      IsShowMaximized_ = value
    End Set
  End Property
  ''' <summary>
  ''' Setting this does not refresh the grid, and FormLoadEvents overwrites it with its neutral
  ''' condition, so a value assigned before load is lost.
  ''' </summary>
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

  Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
  Handles MyBase.FormClosed

    ' Stores the active/inactive filter choice so LoadSettings can restore it the next time the
    ' form opens.
    Call SaveSettings()

  End Sub
  Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Call FormLoadEvents()

  End Sub
  Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
  Handles MyBase.KeyDown

    ' The designer sets KeyPreview to True, so the form gets these keys even when the grid or
    ' another control has focus.
    Select Case e.KeyCode

      ' With the search overlay open, the first Escape only hides it; the next Escape closes the
      ' form.
      Case Keys.Escape
        If (ucWhere2.Visible = True) Then
          ucWhere2.Visible = False
        Else
          Me.Close()
        End If

      ' Shortcuts act only while the matching toolbar button is visible, and they call the same
      ' handlers as the buttons, so the access checks inside those handlers still apply.
      Case Keys.Insert
        If (UcGridToolBar1.btnNew_Visible = True) Then
          Call UcGridToolBar1_Add_Click()
        End If

      Case Keys.F2
        If (UcGridToolBar1.btnEdit_Visible = True) Then
          Call UcGridToolBar1_Edit_Click()
        End If

      Case Keys.F3
        If (UcGridToolBar1.btnView_Visible = True) Then
          Call UcGridToolBar1_View_Click()
        End If

    End Select

  End Sub

#End Region

#Region "Combos"

  ''' <summary>
  ''' Any change of the filter reloads the grid. This includes the change made by LoadSettings
  ''' during load when the saved index differs from the current one.
  ''' </summary>
  Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles cboIsActive_AC_ExpenseCenter.SelectedIndexChanged

    Call Fill_Grid()

  End Sub

#End Region

#Region "Grid Events"

  Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
  Handles GridEX1.KeyDown

    Select Case e.KeyCode

      ' Home and End jump to the first and last row, guarded so an empty grid is not moved.
      Case Keys.Home
        If (GridEX1.RowCount > 0) Then
          GridEX1.MoveFirst()
        End If

      Case Keys.End
        If (GridEX1.RowCount > 0) Then
          GridEX1.MoveLast()
        End If

    End Select

  End Sub
  ''' <summary>
  ''' Double-clicking a row opens it for editing and goes through the same edit access check as F2
  ''' and the toolbar.
  ''' </summary>
  Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) _
  Handles GridEX1.RowDoubleClick

    Call UcGridToolBar1_Edit_Click()

  End Sub
  Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) _
  Handles GridEX1.ColumnButtonClick

    ' Three guards: the grid has rows, a current row exists, and it is a data row (a negative
    ' index is not one), before its RowID is read.
    If (GridEX1.RowCount = 0) Then
      Exit Sub
    End If
    If (IsNothing(GridEX1.CurrentRow) = True) Then
      Exit Sub
    End If
    If (GridEX1.CurrentRow.RowIndex < 0) Then
      Exit Sub
    End If

    ' GetNumericValue falls back to -1 when the RowID cell is empty or not numeric.
    Dim CurrentRowID As Long = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)

    ' Both sides are upper-cased, so the case of the column key does not matter. btnViewDetails
    ' opens the children in a new window; btnViewDetails2 drills down in this window.
    Select Case e.Column.Key.ToUpper

      Case "btnViewDetails".ToUpper
        Call DrillDown(CurrentRowID, True)

      Case "btnViewDetails2".ToUpper
        Call DrillDown(CurrentRowID, False)

    End Select

  End Sub

#End Region

#Region "UcGridToolBar1 Events"

  Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
    Call ShowNewForm()
  End Sub
  Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
    Call DeleteRecord()
  End Sub
  Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
    Call ShowEditForm()
  End Sub
  Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
    Call ShowViewForm()
  End Sub
  Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click

    ' The toolbar search button toggles the overlay search panel and brings it above the grid,
    ' which it overlaps.
    ucWhere2.Visible = Not ucWhere2.Visible
    ucWhere2.BringToFront()

  End Sub


#End Region

#Region "ucWhere1 Events"

  Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click

    ' The clause from the inline search replaces the whole condition before reloading.
    WhereCondition_ = WhereClasue
    Call Fill_Grid()

  End Sub

#End Region

#Region "ucWhere2 Events"

  Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click

    ' The overlay search also hides itself once its result is loaded.
    WhereCondition_ = WhereClasue
    Call Fill_Grid()
    ucWhere2.Visible = False

  End Sub
  Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click

    ucWhere2.Visible = False

  End Sub

#End Region

#Region "Bar1 - Events"

  Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles btnSelectAll.Click

    ' Selects every row by index. Any exception is swallowed, and Finally re-enables the button in
    ' every case.
    Try
      btnSelectAll.Enabled = False
      For i As Integer = 0 To GridEX1.RowCount - 1
        GridEX1.SelectedItems.Add(i)
      Next
    Catch ex As Exception
    Finally
      btnSelectAll.Enabled = True
    End Try

  End Sub
  ''' <summary>
  ''' Copy records only the RowIDs of the selected rows into AC_Copy_Paste_ExpenseCenter_. Paste
  ''' later reads each row from the database, so it copies the data as stored at paste time, not as
  ''' seen at copy time.
  ''' </summary>
  Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles btnCopy.Click

    '----------------------------------------------------------------------------------- Check Access
    If (ERP_DatabaseLayer.General.Functions.IsAccess(4008, True) = False) Then
      Exit Sub
    End If

    '----------------------------------------------------------------------------------- validations
    If (GridEX1.SelectedItems.Count = 0) Then
      Exit Sub
    End If
    If (ucfAC_ExpenseCenter.ReturnId = -1) Then
      Select Case PublicVariables.CurrentLanguage
        Case Enums.Language.Persian
          Msg.Err("امکان کپی کردن مرکزهزینه های سطح یک وجود ندارد", "خطا")
        Case Enums.Language.English
          Msg.Err("There is no possibility of copying cost centers level one.", "Error")
        Case Enums.Language.Arabic
          Msg.Err("ليس هناك إمكانية نسخ مراكز التكلفة مستوى واحد", "خطأ")
      End Select
      Exit Sub
    End If

    Dim SelectedItemsCount As Integer = GridEX1.SelectedItems.Count

    Try
      btnCopy.Enabled = False
      With ProgressBarItem1
        .Visible = True
        .Maximum = SelectedItemsCount
        .Minimum = 0
        .Value = 0
      End With


      ' Each copy replaces the earlier set, sized to the current selection. For example, 3
      ' selected rows fill indexes 0 to 2.
      ReDim ClsGeneral.AC_Copy_Paste_ExpenseCenter_(GridEX1.SelectedItems.Count - 1)
      Dim CurrentIndex As Integer = 0
      For Each gxi As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

        Dim ID As Long = CType(WelmeviaValidation.Validating.GetNumericValue(gxi.GetRow.Cells("RowID").Value, -1), Long)
        ClsGeneral.AC_Copy_Paste_ExpenseCenter_(CurrentIndex) = New Accounting.AC_Copy_Paste_ExpenseCenter
        With ClsGeneral.AC_Copy_Paste_ExpenseCenter_(CurrentIndex)
          .RowID = ID
        End With
        CurrentIndex += 1

        ProgressBarItem1.Value += 1
        ' Lets the progress bar repaint while the loop runs on the UI thread.
        System.Windows.Forms.Application.DoEvents()
      Next

    Catch ex As Exception
    Finally
      ProgressBarItem1.Visible = False
      btnCopy.Enabled = True
    End Try

  End Sub
  ''' <summary>
  ''' Paste places the copied cost centers and all their descendants under the parent shown in
  ''' ucfAC_ExpenseCenter, which must not be the top level.
  ''' </summary>
  Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles btnPaste.Click

    '----------------------------------------------------------------------------------- Check Access
    If (ERP_DatabaseLayer.General.Functions.IsAccess(4008, True) = False) Then
      Exit Sub
    End If

    '----------------------------------------------------------------------------------- validations
    If (ClsGeneral.AC_Copy_Paste_ExpenseCenter_ Is Nothing) Then
      Select Case PublicVariables.CurrentLanguage
        Case Enums.Language.Persian
          Msg.Err("اطلاعاتی کپی نشده است", "خطا")
        Case Enums.Language.English
          Msg.Err("Information is not copied.", "Error")
        Case Enums.Language.Arabic
          Msg.Err("لا يتم نسخ المعلومات", "خطأ")
      End Select
      Exit Sub
    End If


    If (ucfAC_ExpenseCenter.ReturnId = -1) Then
      Select Case PublicVariables.CurrentLanguage
        Case Enums.Language.Persian
          Msg.Err("امکان کپی کردن مرکزهزینه های سطح یک وجود ندارد", "خطا")
        Case Enums.Language.English
          Msg.Err("There is no possibility of copying cost centers level one.", "Error")
        Case Enums.Language.Arabic
          Msg.Err("ليس هناك إمكانية نسخ مراكز التكلفة مستوى واحد", "خطأ")
      End Select
      Exit Sub
    End If

    ' The grid is reloaded only after a successful, committed paste.
    If (Insert_From_Copied_Data() = True) Then
      Call Fill_Grid()
    End If

  End Sub
  Private Sub btnDrillBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles btnDrillBack.Click

    Call DrillDown_Back()

  End Sub

#End Region

#Region "Methods"

  ''' <summary>
  ''' Load order: configure the toolbar and the parent selector, load the grid, initialise the
  ''' search controls, then restore settings, and finally disable the top-level-only buttons.
  ''' </summary>
  Private Sub FormLoadEvents()

    If (IsShowMaximized_ = True) Then
      Me.WindowState = Windows.Forms.FormWindowState.Maximized
    End If

    With UcGridToolBar1
      ' Appending the user's RowID gives each user their own saved toolbar and grid settings for
      ' this form.
      .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
      .UniqNameReport = Me.Name
      .ConnectionString = PublicVariables.CnString
    End With

    With ucfAC_ExpenseCenter
      .ConnectionString = PublicVariables.CnString
      Dim WhereClause As String = ""
      ' Limits the parent selector's lookups to cost centers of the current company.
      WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
      .WhereClause = WhereClause
      ' The rest of the form reads the parent back through ucfAC_ExpenseCenter.ReturnId, for
      ' example in Fill_Grid.
      .ID = AC_ExpenseCenter_ID_
    End With

    ' Neutral condition that matches every row, used until a search supplies a real clause.
    WhereCondition_ = "and (1=1)"
    Fill_Grid()

    ucWhere1.UserControl_Load()
    ucWhere2.UserControl_Load()
    UcGridToolBar1.UserControl_Load()

    Call SetUserAccess()
    LoadSettings()
    ' ReturnId -1 means the top level is shown. Copy, paste and drill-back stay disabled until a
    ' drill-down enables them.
    If (ucfAC_ExpenseCenter.ReturnId = -1) Then
      btnCopy.Enabled = False
      btnPaste.Enabled = False
      btnDrillBack.Enabled = False
    End If

  End Sub
  ''' <summary>
  ''' Reloads the grid with the current filter, parent and condition, rebuilds the report tables,
  ''' and restores the current row. Other forms can call it because it is Public.
  ''' </summary>
  Public Sub Fill_Grid()

    ' Must run before rebinding, because setting DataSource resets the current row.
    Call Set_current_RowID()

    Dim objAC_ExpenseCenter As New Accounting.AC_ExpenseCenter
    ' The combo's SelectedIndex is cast straight to Enums.IsActive, so the item order (active,
    ' inactive, all) must match that enum's order.
    dt_ = objAC_ExpenseCenter.Select_All_(CType(cboIsActive_AC_ExpenseCenter.SelectedIndex, Enums.IsActive), ucfAC_ExpenseCenter.ReturnId, WhereCondition_)

    GridEX1.DataSource = dt_
    Call SetFastReportDataTable()

    ' Looks for the remembered RowID in the new data. When the value is -1 or the row no longer
    ' exists, no match is found.
    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

  End Sub
  Private Sub Set_current_RowID()

    ' Defaults to -1 so that any failed guard leaves "no row to restore".
    current_RowID = -1L

    If (GridEX1.RowCount < 0) Then
      Exit Sub
    End If
    If (IsNothing(GridEX1.CurrentRow) = True) Then
      Exit Sub
    End If
    If (GridEX1.CurrentRow.RowIndex < 0) Then
      Exit Sub
    End If

    current_RowID = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)

  End Sub
  Private Sub SetFastReportDataTable()

    ' Works on a copy so that removing columns for the reports does not touch the table bound to
    ' the grid.
    Dim tmp As DataTable = dt_.Copy()

    With tmp.Columns

      ' Every name here must exist in the Select_All_ result. Remove throws for a missing column,
      ' and Item returns Nothing, so a renamed column breaks this method.
      .Remove("RowID")
      .Remove("GN_Company_ID")
      .Remove("AC_ExpenseCenter_ID")

      '-------- RowCode
      .Item("RowCode").Caption = "کد مرکز هزینه"

      .Remove("RowCodeSort")

      '-------- RowName
      .Item("RowName").Caption = "نام مرکز هزینه"

      '-------- Count_SubItems
      .Item("Count_SubItems").Caption = "تعداد زیر مجموعه"

      '-------- AC_ExpenseCenter_ID_C
      .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه اصلی"

      '-------- AC_ExpenseCenter_ID_N
      .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه اصلی"

      '-------- FullRowCode
      .Item("FullRowCode").Caption = "کد کامل مرکز هزینه"

      '-------- FullRowName
      .Item("FullRowName").Caption = "نام کامل مرکز هزینه"

      '-------- RowLevel
      .Item("RowLevel").Caption = "سطح مرکز هزینه"

      '-------- IsActive
      .Item("IsActive").Caption = "فعال"

      '-------- RowDesc
      .Item("RowDesc").Caption = "توضیحات"

      .Remove("InsertedBy")
      .Remove("UpdatedBy")

      '-------- FDateInsert
      .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"

      '-------- FDateUpdate
      .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"

      '-------- FTimeInsert
      .Item("FTimeInsert").Caption = "زمان ثبت رکورد"

      '-------- FTimeUpdate
      .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"

      '-------- InsertServerDateTime
      .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"

      '-------- UpdateServerDateTime
      .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"

      '-------- RowUpdateVersion
      .Item("RowUpdateVersion").Caption = "نسخه رکورد"

      '-------- InsertedBy_N
      .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"

      '-------- UpdatedBy_N
      .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

      .Remove("UniqueIdentifierValue")

    End With

    ' The same trimmed table feeds both the fast report and the chart.
    UcGridToolBar1.DataTableFastReport = tmp
    UcGridToolBar1.DataTableChart = tmp

  End Sub
  ''' <summary>
  ''' The new entry is created under the parent currently shown; at the top level that parent is -1.
  ''' </summary>
  Private Sub ShowNewForm()

    If (ERP_DatabaseLayer.General.Functions.IsAccess(1003, True) = False) Then
      Exit Sub
    End If

    ' The dialog is modal, and CalledForm_ hands it a reference back to this form.
    Dim frm As New AC_FrmNewExpenseCenter
    With frm
      .ApplyLanguage()
      .CalledForm_ = Me
      .AC_ExpenseCenter_ID_ = ucfAC_ExpenseCenter.ReturnId
      .ShowDialog()
      .Dispose()
    End With

  End Sub
  ''' <summary>
  ''' Edit opens the grid's current row in the same entry form, in Edit mode.
  ''' </summary>
  Private Sub ShowEditForm()

    If (ERP_DatabaseLayer.General.Functions.IsAccess(2003, True) = False) Then
      Exit Sub
    End If
    If (GridEX1.CurrentRow Is Nothing) Then Exit Sub

    Dim frm As New AC_FrmNewExpenseCenter
    With frm
      .ApplyLanguage()
      .CalledForm_ = Me
      .FormMode_ = Enums.FrmNewEditModes.Edit
      .RowID_ = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
      .ShowDialog()
      .Dispose()
    End With

  End Sub
  ''' <summary>
  ''' View needs no access check and opens the form modeless, so several view windows can be open at
  ''' once.
  ''' </summary>
  Private Sub ShowViewForm()
    If (GridEX1.CurrentRow Is Nothing) Then Exit Sub

    Dim frm As New AC_FrmNewExpenseCenter
    With frm
      .ApplyLanguage()
      .CalledForm_ = Me
      .FormMode_ = Enums.FrmNewEditModes.View
      .RowID_ = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
      .Show()
    End With

  End Sub

  ''' <summary>
  ''' Deletes every selected row inside one transaction. If any single delete fails, all of them are
  ''' rolled back, so either the whole selection goes or none of it.
  ''' </summary>
  Private Sub DeleteRecord()

    '----------------------------------------------------------------------------------- Check Access
    If (ERP_DatabaseLayer.General.Functions.IsAccess(3003, True) = False) Then
      Exit Sub
    End If

    '----------------------------------------------------------------------------------- scanning
    Dim SelectedItemsCount As Integer = GridEX1.SelectedItems.Count
    If (SelectedItemsCount = 0) Then
      Exit Sub
    End If

    ' The connection and transaction open before the confirmation prompt, so answering No still
    ' goes through Finally, which commits the empty transaction and closes the connection.
    Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
    Dim DeletedRows As Integer = 0
    Dim IsAnyError As Boolean = False

    cn.Open()
    Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
    Dim objAC_ExpenseCenter As New Accounting.AC_ExpenseCenter(tran, cn)

    With ProgressBarItem1
      .Visible = True
      .Maximum = SelectedItemsCount
      .Minimum = 0
      .Value = 0
    End With

    Try

      ' Persian uses the dedicated delete prompt; English and Arabic use a generic question box.
      Select Case PublicVariables.CurrentLanguage
        Case Enums.Language.Persian
          If (Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No) Then
            Exit Sub
          End If
        Case Enums.Language.English
          If (Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No) Then
            Exit Sub
          End If
        Case Enums.Language.Arabic
          If (Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No) Then
            Exit Sub
          End If
      End Select


      ' Trace: with 5 rows selected and the third delete failing, DeletedRows is 2, the grid moves
      ' to the third row, and the rollback restores the first two.
      For Each gxi As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
        Dim RowID As Long = CType(WelmeviaValidation.Validating.GetNumericValue(gxi.GetRow.Cells("RowID").Value, -1), Long)
        If (objAC_ExpenseCenter.Delete_(RowID) = True) Then
          DeletedRows += 1
        Else
          IsAnyError = True
          GridEX1.MoveTo(gxi.GetRow)
          Exit For
        End If

        ProgressBarItem1.Value += 1
        Bar1.Refresh()
        My.Application.DoEvents()
      Next

    Catch ex As Exception
      IsAnyError = True
      Msg.Err(ex.Message, "خطا")
    Finally
      ' Commits only when no delete failed. The grid is refilled and the count reported only when
      ' at least one row was removed.
      If (IsAnyError = False) Then
        tran.Commit()
        If (DeletedRows > 0) Then
          Call Fill_Grid()
          Select Case PublicVariables.CurrentLanguage
            Case Enums.Language.Persian
              Msg.Info("تعداد " & DeletedRows.ToString & " رکورد حذف گردید ", "توجه")
            Case Enums.Language.English
              Msg.Info(DeletedRows.ToString & " rows affected. ", "Attention")
            Case Enums.Language.Arabic
              Msg.Info(DeletedRows.ToString & " الصفوف المتأثرة ", "اهتمام")
          End Select
        End If
      Else
        tran.Rollback()
      End If
      cn.Close()
      cn = Nothing
      tran = Nothing
      objAC_ExpenseCenter = Nothing

      ProgressBarItem1.Visible = False
    End Try

  End Sub
  ''' <summary>
  ''' Pastes each copied root under the current parent, then copies its sub-tree recursively, all in
  ''' one transaction. Returns True only when the loop finishes without a failed insert.
  ''' </summary>
  Private Function Insert_From_Copied_Data() As Boolean

    ' Starts a fresh list with one slot (index 0) for the first new id.
    ReDim Inserted_RowIds(0)

    Dim ResultBoolean As Boolean = False
    Dim IsAnyError As Boolean = False
    Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)

    cn.Open()
    Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
    Dim objAC_ExpenseCenter As New Accounting.AC_ExpenseCenter(tran, cn)

    With ProgressBarItem1
      .Visible = True
      .Maximum = ClsGeneral.AC_Copy_Paste_ExpenseCenter_.Length
      .Minimum = 0
      .Value = 0
    End With

    Try

      Dim dt As DataTable
      ' Stays DBNull unless a real parent is selected, so the root rows would be inserted without
      ' a parent.
      Dim AC_ExpenseCenter_ID As Object = DBNull.Value
      If (ucfAC_ExpenseCenter.ReturnId > 0) Then
        AC_ExpenseCenter_ID = ucfAC_ExpenseCenter.ReturnId
      End If

      Dim RowID As Long
      Dim RowCode As String
      Dim RowName As String
      Dim RowDesc As String
      Dim Copied_AC_ExpenseCenter_ID As Long
      Dim UniqueIdentifier As String
      ' Copied rows that no longer exist in the database are skipped and do not advance the
      ' progress bar.
      For i As Integer = LBound(ClsGeneral.AC_Copy_Paste_ExpenseCenter_) To UBound(ClsGeneral.AC_Copy_Paste_ExpenseCenter_)

        RowID = ClsGeneral.AC_Copy_Paste_ExpenseCenter_(i).RowID
        dt = objAC_ExpenseCenter.Select_By_RowID(RowID)

        If (dt.Rows.Count > 0) Then

          RowCode = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowCode"), "")
          RowName = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
          RowDesc = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")

          ' A fresh unique identifier is stored with the new row so that its generated RowID can
          ' be looked up right after the insert.
          UniqueIdentifier = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

          ' Uniqueness is checked within the target parent, with -1 as the row to exclude. A root
          ' whose trimmed code or name already exists there is skipped together with its whole
          ' sub-tree, without a message.
          If (objAC_ExpenseCenter.IsUnique_RowCode(RowCode.Trim, -1, AC_ExpenseCenter_ID) = True AndAlso _
              objAC_ExpenseCenter.IsUnique_RowName(RowName.Trim, -1, AC_ExpenseCenter_ID) = True) Then

            If (objAC_ExpenseCenter.Insert_(AC_ExpenseCenter_ID, RowCode, RowName, RowDesc, UniqueIdentifier) = False) Then
              IsAnyError = True
              Exit Try
            Else

              ' Reads back the RowID of the row just inserted, using the identifier passed to
              ' Insert_.
              Copied_AC_ExpenseCenter_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_ExpenseCenter", UniqueIdentifier)

              ' The first id goes into the single slot made by ReDim (0); once that slot is
              ' filled, each new id is appended.
              If (Inserted_RowIds.Length > 1 OrElse Inserted_RowIds(0) <> 0) Then
                ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
              End If
              Inserted_RowIds(UBound(Inserted_RowIds)) = Copied_AC_ExpenseCenter_ID

              ' Copies the source row's children under the new row, on the same connection and
              ' transaction so a failure anywhere rolls back the whole paste.
              If (Insert_From_Copied_Data_SubItems(tran, cn, RowID, Copied_AC_ExpenseCenter_ID) = False) Then
                IsAnyError = True
                Exit Try
              End If

            End If
          End If

          ProgressBarItem1.Value += 1
          Bar1.Refresh()
          My.Application.DoEvents()

        End If
      Next

      ' Only reached when the loop completes; the Exit Try paths leave ResultBoolean False.
      ResultBoolean = True

    Catch ex As Exception
      IsAnyError = True
    Finally

      ' Commit or rollback covers every row inserted by this method and by the recursive calls.
      If (IsAnyError = False) Then
        tran.Commit()
      Else
        tran.Rollback()
      End If
      cn.Close()
      objAC_ExpenseCenter = Nothing

      ProgressBarItem1.Visible = False
    End Try

    Return ResultBoolean

  End Function
  ''' <summary>
  ''' Copies all children of a source cost center under a new parent, depth first, then recurses
  ''' into each child's own children. It returns False on a failed insert or an exception; the
  ''' caller then rolls back.
  ''' </summary>
  Private Function Insert_From_Copied_Data_SubItems(ByVal tran_ As SqlClient.SqlTransaction, _
                                                    ByVal cn_ As SqlClient.SqlConnection, _
                                                    ByVal AC_ExpenseCenter_ID_ As Long, _
                                                    ByVal New_AC_ExpenseCenter_ID_ As Long) As Boolean

    Dim ResultBoolean As Boolean = False
    Dim IsAnyError As Boolean = False

    Dim objAC_ExpenseCenter As New Accounting.AC_ExpenseCenter(tran_, cn_)
    ' Uses the caller's transaction, so the rows inserted earlier in this paste are visible.
    ' Passing No_Matter and an empty condition returns active and inactive children alike.
    Dim dt As DataTable = objAC_ExpenseCenter.Select_All_(Enums.IsActive.No_Matter, AC_ExpenseCenter_ID_, "")

    Try

      For Each dr As DataRow In dt.Rows

        Dim RowID As Long = CType(WelmeviaValidation.Validating.GetNumericValue(dr("RowID"), -1), Long)

        ' Linear scan of Inserted_RowIds, so rows created by this paste are never treated as
        ' source rows.
        Dim IsAny As Boolean = False
        For i As Integer = 0 To Inserted_RowIds.Length - 1
          If (Inserted_RowIds(i) = RowID) Then
            IsAny = True
            Exit For
          End If
        Next
        If (IsAny = False) Then

          Dim RowCode As String = WelmeviaValidation.Validating.GetStringValue(dr("RowCode"), "")
          Dim RowName As String = WelmeviaValidation.Validating.GetStringValue(dr("RowName"), "")
          Dim RowDesc As String = WelmeviaValidation.Validating.GetStringValue(dr("RowDesc"), "")

          Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

          ' Checked within the new parent, because codes and names only need to be unique among
          ' siblings.
          If (objAC_ExpenseCenter.IsUnique_RowCode(RowCode.Trim, -1, New_AC_ExpenseCenter_ID_) = True AndAlso _
              objAC_ExpenseCenter.IsUnique_RowName(RowName.Trim, -1, New_AC_ExpenseCenter_ID_) = True) Then

            If (objAC_ExpenseCenter.Insert_(New_AC_ExpenseCenter_ID_, RowCode, RowName, RowDesc, UniqueIdentifier) = False) Then
              IsAnyError = True
              Exit Try
            End If

          Else
            Continue For
          End If

          ' Looks up the new RowID by the identifier created for this child.
          Dim CopiedRowID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_ExpenseCenter", UniqueIdentifier)

          ' Each recorded child id grows the array by one element.
          ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
          Inserted_RowIds(UBound(Inserted_RowIds)) = CopiedRowID

          ' Recursion depth equals the depth of the copied sub-tree.
          If (Insert_From_Copied_Data_SubItems(tran_, cn_, RowID, CopiedRowID) = False) Then
            IsAnyError = True
            Exit Try
          End If

        End If

        ' Keeps the UI responsive during long recursive copies.
        My.Application.DoEvents()
      Next

      ResultBoolean = True

    Catch ex As Exception
    Finally
      objAC_ExpenseCenter = Nothing
      dt = Nothing
    End Try

    Return ResultBoolean

  End Function
  ''' <summary>
  ''' DrillInNewForm_ False re-points this window at the clicked row and enables the navigation
  ''' buttons. True opens an independent, non-maximised window rooted at that row.
  ''' </summary>
  Private Sub DrillDown(ByVal CurrentRowID_ As Long, ByVal DrillInNewForm_ As Boolean)

    If (DrillInNewForm_ = False) Then

      ' Both the field and the selector are updated, because Fill_Grid reads the parent from the
      ' selector.
      AC_ExpenseCenter_ID_ = CurrentRowID_
      ucfAC_ExpenseCenter.ID = CurrentRowID_

      Call Fill_Grid()
      btnDrillBack.Enabled = True
      btnCopy.Enabled = True
      btnPaste.Enabled = True

    Else

      Dim frm As New AC_FrmSelectExpenseCenter
      With frm
        ' Language is applied before Show, so the new form's load runs with the correct captions
        ' and layout.
        .ApplyLanguage()
        .AC_ExpenseCenter_ID_ = CurrentRowID_
        .IsShowMaximized = False
        .Show()
        .Focus()
      End With

    End If

  End Sub
  ''' <summary>
  ''' Moves one level up by reading the current parent's own parent. Trace: viewing the children of
  ''' 12, whose parent is 5, loads the children of 5; if 5 has no parent, its value falls back to -1
  ''' and the top level is shown.
  ''' </summary>
  Private Sub DrillDown_Back()

    ' Already at the top level: nothing to go back to, so only the buttons are reset.
    If (ucfAC_ExpenseCenter.ReturnId = -1) Then
      btnDrillBack.Enabled = False
      btnCopy.Enabled = False
      btnPaste.Enabled = False
      Exit Sub
    End If

    Dim objAC_ExpenseCenter As New Accounting.AC_ExpenseCenter
    Dim dt As DataTable = objAC_ExpenseCenter.Select_By_RowID(ucfAC_ExpenseCenter.ReturnId)
    Dim Back_AC_ExpenseCenter_ID_ As Long = -1
    ' If the parent row no longer exists, the view is left unchanged.
    If (dt.Rows.Count > 0) Then
      Back_AC_ExpenseCenter_ID_ = CType(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_ExpenseCenter_ID"), -1), Long)
      AC_ExpenseCenter_ID_ = Back_AC_ExpenseCenter_ID_
      ucfAC_ExpenseCenter.ID = Back_AC_ExpenseCenter_ID_
      Call Fill_Grid()
    End If

    ' Re-checked after the move, because it may have reached the top level.
    If (ucfAC_ExpenseCenter.ReturnId = -1) Then
      btnDrillBack.Enabled = False
      btnCopy.Enabled = False
      btnPaste.Enabled = False
    End If

  End Sub

#End Region

#Region "Load - UnLoad Settings"

  ''' <summary>
  ''' Restores the saved filter index and grid style. Errors are ignored, so bad settings leave the
  ''' designer defaults in place.
  ''' </summary>
  Private Sub LoadSettings()

    Try
      cboIsActive_AC_ExpenseCenter.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_ExpenseCenter
      Call ClsGeneral.SetDatagridviewStyle(GridEX1)
    Catch ex As Exception
    End Try

  End Sub
  ''' <summary>
  ''' Errors while saving are ignored, so closing the form never fails here.
  ''' </summary>
  Private Sub SaveSettings()

    Try
      Settings_cboIsActive.Default.cboIsActive_AC_ExpenseCenter = cboIsActive_AC_ExpenseCenter.SelectedIndex
      Settings_cboIsActive.Default.Save()
    Catch ex As Exception
    End Try

  End Sub

#End Region

#Region "Security Codes"

  Private Sub SetUserAccess()

  End Sub

#End Region

#Region "Apply Language"

  ''' <summary>
  ''' Callers run this before Show. It sets the language of the child controls, text direction,
  ''' captions and combo texts.
  ''' </summary>
  Public Sub ApplyLanguage()

    Try
      Select Case PublicVariables.CurrentLanguage

        Case MelriRia.Enums.Language.Persian
          UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Persian
          ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Persian
          ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Persian
          ucfAC_ExpenseCenter.CurrentLanguage = MelriRia.Enums.Language.Persian
          '--------------------------------------------------
          Me.RightToLeft = Windows.Forms.RightToLeft.Yes
          '--------------------------------------------------
          Me.Text = "زیر مجموعه های مرکز هزینه انتخاب شده"
          btnDrillBack.Tooltip = "بازگشت به صفحه قبل"
          btnSelectAll.Tooltip = "انتخاب همه رکوردها"
          lblucfAC_ExpenseCenter.Text = "مرکز هزینه"
          ucfAC_ExpenseCenter.FieldCodeCaption = "کد مرکز هزینه"
          ucfAC_ExpenseCenter.FieldDescCaption = "نام مرکز هزینه"
          ' Grid columns are looked up by key. A missing key throws, the Catch swallows it, and
          ' the captions after it are left unset.
          GridEX1.CurrentTable.Columns("FullRowCode").Caption = "کد مرکز هزینه"
          GridEX1.CurrentTable.Columns("FullRowName").Caption = "نام مرکز هزینه"
          GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
          GridEX1.CurrentTable.Columns("RowDesc").Caption = "توضیحات"
          '--------------------------------------------------
          cboIsActive_AC_ExpenseCenter.Items(0).Text = "فعال"
          cboIsActive_AC_ExpenseCenter.Items(1).Text = "غیرفعال"
          cboIsActive_AC_ExpenseCenter.Items(2).Text = "همه"
          '--------------------------------------------------
          GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
          GridEX1.RecordNavigatorText = "رکورد|از"

        Case MelriRia.Enums.Language.English
          UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
          ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
          ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
          ucfAC_ExpenseCenter.CurrentLanguage = MelriRia.Enums.Language.English
          '--------------------------------------------------
          Me.RightToLeft = Windows.Forms.RightToLeft.No
          '--------------------------------------------------
          Me.Text = "Subsets of selected cost center"
          btnDrillBack.Tooltip = "Back to previous page"
          btnSelectAll.Tooltip = "Select all records"
          lblucfAC_ExpenseCenter.Text = "Cost center"
          ucfAC_ExpenseCenter.FieldCodeCaption = "Cost center code"
          ucfAC_ExpenseCenter.FieldDescCaption = "Cost center name"
          GridEX1.CurrentTable.Columns("FullRowCode").Caption = "Cost center code"
          GridEX1.CurrentTable.Columns("FullRowName").Caption = "Cost center name"
          GridEX1.CurrentTable.Columns("IsActive").Caption = "Active"
          GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description"
          '--------------------------------------------------
          cboIsActive_AC_ExpenseCenter.Items(0).Text = "Active"
          cboIsActive_AC_ExpenseCenter.Items(1).Text = "Inactive"
          cboIsActive_AC_ExpenseCenter.Items(2).Text = "All"
          '--------------------------------------------------
          GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
          GridEX1.RecordNavigatorText = "Record|Of"
          '--------------------------------------------------
          ucWhere1.Location = ucWhere1_Left_Location
          ucWhere2.Location = ucWhere2_Left_Location
          cboIsActive_AC_ExpenseCenter.Location = cboIsActive_AC_ExpenseCenter_Left_Location
          lblucfAC_ExpenseCenter.Location = lblucfAC_ExpenseCenter_Left_Location
          ucfAC_ExpenseCenter.Location = ucfAC_ExpenseCenter_Left_Location
          '--------------------------------------------------
          ucWhere1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
          ucWhere2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
          cboIsActive_AC_ExpenseCenter.Anchor = AnchorStyles.Right Or AnchorStyles.Top
          lblucfAC_ExpenseCenter.Anchor = AnchorStyles.Left Or AnchorStyles.Top
          ucfAC_ExpenseCenter.Anchor = AnchorStyles.Left Or AnchorStyles.Top

        Case MelriRia.Enums.Language.Arabic
          UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
          ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
          ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
          ucfAC_ExpenseCenter.CurrentLanguage = MelriRia.Enums.Language.Arabic
          '--------------------------------------------------
          Me.RightToLeft = Windows.Forms.RightToLeft.Yes
          '--------------------------------------------------
          Me.Text = "مجموعات فرعية من مركز تكلفة مختارة"
          btnDrillBack.Tooltip = "العودة إلى الصفحة السابقة"
          btnSelectAll.Tooltip = "تحديد كافة السجلات"
          lblucfAC_ExpenseCenter.Text = "مركز التكلفة"
          ucfAC_ExpenseCenter.FieldCodeCaption = "رمز مركز التكلفة"
          ucfAC_ExpenseCenter.FieldDescCaption = "اسم مركز التكلفة"
          GridEX1.CurrentTable.Columns("FullRowCode").Caption = "رمز مركز التكلفة"
          GridEX1.CurrentTable.Columns("FullRowName").Caption = "اسم مركز التكلفة"
          GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"
          GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف"

          '--------------------------------------------------
          cboIsActive_AC_ExpenseCenter.Items(0).Text = "فعال"
          cboIsActive_AC_ExpenseCenter.Items(1).Text = "غیرفعال"
          cboIsActive_AC_ExpenseCenter.Items(2).Text = "كل"
          '--------------------------------------------------
          GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
          GridEX1.RecordNavigatorText = "سجل|من"

      End Select

    Catch ex As Exception
    End Try

  End Sub

#End Region

End Class
