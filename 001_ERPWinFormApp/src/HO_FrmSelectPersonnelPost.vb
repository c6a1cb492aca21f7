' Lists personnel-post records in a Janus grid, filtered by an active-state combo, a selected post
' and a search condition, and opens HO_FrmNewPersonnelPost to add, edit or view them. On load the
' form sets up the toolbar and post picker, does a first fill, then restores the saved combo
' index. Every later refill goes through Fill_Grid, which reads the combo, the picker's ReturnId
' and WhereCondition_, rebinds dt_ and rebuilds the report copy. Bulk delete and active-state
' changes handle every selected row in one SQL transaction. They refill the grid only after a
' commit that touched at least one row.
Imports ERP_Common
Imports WelmeviaLibrary

Public Class HO_FrmSelectPersonnelPost
    ''' <summary>
    ''' RowID of the row that was current before the last refill, so Fill_Grid can put the cursor
    ''' back on it; -1 means none.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Latest result of Select_All_, bound to the grid and copied for the report and chart tables.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Post preselected in the picker; set it before the form loads, because
    ''' Set_ucf_Properties_ucfHO_Post reads it only during load.
    ''' </summary>
    Public HO_Post_ID_ As Long = -1

    ''' <summary>
    ''' Read once in FormLoadEvents; changing it after load has no effect.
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
    ''' Extra condition text handed to Select_All_. FormLoadEvents overwrites it, so a value
    ''' assigned before load is lost, and assigning it later does not refill the grid by itself.
    ''' </summary>
    Private WhereCondition_ As String = ""
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first closes an open search panel and closes the form only when the panel
                ' is already hidden.
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False

                Else
                    Me.Close()
                End If
            Case Keys.Insert
                ' Each shortcut acts only while the matching toolbar button is visible, so hiding
                ' a button also disables its key.
                If UcGridToolBar1.btnNew_Visible = True Then
                    UcGridToolBar1_Add_Click()
                End If
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If
        End Select

    End Sub

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_HO_PersonnelPost.SelectedIndexChanged
        ' The combo index is passed straight to Select_All_ as the active-state filter, so any
        ' change refills the grid.
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        'Home & End
        Select Case e.KeyCode
            ' The guards keep MoveFirst and MoveLast from running on an empty grid.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click opens the edit form, so it goes through the same access check and
        ' current-row guards as F2.
        UcGridToolBar1_Edit_Click()
    End Sub

#Region " UcGridToolBar1 "
    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        Me.ShowNewForm()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Me.DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        Me.ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Me.ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel; BringToFront keeps it above the grid when shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region " ucWhere "
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' ucWhere1 is the docked search; its condition replaces the previous one rather than
        ' adding to it.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' Unlike ucWhere1, the floating panel hides itself once its search has been applied.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region " BtnActions "
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled while every row index is added to the selection and
            ' re-enabled in Finally. Any exception stops the loop and is swallowed, leaving a
            ' partial selection.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        ' Both buttons share Update_IsActive; True marks the selected rows active, False marks
        ' them inactive.
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
#End Region

    Private Sub FormLoadEvents()
        '--------------------------------------------------------------------------
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        '--------------------------------------------------------------------------
        With UcGridToolBar1
            ' The toolbar key combines the form name with the current user's RowID, giving each
            ' user separate toolbar state, while the report key uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        '--------------------------------------------------------------------------
        Set_ucf_Properties_ucfHO_Post()
        '--------------------------------------------------------------------------
        WhereCondition_ = "and (1=0)"
        ' The condition set just before is always false, so this first fill, made before the
        ' search controls and settings are loaded, cannot match rows; it still binds the grid and
        ' runs SetFastReportDataTable on the returned table.
        Fill_Grid()
        ' Reset to always true before LoadSettings, because restoring the combo index can raise
        ' SelectedIndexChanged, and that refill must show all rows for the restored filter.
        WhereCondition_ = "and (1=1)"
        '--------------------------------------------------------------------------
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        '--------------------------------------------------------------------------
        SetUserAccess()
        '--------------------------------------------------------------------------
        LoadSettings()
        '--------------------------------------------------------------------------

    End Sub

#Region " ucf "

    Private Sub Set_ucf_Properties_ucfHO_Post()
        With ucfHO_Post
            .ConnectionString = PublicVariables.CnString
            '------------------------------------------------------
            Dim WhereClause_as_String As String = ""
            ' Limits the post picker to posts of the current company; the picker's choice is later
            ' read back through ReturnId as a grid filter and as the default post for new records.
            WhereClause_as_String += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = WhereClause_as_String
            '------------------------------------------------------
            .ID = HO_Post_ID_
        End With
    End Sub

#End Region

#Region " CRUD Grid "
    Sub Fill_Grid()
        ' Capture the current RowID before DataSource is replaced, since the grid's rows are
        ' rebuilt from the new table.
        Set_current_RowID()
        Dim d_ As New ERP_DatabaseLayer.HumanAndOrganization.HO_PersonnelPost
        dt_ = d_.Select_All_(cboIsActive_HO_PersonnelPost.SelectedIndex, ucfHO_Post.ReturnId, WhereCondition_)
        '------------------------------------------------------------------------------------
        GridEX1.DataSource = dt_
        ' Find then searches the RowID column for current_RowID, so the cursor returns to the
        ' previously current record if it is still in the result.
        SetFastReportDataTable()
        '------------------------------------------------------------------------------------
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
        '------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Leaves current_RowID at -1 when there is no current row or its index is negative; a
    ''' non-numeric RowID cell also yields -1 through GetNumericValue's default.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        '------------------------------------------------------------------------------------
        current_RowID = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing key and audit columns for the report does not remove them
        ' from the grid's table. DataColumnCollection.Remove throws when a named column is absent,
        ' so Select_All_ must return every column named here.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("HO_Post_ID")
            .Remove("GN_Person_GN_Fix_PersonType_ID")

            .Item("Personnel_Code").Caption = "کد پرسنلی"
            .Item("GN_Person_ID_C").Caption = "کد شخص"
            .Item("GN_Person_ID_N").Caption = "نام شخص"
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
        ' The same trimmed, captioned table feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub

    Private Sub ShowNewForm()
        ' Returns without opening the form when IsAccess denies this permission code.
        If ERP_DatabaseLayer.General.Functions.IsAccess(71004, True) = False Then Exit Sub
        Dim c As New HO_FrmNewPersonnelPost
        With c
            .CalledForm_ = Me
            ' A new record starts with the post currently chosen in the picker.
            .HO_Post_ID_ = ucfHO_Post.ReturnId
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        ' Edit and view open the same form and differ only in FormMode_; only edit is gated by an
        ' access check here.
        If ERP_DatabaseLayer.General.Functions.IsAccess(72004, True) = False Then Exit Sub
        '------------------------------------------
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        '------------------------------------------
        Dim c As New HO_FrmNewPersonnelPost
        With c
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EDIT_MODE
            ' The record is identified by the current row's RowID; a missing or non-numeric value
            ' becomes -1.
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        '------------------------------------------
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        '------------------------------------------
        Dim c As New HO_FrmNewPersonnelPost
        With c
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.VIEW_MODE
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(73004, True) = False Then Exit Sub
        '------------------------------------------
        Dim Row_N As Integer = GridEX1.SelectedItems.Count
        ' Works on the selected rows, not the current row, so nothing happens when no row is
        ' selected, even if the cursor is on one.
        If Row_N = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        '------------------------------------------
        Dim Res_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        ' One connection and one transaction cover every selected row, so a partial run is never
        ' committed.
        Dim Cn1 As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim N_of_Del As Integer = 0
        '------------------------------------------
        With ProgressBarItem1
            .Visible = True
            ' The bar advances one step per selected row.
            .Maximum = Row_N
            .Minimum = 0
            .Value = 0
        End With
        '------------------------------------------   
        Try
            Cn1.Open()
            Dim tr_ As SqlClient.SqlTransaction = Cn1.BeginTransaction
            Dim c_HO_PersonnelPost As New ERP_DatabaseLayer.HumanAndOrganization.HO_PersonnelPost(tr_, Cn1)
            For Each GridEXSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                ' Example: with five rows selected and Delete_ returning False for the third, the
                ' grid moves to the third row and Exit Try skips Commit. Res_ stays False, so Err_
                ' is shown instead of a count, and the two earlier deletes are never committed.
                Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEXSelectedItem.GetRow.Cells("RowID").Value, -1)
                '----------------------------------------------
                If c_HO_PersonnelPost.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) = True Then
                    N_of_Del += 1
                Else
                    GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                    Exit Try
                End If
                '-----------------------------------------------------
                ProgressBarItem1.Value += 1
                ' Refresh and DoEvents repaint the progress bar during the loop, which runs on the
                ' UI thread.
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            tr_.Commit()
            Res_ = True
            '------------------------------------------   
        Catch ex As Exception
            ' Any exception leaves Res_ False; its message is shown here, and Err_ is shown below
            ' instead of the count.
            PublicVariables.Err_.ErrDesc = ex.Message
            Exit Try
        Finally
        End Try
        ' Closed after the Try rather than in Finally; the state check covers success, a failed
        ' row and an exception alike.
        If Cn1.State = ConnectionState.Open Then Cn1.Close()
        If Res_ = True Then
            If N_of_Del > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & N_of_Del.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        ' Uses the same permission code as ShowEditForm.
        If ERP_DatabaseLayer.General.Functions.IsAccess(72004, True) = False Then Exit Sub
        '------------------------------------------
        Dim Row_N As Integer = GridEX1.SelectedItems.Count
        If Row_N = 0 Then Exit Sub
        Dim msg_ As String = ""
        If IsActive__ = True Then
            msg_ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            msg_ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If Msg.Question(msg_, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub
        '------------------------------------------
        Dim Res_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn1 As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim N_of_Del As Integer = 0
        '------------------------------------------
        With ProgressBarItem1
            .Visible = True
            .Maximum = Row_N
            .Minimum = 0
            .Value = 0
        End With
        '------------------------------------------     
        Try
            Cn1.Open()
            Dim tr_ As SqlClient.SqlTransaction = Cn1.BeginTransaction
            ' SharedSQL receives the table name, so active-state changes go through a generic
            ' update rather than the HO_PersonnelPost class used for deletes.
            Dim c_SharedSQL As New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr_, Cn1)
            For Each GridEXSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEXSelectedItem.GetRow.Cells("RowID").Value, -1)
                '---------------------------------- 
                If c_SharedSQL.Update_IsActive("HO_PersonnelPost", RowID, IsActive__) = True Then
                    ' Despite its name, N_of_Del here counts rows whose active state was updated.
                    N_of_Del += 1
                Else
                    GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                    ' Same failure handling as DeleteRecord: stop at the first failed row, point
                    ' the grid at it, skip the commit and show Err_.
                    Exit Try
                End If
                '-----------------------------------------------------
                ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            tr_.Commit()
            Res_ = True
            '------------------------------------------   
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            Exit Try
        Finally
        End Try
        If Cn1.State = ConnectionState.Open Then Cn1.Close()
        If Res_ = True Then
            If N_of_Del > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & N_of_Del.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region

#Region " Settings "
    Private Sub LoadSettings()
        Try
            ' Restores the filter saved by SaveSettings. Any failure, such as an out-of-range
            ' index, is silently ignored and skips the rest of this Try, including the grid
            ' styling.
            cboIsActive_HO_PersonnelPost.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_HO_PersonnelPost
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Runs on FormClosed, so the filter chosen in this session becomes the default on the
            ' next load; errors are swallowed.
            Settings_cboIsActive.Default.cboIsActive_HO_PersonnelPost = cboIsActive_HO_PersonnelPost.SelectedIndex
            Settings_cboIsActive.Default.Save()

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
