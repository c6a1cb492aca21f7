' Lists measure units in a Janus grid, filtered by the measure group picked in ucfCM_MeasureGroup,
' by the active-status combo and by a where-condition string, and opens CM_FrmNewMeasureUnit to
' add, edit or view a single row. On load, FormLoadEvents sets up the toolbar and the group
' picker, fills the grid once, and then restores the saved status filter. Fill_Grid is the shared
' refresh path: it remembers the current RowID, reloads dt_, rebuilds the report table and
' re-finds that row. The status combo, both where controls and the bulk operations all call it.
' Bulk delete and bulk active/inactive changes loop over the selected grid rows inside one SQL
' transaction.
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX

Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class CM_FrmSelectMeasureUnit
    ''' <summary>
    ''' RowID of the grid's current row, captured just before each reload so Fill_Grid can move back
    ''' to it afterwards; -1 means there was no usable current row.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest result of Select_All; it is the grid's data source and the source copied for the
    ''' report and chart tables.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Set by the caller before the form loads; it only seeds the group picker's ID in
    ''' Set_ucf_Properties_ucfCM_MeasureGroup, so changing it after load has no effect.
    ''' </summary>
    Public CM_MeasureGroup_ID_ As Int64 = -1

    ''' <summary>
    ''' Read once in FormLoadEvents, so it must be set before Show to take effect.
    ''' </summary>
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
    ''' Extra filter text passed to Select_All on every refill; it is set to "and (1=1)" on load and
    ''' replaced by whichever where control last ran a search.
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

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides the floating search panel if it is open and closes the form only on a
    ''' second press; Insert, F2 and F3 act only while the matching toolbar button is visible, so
    ''' hiding a button also disables its shortcut.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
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
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_CM_MeasureUnit.SelectedIndexChanged
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Home and End are guarded by RowCount so an empty grid is never asked to move.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home

                If Me.GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If

            Case Keys.End

                If Me.GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' A double-click goes through the edit path, so the edit permission check still applies.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As RowActionEventArgs) Handles GridEX1.RowDoubleClick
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
        ' Toggles the floating search panel and raises it above the grid so it is not hidden
        ' behind it.
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' ucWhere1 stays on screen after a search, unlike ucWhere2 below, which hides itself once its
    ''' condition is applied.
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
    ''' <summary>
    ''' Adds every row index to SelectedItems so the bulk delete and status buttons act on all rows.
    ''' The button stays disabled during the loop, any exception is swallowed, and Finally always
    ''' re-enables the button.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            Dim i As Int32
            For i = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Button 1 marks the selected rows active and button 2 marks them inactive, both through
    ''' Update_IsActive.
    ''' </summary>
    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub

#Region "Form Special Method"
    ''' <summary>
    ''' Order matters here. The group picker must be configured before the first Fill_Grid because
    ''' Fill_Grid reads its ReturnId, and LoadSettings runs last, so restoring the saved status
    ''' index can trigger a second refill through SelectedIndexChanged.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The toolbar's unique name combines the form name with the current user's RowID, so
            ' each user gets a separate key.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        Set_ucf_Properties_ucfCM_MeasureGroup()

        ' A condition that is always true, so the first fill is limited only by group and status.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()

        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Restricts the picker to measure groups of the current company and preselects the group the
    ''' caller passed in.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureGroup()
        With ucfCM_MeasureGroup
            .ConnectionString = PublicVariables.CnString

            Dim Strwhere As String = ""
            Strwhere &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = Strwhere

            .ID = CM_MeasureGroup_ID_
        End With
    End Sub
#End Region

    ''' <summary>
    ''' For example, if the current row has RowID 42, the row is reloaded and Find moves the cursor
    ''' back to RowID 42. If that row is gone, or current_RowID is -1, no match is found.
    ''' SelectedIndex is cast directly to Enums.IsActive, so the combo's item order must match that
    ''' enum's values.
    ''' </summary>
    Sub Fill_Grid()
        Set_current_RowID()

        Dim obj_Table As New CommodityManagement.CM_MeasureUnit
        dt_ = obj_Table.Select_All(CLng(ucfCM_MeasureGroup.ReturnId), CType(cboIsActive_CM_MeasureUnit.SelectedIndex, Enums.IsActive), WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub

        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID cell falls back to -1 through GetNumericValue.
        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing key and audit columns for reports does not change the
        ' table the grid is bound to. Every Remove and Item call names a fixed column, so this
        ' fails if Select_All stops returning any of them.
        Dim dt_FastReport As DataTable = dt_.Copy()
        With dt_FastReport.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")

            .Remove("CM_MeasureGroup_ID")

            .Item("RowName").Caption = "نام واحد اندازه گیری"
            .Item("CM_MeasureGroup_ID_N").Caption = "نام گروه اندازه گیری"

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

        ' The report and the chart share the same trimmed table with Persian captions.
        UcGridToolBar1.DataTableFastReport = dt_FastReport
        UcGridToolBar1.DataTableChart = dt_FastReport
    End Sub

#Region "Form CURD Methods---------------------------------------------------------------"
    Private Sub ShowNewForm()

        ' Permission 67002 gates adding; the new form opens non-modally and receives the group
        ' currently chosen in the picker.
        If ERP_DatabaseLayer.General.Functions.IsAccess(67002, True) = False Then Exit Sub

        Dim obj_Form As New CM_FrmNewMeasureUnit
        With obj_Form
            .CalledForm_ = Me

            .CM_MeasureGroup_ID_ = CLng(ucfCM_MeasureGroup.ReturnId)

            .Show()
        End With
    End Sub
    Private Sub ShowEditForm()

        ' Edit checks permission 68002 first and then requires a real current row; the child form
        ' receives this form and the row's RowID.
        If ERP_DatabaseLayer.General.Functions.IsAccess(68002, True) = False Then Exit Sub

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If GridEX1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim obj_Form As New CM_FrmNewMeasureUnit
        With obj_Form
            .CalledForm_ = Me

            .FormMode_ = Enums.FrmNewEditModes.Edit

            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)

            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        ' View opens the same child form in View mode without any permission check, after the same
        ' current-row guards.
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If GridEX1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim obj_Form As New CM_FrmNewMeasureUnit
        With obj_Form
            .CalledForm_ = Me

            .FormMode_ = Enums.FrmNewEditModes.View

            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)

            .Show()
        End With
    End Sub
    ''' <summary>
    ''' All deletes share one transaction. For example, with 5 rows selected and the 3rd failing,
    ''' the grid moves to that row, control jumps to ExitPoint with Record_Affects at 2, Commit is
    ''' never reached and Success stays false, so the error message is shown and the grid is not
    ''' refilled.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(69002, True) = False Then Exit Sub

        Dim Count_Selected As Integer = GridEX1.SelectedItems.Count
        If Count_Selected = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim Success As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Record_Affects As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = Count_Selected
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim Tr As SqlTransaction = cn.BeginTransaction
            Dim obj_Table As New CommodityManagement.CM_MeasureUnit(Tr, cn)
            Dim gridItem As GridEXSelectedItem
            Dim RowID As Int64

            For Each gridItem In GridEX1.SelectedItems
                RowID = CType(GetNumericValue(gridItem.GetRow.Cells("RowID").Value, -1), Int64)
                ' The RowID of -1 from an unreadable cell is passed to Delete_ unchanged.
                If obj_Table.Delete_(GetNumericValue(RowID, -1)) = True Then
                    Record_Affects += 1
                Else
                    GridEX1.MoveTo(gridItem.GetRow)
                    GoTo ExitPoint
                End If
                ' The progress bar is advanced and the UI is pumped with DoEvents so it repaints
                ' during a long loop on the UI thread.
                ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            Tr.Commit()

            Success = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            GoTo ExitPoint
        End Try
ExitPoint:
        ' The connection is closed on every path, including an early jump from a failed row or an
        ' exception, before the outcome is reported.
        If cn.State = ConnectionState.Open Then cn.Close()

        If Success = True Then
            ' The grid is refilled and a count message shown only after a commit that affected at
            ' least one row.
            If Record_Affects > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & Record_Affects.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' Follows the same transaction, progress and ExitPoint pattern as DeleteRecord, but calls
    ''' SharedSQL.Update_IsActive on table CM_MeasureUnit. It is gated by the same permission code
    ''' as editing, 68002.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        If ERP_DatabaseLayer.General.Functions.IsAccess(68002, True) = False Then Exit Sub

        Dim Count_Selected As Integer = GridEX1.SelectedItems.Count
        If Count_Selected = 0 Then Exit Sub

        Dim sStr As String = ""
        If IsActive__ = True Then
            sStr = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            sStr = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        ' Only an explicit No cancels the operation; any other result from Msg.Question continues.
        If Msg.Question(sStr, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim Success As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Record_Affects As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = Count_Selected
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim Tr As SqlTransaction = cn.BeginTransaction

            Dim obj_Table As New SharedSQL.SharedSQL(Tr, cn)
            Dim gridItem As GridEXSelectedItem
            Dim RowID As Int64

            For Each gridItem In GridEX1.SelectedItems
                RowID = CType(GetNumericValue(gridItem.GetRow.Cells("RowID").Value, -1), Int64)

                If obj_Table.Update_IsActive("CM_MeasureUnit", RowID, IsActive__) = True Then
                    Record_Affects += 1
                Else
                    GridEX1.MoveTo(gridItem.GetRow)
                    GoTo ExitPoint
                End If
                ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            Tr.Commit()

            Success = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            GoTo ExitPoint
        End Try
ExitPoint:
        If cn.State = ConnectionState.Open Then cn.Close()

        If Success = True Then
            If Record_Affects > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & Record_Affects.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
#End Region

#Region "Form Settings Loads"
    Private Sub LoadSettings()
        Try
            ' Restores the status filter saved by SaveSettings; if the saved index differs from
            ' the current one, the change handler refills the grid. Any error is swallowed so a
            ' bad setting cannot stop the form from loading.
            cboIsActive_CM_MeasureUnit.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_CM_MeasureUnit

            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception : End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' Runs from FormClosed and persists only the status combo's index, ignoring any error.
            Settings_cboIsActive.Default.cboIsActive_CM_MeasureUnit = cboIsActive_CM_MeasureUnit.SelectedIndex
            Settings_cboIsActive.Default.Save()

        Catch ex As Exception : End Try
    End Sub
#End Region

#Region "Form User Access-----------------------------------------------------------------"
    Private Sub SetUserAccess()
    End Sub
#End Region
End Class
