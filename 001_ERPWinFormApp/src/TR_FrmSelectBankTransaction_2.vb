' Lists bank transactions of one type (deposit or withdrawal) for a chosen bank account and date
' range, and lets the user edit, view, search and delete them. On load the form sets its title and
' a column caption, default dates and the account picker, then runs Fill_Grid. Fill_Grid queries
' the data layer with the shared WhereCondition_ filter, rebinds the grid and gives the toolbar a
' trimmed, captioned copy of the data for reports and charts. The search controls replace that
' filter and refill the grid, while edit and view open a detail form for the current row's RowID.
' Deletion removes each selected transaction and its linked automatic accounting lines inside one
' SQL transaction, and commits only if every row succeeds.
#Region "Imports"

Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Msg

Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General.Functions


Imports System.ComponentModel

Imports System.Data.OleDb
Imports System.Data.Common

Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls

#End Region

Public Class TR_FrmSelectBankTransaction_2

#Region " Constructor "

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

#End Region

#Region " Properties "

  ''' <summary>
  ''' RowID of the row that was current before a refill, so Fill_Grid can find it again afterwards;
  ''' -1 means no row.
  ''' </summary>
  Private current_RowID As Long = -1
  ''' <summary>
  ''' Result of the last Select_All. SetFastReportDataTable works on a copy of it, so the bound
  ''' table keeps all its columns.
  ''' </summary>
  Private dt_ As New DataTable

  ''' <summary>
  ''' Set by the caller before the form loads; FormLoadEvents passes it to the bank account picker
  ''' as its ID.
  ''' </summary>
  Public GN_Person_ID_ As Long = -1

  ''' <summary>
  ''' Drives the title, a column caption, the permission codes and the accounting auto-document
  ''' kind. Any value other than deposit or withdraw matches none of those Select Case branches.
  ''' </summary>
  Public TR_Fix_BankTransactionType_ID_ As ERP_Common.Enums.TR_Fix_BankTransactionType = Nothing

  '---- برای اینکه اگر این فرم باز است و کاربر از فرم دیگری
  '–---بخواهد مجددا روی فرم کلیک کند، این فرم ماکزیمم باز شود

  Private IsShowMaximized_ As Boolean = True
  ''' <summary>
  ''' Read only in FormLoadEvents, so changing it after the form has loaded does not change the
  ''' window state.
  ''' </summary>
  Public Property IsShowMaximized() As Boolean
    Get
      Return IsShowMaximized_
    End Get
    Set(ByVal value As Boolean)
      IsShowMaximized_ = value
    End Set
  End Property

  Private WhereCondition_ As String
  ''' <summary>
  ''' Extra condition handed to Select_All. Load sets it to "and (1=1)", which filters nothing, and
  ''' each search replaces it with the clause from ucWhere1 or ucWhere2.
  ''' </summary>
  Public Property WhereCondition() As String
    Get
      Return WhereCondition_
    End Get
    Set(ByVal Value As String)
      WhereCondition_ = Value
    End Set
  End Property

#End Region

#Region " Form Load "

  Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    SaveSettings()

  End Sub

  Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    FormLoadEvents()

  End Sub

  ''' <summary>
  ''' Escape first hides the search panel and closes the form only when the panel is already hidden.
  ''' F2 and F3 act only while the toolbar shows the Edit or View button, so hiding a button also
  ''' disables its key.
  ''' </summary>
  Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    Dim cKeyCode As Integer = e.KeyCode()

    Select Case cKeyCode

      Case System.Windows.Forms.Keys.Escape
        If ucWhere2.Visible Then
          ucWhere2.Visible = False
        Else : Me.Close()
        End If

      Case System.Windows.Forms.Keys.Insert


      Case System.Windows.Forms.Keys.F2 '---------------------------------------------------------------------- Edit
        If UcGridToolBar1.btnEdit_Visible = True Then
          UcGridToolBar1_Edit_Click()
        End If


      Case System.Windows.Forms.Keys.F3 '---------------------------------------------------------------------- View

        If UcGridToolBar1.btnView_Visible = True Then
          UcGridToolBar1_View_Click()
        End If

      Case Else

    End Select

  End Sub

#End Region

#Region " GridEX1 "

  Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

    Select Case e.KeyCode

      ' The RowCount checks keep Home and End from moving inside an empty grid.
      Case Windows.Forms.Keys.Home
        If GridEX1.RowCount > 0 Then
          GridEX1.MoveFirst()
        End If

      Case Windows.Forms.Keys.End
        If GridEX1.RowCount > 0 Then
          GridEX1.MoveLast()
        End If

      Case Else

    End Select

  End Sub

  ''' <summary>
  ''' A double-click goes through the full edit path, including its permission and CanEdit checks.
  ''' </summary>
  Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    UcGridToolBar1_Edit_Click()

  End Sub

#End Region

#Region "UcGridToolBar1"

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
  ''' ucWhere1 stays visible after a search, whereas ucWhere2 below is a toggled panel that hides
  ''' itself once its search has run.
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

#End Region

#Region "btnSelectAll"
  ''' <summary>
  ''' Adds every row index to the selection so that Delete acts on all rows. The button is disabled
  ''' during the loop and re-enabled in Finally, even if adding a row throws.
  ''' </summary>
  Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click

    Try
      Me.btnSelectAll.Enabled = False
      Dim i As Integer
      For i = 0 To GridEX1.RowCount - 1
        GridEX1.SelectedItems.Add(i)
      Next
    Catch ex As Exception
    Finally
      Me.btnSelectAll.Enabled = True
    End Try
  End Sub
#End Region

#Region " Methods "

#Region "FormLoad"

  ''' <summary>
  ''' Order matters here: captions, dates and the account picker are set before the first Fill_Grid,
  ''' because Select_All reads the date controls and the picker's ReturnId.
  ''' </summary>
  Private Sub FormLoadEvents()

    If IsShowMaximized_ = True Then
      Me.WindowState = FormWindowState.Maximized
    End If

    Select Case TR_Fix_BankTransactionType_ID_
      Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankDeposit
        Me.Text = "واریز به حساب بانکی"
        GridEX1.CurrentTable.Columns.Item("TR_BankTransactionType_ID_N").Caption = "نوع واریز"

      Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankWithdraw
        Me.Text = "برداشت از حساب بانکی"
        GridEX1.CurrentTable.Columns.Item("TR_BankTransactionType_ID_N").Caption = "نوع برداشت"

    End Select

    '------------------------------------------------------------- Filling Grid
    UcFarsiDate1.Value = FarsiDate.strFarsiDate
    UcFarsiDate2.Value = FarsiDate.strFarsiDate

    Fill_Combo()

    Dim st As String

    With UcGridToolBar1
      ' Appending the current user's RowID means two users get different UniqName values for this
      ' form, while the report name is shared by all users.
      .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
      .UniqNameReport = Me.Name
      .ConnectionString = CnString
    End With

    With ucfTR_BankAccount
      .ConnectionString = CnString

      st = ""
      ' Limits the account picker to accounts of the current company.
      st &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & System.Environment.NewLine & _
            ""

      .WhereClause = st

      .ID = GN_Person_ID_

    End With

    WhereCondition_ = "and (1=1)"
    Fill_Grid()

    ucWhere1.UserControl_Load()
    ucWhere2.UserControl_Load()

    UcGridToolBar1.UserControl_Load()

    SetUserAccess()

    LoadSettings()

  End Sub

#End Region

#Region "Methods"

  ''' <summary>
  ''' Remembers the current RowID, reloads and rebinds the data, refreshes the report table, and
  ''' then searches the RowID column to restore the position. For example, a deleted row's RowID no
  ''' longer exists in the new data, so the find has nothing to move to.
  ''' </summary>
  Public Sub Fill_Grid()

    Set_current_RowID()

    Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2

    dt_ = obj.Select_All(TR_Fix_BankTransactionType_ID_, CLng(ucfTR_BankAccount.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
    GridEX1.DataSource = dt_

    SetFastReportDataTable()

    GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)

  End Sub

  ''' <summary>
  ''' Resets to -1 first so that every early exit means "no row". A RowID cell that is not numeric
  ''' also gives -1 through the default of GetNumericValue.
  ''' </summary>
  Private Sub Set_current_RowID()

    current_RowID = -1
    If GridEX1.RowCount < 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    current_RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

  End Sub

  ''' <summary>
  ''' Removes key and user-id columns from a copy and captions the rest for the toolbar's report and
  ''' chart. Every column named here must be in the Select_All result, or Remove or Item fails for
  ''' it.
  ''' </summary>
  Private Sub SetFastReportDataTable()
    Dim dt As DataTable = dt_.Copy
    With dt.Columns
      .Remove("RowID")
      .Remove("GN_Company_ID")
      .Remove("TR_BankAccount_ID")
      .Remove("TR_BankTransactionType_ID")

      .Item("DocNo").Caption = "شماره برگه"
      .Item("Tot").Caption = "مبلغ"
      .Item("FDate").Caption = "تاریخ ثبت"
      .Item("Babat").Caption = "بابت"
      .Item("FDate2").Caption = "تاریخ سند بانکی"
      .Item("FishNo").Caption = "شماره سند بانکی"
      .Item("TR_BankTransactionType_ID_N").Caption = "نوع واریز/برداشت"
      .Item("TR_BankAccount_ID_C").Caption = "شماره حساب"
      .Item("TR_BankAccount_ID_N").Caption = "نام حساب"

      .Remove("AC_DocH_ID")
      .Item("AC_FinancialYear_ID_N").Caption = "دوره مالی"
      .Remove("AC_FinancialYear_ID")
      .Item("DocH_DocNo").Caption = "شماره سند حسابداری"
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

  ''' <summary>
  ''' Checks run in this order: a per-type permission, then a valid current row, then the data
  ''' layer's CanEdit for that RowID. Only after all three pass does the detail form open, modeless
  ''' and in edit mode, with this form as CalledForm_.
  ''' </summary>
  Private Sub ShowEditForm()

    Select Case TR_Fix_BankTransactionType_ID_
      Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankDeposit
        If Not IsAccess(12028, True) Then Exit Sub

      Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankWithdraw
        If Not IsAccess(12029, True) Then Exit Sub


    End Select

    If GridEX1.RowCount = 0 Then Exit Sub
    If IsNothing(GridEX1.CurrentRow) Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    Dim frm As TR_FrmNewBankTransaction_2
    Dim _RowID As Long

    _RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

    Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
    If Not obj.CanEdit(_RowID, True) Then Exit Sub


    frm = New TR_FrmNewBankTransaction_2
    With frm
      .CalledForm_ = Me
      .FormMode_ = Enums.FrmNewEditModes.EditMode
      .RowID_ = _RowID
      .Show()
    End With

  End Sub

  ''' <summary>
  ''' Opens the same detail form in view mode for the current row's RowID.
  ''' </summary>
  Private Sub ShowViewForm()

    If IsNothing(GridEX1.CurrentRow) Then Exit Sub
    If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

    Dim frm As New TR_FrmNewBankTransaction_2
    With frm
      .CalledForm_ = Me
      .FormMode_ = Enums.FrmNewEditModes.ViewMode
      .RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
      .Show()
    End With

  End Sub

  ''' <summary>
  ''' Runs a per-type permission check, then the general CanDelete, then a user confirmation. A
  ''' single connection and transaction is shared by the bank-transaction, DocD and DocH objects, so
  ''' bank rows and their accounting lines commit or roll back together.
  ''' </summary>
  Private Sub DeleteRecord()

    Select Case TR_Fix_BankTransactionType_ID_
      Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankDeposit
        If Not IsAccess(13023, True) Then Exit Sub

      Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankWithdraw
        If Not IsAccess(13024, True) Then Exit Sub

    End Select

    If Not General.GN_Validation.CanDelete(True) Then Exit Sub

    ' Counts the selected rows, not the current row; with nothing selected it returns before
    ' opening any connection.
    Dim i_delete As Integer = GridEX1.SelectedItems.Count
    If i_delete = 0 Then Exit Sub

    If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

    Err_.ClearErr()

    Dim Cn As New SqlConnection(CnString), iDeleted As Integer = 0, _Err As Boolean = False
    Cn.Open()

    Dim Tr As SqlTransaction = Cn.BeginTransaction()
    Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2(Tr, Cn)
    Dim obj_DocD As New Accounting.AC_DocD(Tr, Cn)
    Dim obj_DocH As New Accounting.AC_DocH(Tr, Cn)

    Dim _AC_DocH_ID As Long, _FinancialYear As Long, AC_Fix_AutoDoc_ As AC_Fix_AutoDoc, _RowID As Long, dt As DataTable

    With ProgressBarItem1
      .Visible = True
      .Maximum = i_delete
      .Minimum = 0
      .Value = 0
    End With

    Try

      ' For each row, the linked accounting document header is found first. If a header exists,
      ' the row is refused when that header is locked or belongs to another financial year.
      ' Otherwise the auto-document lines are deleted, then the bank transaction. Any failure sets
      ' _Err, moves the grid to that row and stops the loop, and rows already deleted in the loop
      ' are rolled back as well.
      For Each mItem As GridEXSelectedItem In GridEX1.SelectedItems

        _RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(mItem.GetRow.Cells("RowID").Value, -1))
        _AC_DocH_ID = -1

        Select Case TR_Fix_BankTransactionType_ID_
          Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankDeposit
            _AC_DocH_ID = obj_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_ByBankDeposit, _RowID)

          Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankWithdraw
            _AC_DocH_ID = obj_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_ByBankWithdraw, _RowID)

        End Select

        If _AC_DocH_ID <> -1 Then
          If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.Acc_DocH_, _AC_DocH_ID, False) Then
            Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
            _Err = True
            GridEX1.MoveTo(mItem.GetRow)
            Exit For
          End If

          dt = obj_DocH.Select_By_RowID(_AC_DocH_ID)

          ' If Select_By_RowID returns no header, the year stays -1 and is compared against the
          ' current financial year as it is.
          _FinancialYear = -1
          If dt.Rows.Count > 0 Then
            _FinancialYear = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_FinancialYear_ID"), -1))
          End If

          If _FinancialYear <> CurrentFinancialYearInfo_.RowID Then
            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
            _Err = True
            GridEX1.MoveTo(mItem.GetRow)
            Exit For
          End If
        End If

        AC_Fix_AutoDoc_ = Nothing

        Select Case TR_Fix_BankTransactionType_ID_
          Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankDeposit
            AC_Fix_AutoDoc_ = enums.AC_Fix_AutoDoc.TR_ByBankDeposit

          Case ERP_Common.Enums.TR_Fix_BankTransactionType.ByBankWithdraw
            AC_Fix_AutoDoc_ = enums.AC_Fix_AutoDoc.TR_ByBankWithdraw

        End Select

        ' The accounting lines for this auto-document kind and RowID are removed before the bank
        ' row itself is deleted.
        If obj_DocD.Delete_2(AC_Fix_AutoDoc_, _RowID) = False Then
          _Err = True
          GridEX1.MoveTo(mItem.GetRow)
          Exit For
        End If

        If obj.Delete_(_RowID) = True Then
          iDeleted += 1
        Else : _Err = True

          GridEX1.MoveTo(mItem.GetRow)

          Exit For
        End If

        ' DoEvents lets the progress bar repaint during a long delete; other pending UI messages
        ' are processed at the same time.
        ProgressBarItem1.Value += 1
        Bar1.Refresh()
        My.Application.DoEvents()

      Next


    Catch ex As Exception
      Err_.ErrDesc = ex.Message
      _Err = True

    Finally
      Try
        ' Commits only when no step failed, and refills and reports the count only if at least one
        ' row was deleted; otherwise the whole transaction is rolled back. The inner Finally
        ' closes the connection even if Commit or Rollback throws, and the stored error is shown
        ' after the progress bar is hidden.
        If _Err = False Then
          Tr.Commit()
          If iDeleted > 0 Then
            Fill_Grid()
            Msg.Info("تعداد " & iDeleted.ToString & " رکورد حذف گردید ")
          End If
        Else : Tr.Rollback()
        End If
      Finally
        Cn.Close()
      End Try
      Cn = Nothing
      Tr = Nothing
      obj = Nothing
      ProgressBarItem1.Visible = False
      If _Err = True Then
        Err_.MsgErr()
      End If
    End Try

  End Sub

  Private Sub Fill_Combo()

  End Sub

#End Region

#Region "LoadSettings"
  ''' <summary>
  ''' Applies the shared grid styling; any exception is swallowed so that a styling failure cannot
  ''' stop the form from loading.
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
#End Region

#Region "SetUserAccess"
  Private Sub SetUserAccess()

  End Sub
#End Region

#End Region

End Class
