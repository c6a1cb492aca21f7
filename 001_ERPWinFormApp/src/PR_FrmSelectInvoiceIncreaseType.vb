' Lists invoice increase type records in a grid and lets the user add, edit, view, delete,
' activate or deactivate them, and batch-assign account tree entries. Fill_Grid is the reload
' path: it remembers the current row's RowID, reloads dt_ using the active-state combo index and
' WhereCondition_, rebinds the grid, rebuilds the report and chart copy, and reselects the
' remembered row. Search panels and the combo call it directly. Deletes and activation changes
' call it only after a committed change. Those two operations run row by row in one SQL
' transaction, which is committed only if every row succeeds.
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.General
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_WinFormApp.ClsGeneral
Imports Janus.Windows.GridEX
Imports ERP_Common
Public Class PR_FrmSelectInvoiceIncreaseType


    ''' <summary>
    ''' RowID of the row to reselect after a reload; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last table returned by Select_All. It is bound to the grid and copied for reports, so it
    ''' must contain every column that SetFastReportDataTable renames or removes.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect; by
    ''' default the form opens maximized.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Filter text passed to Select_All on every reload. FormLoadEvents resets it to "and (1=1)",
    ''' so a value set through WhereCondition before Load is replaced; after that, only the two
    ''' search panels change it.
    ''' </summary>
    Private WhereCondition_ As String = ""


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

#Region "ThisForm Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape first dismisses the floating search panel if it is open, and closes the form only
        ' on a second press. Insert, F2 and F3 act only when the matching toolbar button is
        ' visible, so the shortcuts follow the toolbar's visibility.
        Select Case e.KeyCode

            Case Keys.Escape

                If ucWhere2.Visible Then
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


#Region "ComboBox Events"

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_PR_InvoiceIncreaseType.SelectedIndexChanged
        Fill_Grid()
    End Sub

#End Region

#Region "GridEX Events"

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode

            ' The RowCount checks avoid moving the cursor in an empty grid.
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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Goes through the same path as the edit button, so the edit access check also applies to
        ' double clicks.
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

#End Region

#Region "UcGridToolBar1 Events"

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
        ' Toggles the floating panel; BringToFront keeps it above the grid when it is shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhere1 Events"

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The docked panel stays visible after searching, unlike ucWhere2, which hides itself.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

#End Region

#Region "ucWhere2 Events"

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' Hides the panel after applying the filter, so the refreshed grid is in view.
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "Toolbars Events"

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try

            ' The button is disabled while rows are added and re-enabled in Finally even if adding
            ' fails; any exception is ignored.
            btnSelectAll.Enabled = False

            For i As Integer = 0 To GridEX1.RowCount - 1
                ' Adds each row by index, so a grid with 4 rows gets indexes 0 to 3 selected.
                GridEX1.SelectedItems.Add(i)
            Next

        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try

    End Sub

    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click

        ' Stops unless the user passes the access check for this action.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(62001, True) Then
            Exit Sub
        End If


        ' The dialog opens only when the grid has rows, at least one row is selected and a current
        ' row exists.
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If


        If GridEX1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If


        ' Shown modally and disposed by Using once closed. It receives the invoice increase type
        ' category and a reference back to this form.
        Using frm As New AC_FrmBatchUpdateAccountTree_ForOtherParts
        With frm
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.PR_InvoiceIncreaseType
            .CalledForm_ = Me
            .ShowDialog()
        End With
        End Using

    End Sub

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub

    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub

#End Region

#Region "Subs & Functions"

    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If


        With UcGridToolBar1
            ' The toolbar name combines the form name with the current user's RowID, while the
            ' report name uses the form name alone.
            .UniqName = Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Name
            .ConnectionString = PublicVariables.CnString
        End With


        ' Default filter that adds no restriction until a search replaces it.
        WhereCondition_ = "and (1=1)"

        ' The grid is filled before the search and toolbar controls load and before LoadSettings.
        ' LoadSettings then sets the combo index, which raises SelectedIndexChanged and reloads
        ' the grid again when the stored index differs.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

#Region "FillGrid"

    Public Sub Fill_Grid()

        ' Must run before DataSource is replaced, because the current row is read from the old
        ' binding.
        Set_current_RowID()

        Dim objIncreaseType As New ERP_DatabaseLayer.Purchase.PR_InvoiceIncreaseType

        ' The combo's SelectedIndex is passed unchanged, so -1 (nothing selected) also reaches
        ' Select_All.
        dt_ = objIncreaseType.Select_All(cboIsActive_PR_InvoiceIncreaseType.SelectedIndex, WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Looks up the remembered RowID in the new data. For example, if row 42 was current before
        ' a search, it is current again when it is still in the result; after a delete, no row may
        ' match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()

        current_RowID = -1

        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        ' A missing or non-numeric RowID cell yields -1 through the default argument.
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

    End Sub

    Private Sub SetFastReportDataTable()

        ' Works on a copy, so removing columns for the report leaves the grid's bound table
        ' untouched.
        Dim dt As DataTable = dt_.Copy
        Dim cs As DataColumnCollection = dt.Columns


        ' Remove throws if a column is absent, and an unknown name makes the indexer return
        ' Nothing before Caption is set. Any column renamed in Select_All must therefore be
        ' matched here. The captions below are the Persian headers shown in the report and chart.
        cs.Remove("RowID")
        cs.Remove("GN_Company_ID")

        With cs

            cs("RowName").Caption = "نوع اضافات فاکتور"

            cs("IsActive").Caption = "فعال"

            cs("RowDesc").Caption = "توضیحات"

            cs.Remove("InsertedBy")
            cs.Remove("UpdatedBy")

            cs("FDateInsert").Caption = "تاریخ ثبت رکورد"

            cs("FDateUpdate").Caption = "تاریخ ویرایش رکورد"

            cs("FTimeInsert").Caption = "زمان ثبت رکورد"

            cs("FTimeUpdate").Caption = "زمان ویرایش رکورد"

            cs("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"

            cs("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"

            cs("RowUpdateVersion").Caption = "نسخه رکورد"

            cs("InsertedBy_N").Caption = "کاربر ثبت کننده"

            cs("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

            cs.Remove("UniqueIdentifierValue")

        End With

        ' The report and the chart share the same copied table.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt


    End Sub

#End Region

#Region "New,Edit & Delete Rec"

    Private Sub ShowNewForm()


        ' Opens modeless with no FormMode_ or RowID_ assigned, only the reference back to this
        ' form.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(59005, True) Then
            Exit Sub
        End If

        Dim frm As New PR_FrmNewInvoiceIncreaseType
        With frm
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()

        ' Editing requires the access check, a non-empty grid and a current row with a
        ' non-negative index. The RowID is read with the same -1 default as Set_current_RowID.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(60005, True) Then
            Exit Sub
        End If

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If GridEX1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim frm As New PR_FrmNewInvoiceIncreaseType
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()

        ' Applies the same row checks as editing, but view mode opens without an IsAccess call.
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If GridEX1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim frm As New PR_FrmNewInvoiceIncreaseType
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()

        End With
    End Sub

    Private Sub DeleteRecord()

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(61005, True) Then
            Exit Sub
        End If


        ' Acts on the selected rows, not the current row; an empty selection does nothing.
        Dim n As Integer = GridEX1.SelectedItems.Count
        If n = 0 Then
            Exit Sub
        End If

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If


        Dim IsNoErr As Boolean = False

        ' Cleared so that MsgErr below reports only errors raised during this delete.
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim TotalDeleted As Integer = 0

        ' The progress range equals the selection count, with one step per deleted row.
        With ProgressBarItem1
            .Visible = True
            .Maximum = n
            .Minimum = 0
            .Value = 0
        End With


        Try
            cn.Open()

            Dim tr As SqlTransaction = cn.BeginTransaction
            ' The data objects share the connection and transaction, so all deletes below are
            ' committed together or none are.
            Dim Obj As New ERP_DatabaseLayer.Purchase.PR_InvoiceIncreaseType(tr, cn)

            Dim RowID As Int64


            For Each GridItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridItem.GetRow.Cells("RowID").Value, -1))

                ' On the first failure, the grid moves to the failing row and the jump to L0 skips
                ' Commit, leaving IsNoErr False. For example, with 5 rows selected and the third
                ' failing, TotalDeleted is 2, but nothing is committed and the error is shown.
                If Not Obj.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1))) Then
                    GridEX1.MoveTo(GridItem.GetRow)
                    GoTo L0
                End If



                ' Each deleted type also has its account tree entries for this category removed,
                ' inside the same transaction.
                Dim objAC_AccountTree_ForOtherParts As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                If Not objAC_AccountTree_ForOtherParts.Delete_(ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.PR_InvoiceIncreaseType, RowID) Then
                    GridEX1.MoveTo(GridItem.GetRow)
                    GoTo L0
                End If

                TotalDeleted += 1

                With ProgressBarItem1
                    .Value += 1
                End With
                ' Refresh and DoEvents let the progress bar repaint during the loop.
                Bar1.Refresh()
                My.Application.DoEvents()

            Next

            tr.Commit()
            IsNoErr = True
L0:


        Catch ex As Exception
            ' Exceptions also leave IsNoErr False; the message is stored for MsgErr.
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        ' Closed whether or not the transaction was committed.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If IsNoErr Then

            ' The grid reloads and a count message appears only after a commit that covered at
            ' least one row.
            If TotalDeleted > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & TotalDeleted.ToString & " رکورد حذف گردید ")

            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub

#End Region

 
#Region "Update_IsActive"

    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)

        ' Uses the same access code as editing.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(60005, True) Then
            Exit Sub
        End If


        Dim n As Integer = GridEX1.SelectedItems.Count
        If n = 0 Then
            Exit Sub
        End If

        Dim msg As String = ""

        If IsActive__ Then
            msg = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            msg = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If WelmeviaLibrary.Msg.Question(msg, "تغییر وضعیت فعال") = MsgBoxResult.No Then
            Exit Sub
        End If


        Dim IsNoErr As Boolean = False

        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim RecInserted As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = n
            .Minimum = 0
            .Value = 0
        End With


        Try
            cn.Open()

            Dim tr As SqlTransaction = cn.BeginTransaction
            ' Shared update helper on the same transaction. It is given the table name, each row's
            ' RowID and the new state.
            Dim Obj As New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr, cn)


            Dim RowID As Int64

            For Each GridItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridItem.GetRow.Cells("RowID").Value, -1))

                ' Follows the same all-or-nothing pattern as DeleteRecord: the first failed update
                ' jumps past Commit, and the count is shown only after a successful commit.
                If Obj.Update_IsActive("PR_InvoiceIncreaseType", RowID, IsActive__) Then
                    RecInserted += 1
                Else
                    GridEX1.MoveTo(GridItem.GetRow)
                    GoTo L0
                End If

                With ProgressBarItem1
                    .Value += 1
                End With
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            tr.Commit()
            IsNoErr = True
L0:


        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        If IsNoErr Then

            If RecInserted > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & RecInserted.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub

#End Region

    Private Sub LoadSettings()
        Try
            ' Restores the combo index that SaveSettings stored when the form last closed. An
            ' exception here also skips SetDatagridviewStyle, and all errors are ignored.
            cboIsActive_PR_InvoiceIncreaseType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_PR_InvoiceIncreaseType
            SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Saved on every close, so the next opening shows the same active-state filter; save
            ' errors are ignored.
            Settings_cboIsActive.Default.cboIsActive_PR_InvoiceIncreaseType = cboIsActive_PR_InvoiceIncreaseType.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()


    End Sub

#End Region


End Class
