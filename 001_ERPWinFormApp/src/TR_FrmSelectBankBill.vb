' Lists bank bill records for the current company in a Janus grid, filtered by the account chosen
' in ucfTR_BankAccount and by a SQL fragment from either search control, and opens
' TR_FrmNewBankBill to add, edit or view a row. Load sets connection strings and the account
' filter, seeds the where fragment, fills the grid, then initialises the search and toolbar
' controls. Every refill goes through Fill_Grid, which remembers the current RowID, reloads dt_
' from Treasury.TR_BankBill, gives the toolbar a trimmed, captioned copy for reports and charts,
' and reselects the remembered row. Deletion removes the selected rows in one SQL transaction and
' refills only after a commit.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General

Public Class TR_FrmSelectBankBill

#Region "Declare"
    ''' <summary>
    ''' RowID of the row that was current before the last reload; -1 means none, and Fill_Grid
    ''' searches for it after rebinding so the cursor stays on the same record.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last result of Select_All; it is bound to the grid and copied for reports, so it must
    ''' contain every column that SetFastReportDataTable removes or captions.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so setting IsShowMaximized after the form has loaded does not
    ''' change the window.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
        Get
            Return IsShowMaximized_
        End Get
    End Property

    ''' <summary>
    ''' SQL fragment passed verbatim as the second argument of Select_All; each search control
    ''' replaces it whole, and load seeds it with a text that begins with "and".
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
        Get
            Return WhereCondition_
        End Get
    End Property
#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the popup search panel ucWhere2 if it is showing, and closes the form
    ''' only when that panel is hidden; Insert, F2 and F3 fire toolbar actions only when the
    ''' matching button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape 'Close Form With Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert 'Add New Record
                If UcGridToolBar1.btnNew_Visible = True Then
                    UcGridToolBar1_Add_Click()
                End If
            Case Keys.F2 'Edit Record
                If UcGridToolBar1.btnEdit_Visible = True Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3 'View Record
                If UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The RowCount checks keep MoveFirst and MoveLast from running on an empty grid.
    ''' </summary>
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
    ''' Double-click goes through the edit path, so it gets the same access check and current-row
    ''' checks as F2.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

#End Region

#Region "UserControl Events"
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
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub

    ''' <summary>
    ''' Both search controls replace the filter and refill; ucWhere2 is the toggled popup, so it is
    ''' also hidden after its search.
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

#Region "Navigation Bar"
    ''' <summary>
    ''' Adds every row index to the selection so DeleteRecord can act on all rows; the button is
    ''' re-enabled in Finally even if adding fails, and any exception is discarded.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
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
    ''' Only expands the button to show its sub-items.
    ''' </summary>
    Private Sub btnAddViaExcel_Click(sender As Object, e As EventArgs) Handles btnAddViaExcel.Click
        btnAddViaExcel.Expanded = True
    End Sub

    Private Sub btnAddViaTextFile_Click(sender As Object, e As EventArgs) Handles btnAddViaTextFile.Click

        If Not (Functions.IsAccess(14021)) Then Exit Sub
    End Sub


    Private Sub btnAddViaExcel1_Click(sender As Object, e As EventArgs) Handles btnAddViaExcel1.Click

        If Not (Functions.IsAccess(14021)) Then Exit Sub

    End Sub


#End Region

#Region "Functions"

    ''' <summary>
    ''' The account picker's connection string and company filter, and the initial where fragment,
    ''' must be set before Fill_Grid, because Select_All reads ucfTR_BankAccount.ReturnId and
    ''' WhereCondition_.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        Fill_Combo()
        With UcGridToolBar1
            ' The toolbar key joins the form name and the current user's RowID, so it differs per
            ' user, while the report key is the form name alone.
            .UniqName = Me.Name + CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        With ucfTR_BankAccount
            .ConnectionString = CnString
            Dim lstr As String = ""
            ' Limits the account picker to the current company; company RowID 3 gives
            ' "(GN_Company_ID = 3) " followed by a newline.
            lstr = lstr & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbNewLine
            .WhereClause = lstr
        End With

        ' "(1=1)" is always true, so the first load applies no text filter beyond the selected
        ' account.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()

    End Sub

#Region "Fill Grid And FastReport"

    ''' <summary>
    ''' Public, so callers outside this form can refresh the list.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim obj As New Treasury.TR_BankBill()
        dt_ = obj.Select_All(CType(ucfTR_BankAccount.ReturnId, Int64), Me.WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Reselects the remembered RowID after rebinding; with -1 or a deleted row nothing
        ' matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Must run before the data source is replaced; a missing current row or a row with a negative
    ''' index leaves -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value))
    End Sub

    ''' <summary>
    ''' Works on a copy so removing key and user-ID columns for reports leaves the grid's table
    ''' intact; Remove throws and Item returns Nothing if Select_All stops returning any of these
    ''' names. One trimmed table feeds both report and chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim d As DataTable = dt_.Copy()
        With d.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_BankAccount_ID")

            ' Captions become the report headers; the column names themselves are unchanged.
            .Item("BillDate").Caption = "تاریخ تراکنش"
            .Item("BillTime").Caption = "زمان تراکنش"
            .Item("DocNumber").Caption = "شماره سند"
            .Item("FDate").Caption = "تاریخ"
            .Item("BedTot").Caption = "مبلغ بدهکار"
            .Item("BesTot").Caption = "مبلغ بستانکار"
            .Item("Remained").Caption = "باقیمانده"
            .Item("TR_BankAccount_ID_C").Caption = "شماره حساب"
            .Item("TR_BankAccount_ID_N").Caption = "نام حساب"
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
        UcGridToolBar1.DataTableFastReport = d
        UcGridToolBar1.DataTableChart = d
    End Sub

#End Region

#Region "Form Calls"
    ''' <summary>
    ''' Add needs only the access check; the new form receives this form as CalledForm_ but no mode
    ''' or RowID.
    ''' </summary>
    Private Sub ShowNewForm()
        If Not (ERP_DatabaseLayer.General.Functions.IsAccess(11021)) Then Exit Sub
        With New TR_FrmNewBankBill
            .CalledForm_ = Me
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Forms open through Show, not ShowDialog, so this list stays usable while the detail form is
    ''' open.
    ''' </summary>
    Private Sub ShowEditForm()
        If Not (ERP_DatabaseLayer.General.Functions.IsAccess(12021)) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim selectedID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value))

        With New TR_FrmNewBankBill
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = selectedID
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' View has no access check, only the current-row checks, and opens the same detail form in
    ''' View mode.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New TR_FrmNewBankBill
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value))
            .Show()
        End With
    End Sub

#End Region

#Region "Delete Record"

    ''' <summary>
    ''' All selected rows are deleted inside one transaction: the first Delete_ returning False, or
    ''' any exception, stops the loop and rolls back every deletion so far. With five selected and
    ''' the third failing, two deletes are undone, the grid moves to the third row and no refill
    ''' happens.
    ''' </summary>
    Private Sub DeleteRecord()

        If Not (ERP_DatabaseLayer.General.Functions.IsAccess(13021)) Then Exit Sub

        Dim RowsSelectedCount As Integer = GridEX1.SelectedItems.Count
        If RowsSelectedCount = 0 Then Exit Sub
        ' Answering no cancels before any connection is opened.
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = vbNo Then Exit Sub

        Err_.ClearErr()
        Dim cn1 As New SqlClient.SqlConnection(CnString)
        Dim deleted_row_count As Integer = 0

        Dim isThereAnyError As Boolean = False

        cn1.Open()
        Dim tr1 As SqlTransaction = cn1.BeginTransaction()
        ' The data object gets this connection and transaction, so each Delete_ runs inside tr1.
        Dim obj As New Treasury.TR_BankBill(tr1, cn1)

        With ProgressBarItem1
            .Visible = True
            .Maximum = RowsSelectedCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            ' The progress bar advances once per successful delete; DoEvents lets it repaint, and
            ' also lets other UI events run during the loop.
            For Each gridSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim selected_RowID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gridSelectedItem.GetRow().Cells("RowID").Value))

                If (obj.Delete_(selected_RowID)) Then
                    deleted_row_count = deleted_row_count + 1
                Else
                    isThereAnyError = True
                    ' Moving to the failing row shows the user which record stopped the delete.
                    GridEX1.MoveTo(gridSelectedItem.GetRow())
                    Exit For
                End If
                ProgressBarItem1.Value = ProgressBarItem1.Value + 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
        Catch ex As Exception
            ' The exception text is kept in Err_ and shown by MsgErr after rollback.
            Err_.ErrDesc = ex.Message
            isThereAnyError = True
        Finally
            If isThereAnyError = False Then
                tr1.Commit()
                ' Refill only when something was deleted; Fill_Grid also rebuilds the report data.
                If deleted_row_count > 0 Then
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & deleted_row_count.ToString() & " رکورد حذف گردید ")
                End If
            Else
                tr1.Rollback()
            End If
            ' The connection closes on both paths, and the progress bar is hidden before any error
            ' message appears.
            cn1.Close()
            cn1 = Nothing : tr1 = Nothing : obj = Nothing
            ProgressBarItem1.Visible = False
            If isThereAnyError Then Err_.MsgErr()
        End Try

    End Sub

#End Region

#Region "Form Combos"
    Private Sub Fill_Combo()

    End Sub

#End Region

#Region "Load / Save Form Settings"

    ''' <summary>
    ''' Errors from grid styling are caught and ignored, so a styling failure does not stop the form
    ''' from loading.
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

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
