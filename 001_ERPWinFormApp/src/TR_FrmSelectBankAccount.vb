' Lists bank accounts in a Janus grid and lets the user search, add, edit, view, batch-delete and
' batch-assign account trees to them. The grid is filled from TR_BankAccount.Select_All using the
' active-state combo index and a where clause kept in WhereCondition_. Fill_Grid is the hub: the
' combo, both search controls and a successful delete all call it, and it reselects the previously
' current row. Each reload also hands a trimmed, captioned copy of the data to the toolbar for
' reports and charts. The combo selection is restored from settings at load and saved again on
' close.
Imports Janus.Windows.GridEX
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.General.Functions

Public Class TR_FrmSelectBankAccount

#Region " Properties Area - Begin "
    ''' <summary>
    ''' RowID of the row that was current before the last reload; -1 means no row, so the lookup in
    ''' Fill_Grid finds nothing.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Holds the last result of Select_All, shared by the grid and SetFastReportDataTable.
    ''' </summary>
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Where-clause fragment appended by the data layer. Fill_Grid reads it, and both search
    ''' controls replace it.
    ''' </summary>
    Private WhereCondition_ As String

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

#End Region

#Region " Properties Area - End "

#Region " Form Area - Begin "

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                ' Escape works in two steps: the first press hides an open search panel, and the
                ' next one closes the form.
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                ' Keyboard shortcuts run a toolbar action only when its button is visible.
                If UcGridToolBar1.btnNew_Visible = True Then UcGridToolBar1_Add_Click()

            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then UcGridToolBar1_Edit_Click()

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()


        End Select
    End Sub

#End Region

#Region " cbo Area - Begin "

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_TR_BankAccount.SelectedIndexChanged
        Fill_Grid()
    End Sub

#End Region

#Region " Grid Area - Begin "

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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click opens the edit form, so the edit access check still applies.
        UcGridToolBar1_Edit_Click()
    End Sub

#End Region

#Region " ucToolBar Area - Begin "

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
        ' Toggles the floating search panel, which Escape and its own close button also hide.
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub

#End Region

#Region " ucWhere Area - Begin "

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        ' The floating panel hides itself after a search, while ucWhere1 stays on the form.
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region " BarItem Area - Begin "

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled during the loop to stop a second click from starting it
            ' again. Any exception from selecting rows is swallowed, and the finally block
            ' re-enables it.
            btnSelectAll.Enabled = False
            Dim i As Integer
            For i = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try

    End Sub

    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        ' Runs only if IsAccess allows code 14001, the grid has rows and something is selected.
        If IsAccess(14001, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New AC_FrmBatchUpdateAccountTree_ForOtherParts
            ' Tells the batch form to work on the bank-account category and passes this form as
            ' its caller.
            .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.TR_BankAccount_ID
            .CalledForm_ = Me
            .ShowDialog()
        End With
    End Sub

#End Region

#Region " SubProcedures & Functions Area - Begin "

    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The toolbar key joins the form name with the current user's RowID, so two users get
            ' different keys. The report name uses the form name only.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' Starting clause that matches every row, written in the leading-"and" form the search
        ' controls also supply.
        WhereCondition_ = "and (1=1)"

        ' The grid is filled before LoadSettings. If the restored combo index differs,
        ' SelectedIndexChanged fills it a second time.
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Sub Fill_Grid()
        ' Captures the current RowID before DataSource is replaced, because rebinding loses the
        ' selection.
        Set_current_RowID()
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankAccount
        ' The combo's SelectedIndex is passed directly as the active-state filter, together with
        ' the search clause.
        dt_ = obj.Select_All(cboIsActive_TR_BankAccount.SelectedIndex, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Searches the RowID column for the remembered id, so the cursor returns to the same
        ' record if it is still in the result.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A missing or non-numeric cell value becomes -1.
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns does not change dt_, which is the grid's data
        ' source.
        Dim dtClone As DataTable = dt_.Copy()

        With dtClone.Columns
            ' Every named column must exist in the Select_All result. DataColumnCollection.Remove
            ' throws for an unknown name, and Item returns Nothing, which makes the Caption
            ' assignment fail.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_Fix_RemainedType_ID")

            .Item("RowCode").Caption = "شماره حساب"
            .Item("RowName").Caption = "نام حساب"
            .Item("RemainedTot").Caption = "مانده اول دوره"
            .Item("AC_Fix_RemainedType_ID_N").Caption = "نوع مانده اول دوره"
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

        ' The same trimmed copy feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dtClone
        UcGridToolBar1.DataTableChart = dtClone
    End Sub

    Private Sub ShowNewForm()
        If IsAccess(11001, True) = False Then Exit Sub

        ' No FormMode_ is set, so the form opens in its default mode. CalledFormName_ lets it
        ' identify this caller.
        With New TR_FrmNewBankAccount
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        If IsAccess(12001, True) = False Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        With New TR_FrmNewBankAccount
            .CalledFormName_ = Me.Name
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            ' The edit form gets the current row's RowID, or -1 if the cell is not numeric.
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' View requires only a current row; unlike edit, it has no IsAccess check.
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        With New TR_FrmNewBankAccount
            .CalledFormName_ = Me.Name
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If IsAccess(13001, True) = False Then Exit Sub
        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub
        ' Stops when the user answers No to the confirmation dialog.
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim DeletedRowCount As Integer = 0
        Dim IsError_ As Boolean = False
        cn.Open()
        ' All deletions share one transaction, so the whole batch is either committed or rolled
        ' back together.
        Dim tr As SqlTransaction = cn.BeginTransaction
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankAccount(tr, cn)
        With ProgressBarItem1
            .Visible = True
            ' The progress bar counts from 0 up to the number of selected rows, one step per
            ' record fully processed.
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            For Each gridRow As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gridRow.GetRow.Cells("RowID").Value, -1))
                ' Deletes the bank account first. On failure, the grid moves to the failing row
                ' and the loop stops, which leads to a rollback.
                If obj.Delete_(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1))) = True Then
                    DeletedRowCount += 1
                Else
                    IsError_ = True
                    GridEX1.MoveTo(gridRow.GetRow)
                    Exit For
                End If
                With New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                    ' Also removes the account-tree entry linked to this bank account under its
                    ' category. A failure here rolls back this row's account delete and all
                    ' earlier ones.
                    If .Delete_(ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.TR_BankAccount_ID, RowID) = False Then
                        IsError_ = True
                        GridEX1.MoveTo(gridRow.GetRow)
                        Exit For
                    End If
                End With
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Repaints the bar and processes pending messages so progress shows during a long
                ' batch.
                My.Application.DoEvents()
            Next
        Catch ex As Exception
            IsError_ = True
            ' Any exception is shown to the user and marks the batch for rollback instead of
            ' propagating.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If IsError_ = False Then
                ' Commits only when every selected row succeeded, and reloads the grid and reports
                ' the count only if at least one row was deleted.
                tr.Commit()
                If DeletedRowCount > 0 Then
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & DeletedRowCount.ToString & " رکورد حذف گردید ")
                End If
            Else
                tr.Rollback()
            End If
            ' The connection is closed whether the batch was committed or rolled back.
            cn.Close()
            cn = Nothing
            tr = Nothing
            obj = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            ' Setting SelectedIndex raises SelectedIndexChanged and reloads the grid when the
            ' value changes. Exceptions, such as a saved index out of range, are ignored so the
            ' form still opens.
            cboIsActive_TR_BankAccount.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_TR_BankAccount
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Persists the combo choice on close so LoadSettings can restore it next time. Save
            ' errors are ignored.
            Settings_cboIsActive.Default.cboIsActive_TR_BankAccount = cboIsActive_TR_BankAccount.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region

#End Region

End Class
