' Lists the cheque books of one bank account for the current company and lets the user add, edit,
' view, delete and search them. The bank account picker and the search controls' where clause feed
' Fill_Grid, which reloads the grid, rebuilds the report tables and moves back to the row that was
' current before. New, edit and view open TR_FrmNewChequeBook with this form as CalledForm_.
' Deletion of all selected rows runs in one SQL transaction and is committed only if every delete
' succeeds.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports Janus.Windows.GridEX
Imports MelriRia
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation

Public Class TR_FrmSelectChequeBook

#Region "Variables"
    ''' <summary>
    ''' RowID of the row that was current before the last reload, used by Fill_Grid to move back to
    ''' it; -1 means no row.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last result of Select_All; it is the grid's data source and the source that is copied for
    ''' reports.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Set by the caller before Show; FormLoadEvents passes it to the bank account picker's ID.
    ''' </summary>
    Public TR_BankAccount_ID_ As Int64 = -1

#End Region

#Region "Form properties"
    ''' <summary>
    ''' Defaults to True, so FormLoadEvents maximizes the form unless the caller clears this first,
    ''' as btnViewChequeBookPage_Click does for the page form.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as "and (1=1)" at load and is replaced by the clause from either search control; it
    ''' goes unchanged to Select_All together with the picked bank account ID.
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
#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The first Escape hides an open search panel and a second one closes the form; Insert, F2 and
    ''' F3 act only when the matching toolbar button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible Then Call UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then Call UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then Call UcGridToolBar1_View_Click()
        End Select
    End Sub

    ''' <summary>
    ''' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-click opens the edit form, so the edit access check in ShowEditForm still applies.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Call UcGridToolBar1_Edit_Click()
    End Sub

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
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue

        Fill_Grid()
    End Sub

    ''' <summary>
    ''' ucWhere2 is the floating panel toggled by the toolbar, so it hides after a search, while
    ''' ucWhere1 stays visible.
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

#Region "Form Functions"

    ''' <summary>
    ''' Adds every row index to the selection so DeleteRecord can act on all rows; the button is
    ''' re-enabled in Finally even if adding fails.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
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
    ''' Needs page view access and a valid current row, then opens the page list, not maximized, for
    ''' that row's RowID, with -1 as the fallback passed to GetNumericValue.
    ''' </summary>
    Private Sub btnViewChequeBookPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewChequeBookPage.Click
        If ERP_DatabaseLayer.General.Functions.IsAccess(General.AccessId.Treasury_SelectChequeBookPage_RecordView, True) = False Then Return

        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        With New TR_FrmSelectChequeBookPage
            .IsShowMaximized = False
            .TR_ChequeBook_ID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Order matters: the picker gets its connection, company filter and ID before Fill_Grid reads
    ''' its ReturnId, and the grid is filled before the search controls and toolbar run
    ''' UserControl_Load.
    ''' </summary>
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        Dim w As String

        With UcGridToolBar1
            ' Adding the user's RowID gives each user a separate toolbar key, while the report key
            ' is per form only.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfTR_BankAccount
            .ConnectionString = PublicVariables.CnString
            w = ""
            ' With company RowID 5 this builds "(GN_Company_ID = 5) " followed by a line break,
            ' limiting the picker to that company's accounts.
            w = w & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = w

            .ID = Me.TR_BankAccount_ID_
        End With

        WhereCondition_ = "and (1=1)"

        Call Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()
        Call LoadSettings()
    End Sub

    ''' <summary>
    ''' Public so other forms can ask it to reload. It saves the current RowID, reloads the rows for
    ''' the picked account and where clause, rebinds, refreshes the report tables, then searches the
    ''' RowID column for the saved value; if the row is gone or the value is -1, nothing is found.
    ''' </summary>
    Public Sub Fill_Grid()
        Call Set_current_RowID()

        Dim Obj As New Treasury.TR_ChequeBook

        dt_ = Obj.Select_All(ucfTR_BankAccount.ReturnId, WhereCondition_)

        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Reset to -1 first, so every early return leaves "no row" and Fill_Grid does not move back to
    ''' a stale row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

#Region "Fast Reports"

    ''' <summary>
    ''' Works on a copy so that removing columns does not touch the grid's dt_. It drops ID and
    ''' audit-key columns and captions the rest. Every named column must be in the Select_All
    ''' result, or Remove or Item fails.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dtReport As DataTable = dt_.Copy
        With dtReport.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_BankAccount_ID")
            .Item("RowName").Caption = "شرح دسته چک"
            .Item("FirstSerial").Caption = "سریال اولین برگه"
            .Item("SerialFixPart").Caption = "بخش ثابت سریال"
            .Item("SerialCount").Caption = "تعداد برگه ها"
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

        ' The same captioned copy serves both the fast report and the chart.
        UcGridToolBar1.DataTableFastReport = dtReport
        UcGridToolBar1.DataTableChart = dtReport
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a one-row table with the picked account's code and description as report parameters;
    ''' any exception is swallowed and the table built so far is still returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("TR_BankAccount_ID_C")
                .Columns.Add("TR_BankAccount_ID_N")

                .Columns("TR_BankAccount_ID_C").Caption = "شماره حساب"
                .Columns("TR_BankAccount_ID_N").Caption = "نام حساب"

                .Rows.Add(ucfTR_BankAccount.ReturnCode, ucfTR_BankAccount.ReturnDesc)
            End With
        Catch ex As Exception
        End Try

        Return dt
    End Function

#End Region


    ''' <summary>
    ''' Needs no grid row; the new form only gets the bank account now picked.
    ''' </summary>
    Private Sub ShowNewForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(General.AccessId.Treasury_NewChequeBook_RecordAdd, True) = False Then Return

        With New TR_FrmNewChequeBook
            .CalledForm_ = Me
            .TR_BankAccount_ID_ = ucfTR_BankAccount.ReturnId
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Edit needs both edit access and a current row; the RowID falls back to -1 if the cell is not
    ''' numeric.
    ''' </summary>
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(General.AccessId.Treasury_ChequeBook_RecordEdit, True) = False Then Return
        If GridEX1.CurrentRow Is Nothing Then Return

        With New TR_FrmNewChequeBook
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If GridEX1.CurrentRow Is Nothing Then Return
        With New TR_FrmNewChequeBook
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Opens one connection and one transaction for all selected rows. It stops at the first
    ''' Delete_ that returns False, moves the grid to that row and rolls back every earlier delete.
    ''' For example, with three rows selected and the second failing, DeletedCount is 1 but nothing
    ''' is committed.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(General.AccessId.Treasury_ChequeBook_RecordDelete, True) = False Then Return

        If GridEX1.SelectedItems.Count = 0 Then Return

        Dim cn As New Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DeletedCount As Integer = 0
        Dim HasError As Boolean = False
        cn.Open()

        Dim tx As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim Obj As New Treasury.TR_ChequeBook(tx, cn)


        With ProgressBarItem1
            .Visible = True
            ' One progress step per selected row.
            .Maximum = GridEX1.SelectedItems.Count
            .Minimum = 0
            .Value = 0
        End With

        Try
            ' Answering No returns from inside Try, so Finally still commits the empty transaction
            ' and closes the connection.
            If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Return

            Dim item As Janus.Windows.GridEX.GridEXSelectedItem
            Dim RowID As Int64
            For Each item In GridEX1.SelectedItems
                RowID = GetNumericValue(item.GetRow.Cells("RowID").Value, -1)

                If Obj.Delete_(GetNumericValue(RowID, -1)) = True Then
                    DeletedCount = DeletedCount + 1
                Else
                    HasError = True
                    GridEX1.MoveTo(item.GetRow)
                    Exit For
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during the loop.
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            HasError = True
            Msg.Err(ex.Message, "خطا")
        Finally
            ' Commits only when no delete failed and nothing threw; the grid is reloaded and the
            ' count shown only if at least one row was deleted.
            If Not HasError Then
                tx.Commit()
                If DeletedCount > 0 Then
                    Call Fill_Grid()

                    Msg.Info("تعداد " & DeletedCount.ToString & " رکورد حذف گردید ")
                End If
            Else
                tx.Rollback()
            End If

            ' Runs on every path, closing the connection and hiding the progress bar.
            cn.Close()
            cn = Nothing
            tx = Nothing
            Obj = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Applies the shared grid style; any failure is ignored so loading goes on.
    ''' </summary>
    Private Sub LoadSettings()
        Try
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
