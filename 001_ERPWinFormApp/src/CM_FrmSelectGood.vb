' Shows the current company's goods in a grid for browsing and bulk maintenance. The category
' picker, the active-status combo and two search panels feed filters into Fill_Grid, which reloads
' the table through CM_Good.Select_All and keeps the current row where it can. Toolbar buttons,
' shortcut keys and double-click open CM_FrmNewGood to add, edit or view a good. Delete and
' activate/deactivate run over every selected row inside one SQL transaction that is committed
' only when all rows succeed. Form load must run in a fixed order, and the active-status combo
' index is saved on close and restored at the next load.
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class CM_FrmSelectGood

    ''' <summary>
    ''' RowID of the grid's current row, captured before a reload so that Fill_Grid can return to
    ''' it; -1 means no row was current.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Last table returned by Select_All. It is bound to the grid, and report columns are trimmed
    ''' on a copy, so the grid keeps all of its columns.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Category preselected in the category picker at load. The caller sets it before showing the
    ''' form; the default is -1.
    ''' </summary>
    Public CM_GoodCategory_ID_ As Long = -1

    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Read only during load, so it must be set before the form is shown; True maximizes the
    ''' window.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String = ""
    ''' <summary>
    ''' Extra SQL text appended to the Select_All filter. It starts with "and" so it can follow
    ''' existing conditions, and both search panels overwrite it before refilling.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region "Form Load & Closing"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

#End Region

#Region "Key Down"

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the floating search panel; only a press while that panel is
                ' hidden closes the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                ' Shortcut keys act only when the matching toolbar button is visible, so they
                ' offer no more than the toolbar does.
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

#Region "cboIsActive_CM_Good"

    ''' <summary>
    ''' Any change of the active filter reloads the grid, including the change that LoadSettings
    ''' makes at load.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_CM_Good.SelectedIndexChanged
        Fill_Grid()
    End Sub

#End Region

#Region "GridEX1"

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' These guards keep the grid from moving when it has no rows.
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
        ' Double-click goes through the edit path, so the edit permission check still applies.
        UcGridToolBar1_Edit_Click()
    End Sub

#End Region

#Region "UcGridToolBar1"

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
        ' Toggles the overlay search panel and raises it above the grid so it is not hidden.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhere1"

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' This docked panel refills the grid but stays visible, unlike ucWhere2, which hides
        ' itself after a search.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

#End Region

#Region "ucWhere2"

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

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled while the loop runs and re-enabled in Finally, even if adding
            ' a row index throws; such errors are ignored.
            btnSelectAll.Enabled = False

            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next

        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

#End Region

#Region "btnUpdate_IsActive_1"

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub

#End Region

#Region "btnUpdate_IsActive_2"

    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub

#End Region

#Region "FormLoadEvents"

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' Appending the user's RowID gives the toolbar a name that differs per user for this
            ' form, while the report name stays per form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString              'add RowID of current user
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' The picker must be configured before the first Fill_Grid, because that call reads the
        ' picker's ReturnId.
        Set_ucf_Properties_ucfCM_GoodCategory()

        ' This predicate is false for every row, so the first fill binds the columns without
        ' loading any data.
        WhereCondition_ = "and (1=0)"
        Fill_Grid()

        ' From here on the default extra filter is always true, so a fill without a search shows
        ' every row the other filters allow.
        WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        ' LoadSettings stays last because restoring the combo index fires SelectedIndexChanged and
        ' so runs Fill_Grid with the real filter. If the saved index equals the current one, no
        ' event fires and the grid stays empty until a search or a filter change.
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        Dim strWhereClause As String
        With ucfCM_GoodCategory
            .ConnectionString = PublicVariables.CnString

            strWhereClause = ""
            ' Limits the picker to categories of the current company.
            strWhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.NewLine
            .WhereClause = strWhereClause

            ' An ID of -1 leaves the picker with no preset category.
            .ID = Me.CM_GoodCategory_ID_
        End With
    End Sub

    Public Sub Fill_Grid()
        ' The current RowID is captured before the data source is replaced, because rebinding
        ' loses the current row.
        Set_current_RowID()

        Dim Obj As New ERP_DatabaseLayer.CommodityManagement.CM_Good
        ' The two BolThreeState.All arguments leave those filters open. The combo index is cast
        ' straight to Enums.IsActive, so the combo items must follow that enum's order.
        dt_ = Obj.Select_All(ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه, CLng(Me.ucfCM_GoodCategory.ReturnId) _
                     , Enums.BolThreeState.All _
                     , Enums.BolThreeState.All _
                     , CType(cboIsActive_CM_Good.SelectedIndex, Enums.IsActive) _
                     , Me.WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Example: if the row with RowID 42 was current, Find moves to RowID 42 again after the
        ' reload. If that row is gone, or no row was current (-1), no match is found.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)    'restore current record
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        'set current RowID
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns does not change the table bound to the grid.
        Dim dt_temp_fastreport As DataTable = dt_.Copy

        With dt_temp_fastreport.Columns
            ' Each named column must exist in the Select_All result. A missing column makes Remove
            ' throw or Item return Nothing, and either way this method fails.
            .Remove("RowID")

            .Remove("GN_Company_ID")

            .Remove("CM_GoodCategory_ID")

            .Remove("CM_MeasureUnit_ID_Main")

            .Remove("CM_MeasureUnit_ID_Default")

            .Remove("CM_Fix_GoodType1_ID")

            ' The remaining columns get display captions for the report and chart tools.
            .Item("RowName").Caption = "نام کالا"

            .Item("RowNameEN").Caption = "نام لاتین کالا"

            .Item("RowNameAlias").Caption = "نام اختصاری کالا"

            .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"

            .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"

            .Item("CM_MeasureUnit_ID_Main_N").Caption = "نام واحد اندازه گیری اصلی کالا"

            .Item("CM_MeasureUnit_ID_Default_N").Caption = "نام واحد اندازه گیری پیش فرض کالا"

            .Item("CM_Fix_GoodType1_ID_N").Caption = "نوع کالا"

            .Item("CanPurchase").Caption = "قابل خرید"

            .Item("CanSale").Caption = "قابل فروش"

            .Item("IsActive").Caption = "فعال"

            .Item("RowDesc").Caption = "توضیحات"

            .Remove("InsertedBy")                                            'user nistam
            .Remove("UpdatedBy")                                            'user nistam

            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"

            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"

            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"

            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"

            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"

            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"

            .Item("RowUpdateVersion").Caption = "نسخه رکورد"

            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"

            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

            .Remove("UniqueIdentifierValue")                          'In nistam
        End With

        ' The same reduced table feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt_temp_fastreport
        UcGridToolBar1.DataTableChart = dt_temp_fastreport
    End Sub

#End Region

#Region "Editing Functions"

    Private Sub ShowNewForm()
        If Not Functions.IsAccess(67006, True) Then Exit Sub

        With New CM_FrmNewGood
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        If Not Functions.IsAccess(68006, True) Then Exit Sub

        ' Needs a real current data row; a negative RowIndex means the current row is not a data
        ' row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New CM_FrmNewGood
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.EditRecord
            ' A non-numeric RowID gives -1.
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' Unlike edit, viewing checks no permission code; it uses the same row guards.
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New CM_FrmNewGood
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ViewRecord
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If Not Functions.IsAccess(69006, True) Then Exit Sub

        Dim count_selectedItems As Integer = GridEX1.SelectedItems.Count
        If count_selectedItems = 0 Then Exit Sub

        ' Stops here if the user answers No.
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim b_result As Boolean = False
        ' Cleared so that when a delete fails without an exception, MsgErr shows only errors
        ' raised during this run.
        PublicVariables.Err_.ClearErr()

        Dim cn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim countDeleted As Integer = 0
        Dim ex_ As Exception = Nothing

        With ProgressBarItem1
            .Visible = True
            ' Progress runs from 0 to the number of selected rows and advances one step per
            ' successful delete.
            .Maximum = count_selectedItems
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            ' Every delete uses this one connection and transaction, so the deletes are committed
            ' together or not at all.
            Dim transaction As System.Data.SqlClient.SqlTransaction = cn.BeginTransaction()

            Dim obj As New ERP_DatabaseLayer.CommodityManagement.CM_Good(transaction, cn)

            Dim selectedItem As Janus.Windows.GridEX.GridEXSelectedItem
            For Each selectedItem In GridEX1.SelectedItems
                Dim rowID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectedItem.GetRow.Cells("RowID").Value, -1)

                ' On the first failed delete, the grid moves to that row and control jumps past
                ' Commit. Example: with five rows selected and the third failing, countDeleted is
                ' 2, nothing is committed, and the recorded error is shown.
                If obj.Delete_(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(rowID_, -1))) Then
                    countDeleted += 1
                Else
                    GridEX1.MoveTo(selectedItem.GetRow)
                    GoTo jump_
                End If

                ' DoEvents lets the progress bar repaint while the loop runs.
                ProgressBarItem1.Value += 1 : Bar1.Refresh() : My.Application.DoEvents()
            Next

            transaction.Commit()
            b_result = True

        Catch ex As Exception
            ex_ = ex
        End Try

' Reached after a commit, a failed delete, or an exception. In the last two cases b_result stays
' False and the error is shown.
jump_:  If cn.State = ConnectionState.Open Then cn.Close()

        ' The refill and the count message follow only a committed run with at least one deleted
        ' row; the refill also restores the current row.
        If b_result Then
            If countDeleted > 0 Then
                Fill_Grid()

                Msg.Info("تعداد " & countDeleted.ToString & " رکورد حذف گردید ")
            End If
        ElseIf ex_ IsNot Nothing Then
            MsgBox(ex_.Message, MsgBoxStyle.Critical)
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

#End Region

#Region "Update_IsActive"

    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        ' Uses the same permission code as editing.
        If Not Functions.IsAccess(68006, True) Then Exit Sub

        Dim count_selectedItems As Integer = GridEX1.SelectedItems.Count
        If count_selectedItems = 0 Then Exit Sub

        Dim msgText As String = ""
        If IsActive__ Then
            msgText = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            msgText = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If Msg.Question(msgText, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim b_result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim countUpdate As Integer = 0
        Dim ex_ As Exception = Nothing

        With ProgressBarItem1
            .Visible = True
            .Maximum = count_selectedItems
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            Dim transaction As System.Data.SqlClient.SqlTransaction = cn.BeginTransaction()

            Dim sql As New ERP_DatabaseLayer.SharedSQL.SharedSQL(transaction, cn)

            Dim selectedItem As Janus.Windows.GridEX.GridEXSelectedItem
            For Each selectedItem In GridEX1.SelectedItems
                Dim rowID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectedItem.GetRow.Cells("RowID").Value, -1)

                ' Sets each selected row's status through the shared update on table CM_Good. The
                ' first failure moves the grid to that row and skips Commit, as in DeleteRecord.
                If sql.Update_IsActive("CM_Good", rowID_, IsActive__) Then
                    countUpdate += 1
                Else
                    GridEX1.MoveTo(selectedItem.GetRow)
                    GoTo jump_
                End If

                ProgressBarItem1.Value += 1 : Bar1.Refresh() : My.Application.DoEvents()
            Next

            transaction.Commit()
            b_result = True

        Catch ex As Exception
            ex_ = ex
        End Try

jump_:  If cn.State = ConnectionState.Open Then cn.Close()

        If b_result Then
            ' After a commit, the grid is refilled so the changed status is shown under the
            ' current active filter.
            If countUpdate > 0 Then
                Fill_Grid()

                Msg.Info("تعداد " & countUpdate.ToString & " رکورد بروزرسانی گردید ")
            End If
        ElseIf ex_ IsNot Nothing Then
            MsgBox(ex_.Message, MsgBoxStyle.Critical)
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

#End Region

#Region "LoadSettings , SaveSettings , SetUserAccess"

    Private Sub LoadSettings()
        Try
            ' Setting the index raises SelectedIndexChanged, which calls Fill_Grid. Any exception
            ' here, such as one from an out-of-range saved index, is ignored.
            Me.cboIsActive_CM_Good.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_CM_Good

            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Stores the combo index so the next load restores the same active filter; save errors
            ' are ignored.
            Settings_cboIsActive.Default.cboIsActive_CM_Good = Me.cboIsActive_CM_Good.SelectedIndex

            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region
End Class
