' Lists the measure-unit conversion records of the chosen measure group for the current company,
' and lets the user filter, add, edit, view and delete them. On load it sets up the toolbar and
' the group picker, sets a neutral filter, fills the grid, and then loads the filter controls and
' the grid styling. Fill_Grid is the single refresh path: it remembers the focused RowID, reloads
' dt_ from the picker's group and WhereCondition_, gives the toolbar a trimmed copy for reports
' and charts, and refocuses the remembered row. Add, edit and view open CM_FrmNewMeasureConvert.
' Delete runs every selected row inside one transaction.
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary
Imports ERP_Common
Imports System.Data

Public Class CM_FrmSelectMeasureConvert

#Region " Properties "
    ''' <summary>
    ''' RowID of the row that was focused before a reload, or -1 when there was none.
    ''' Set_current_RowID writes it and Fill_Grid reads it to restore focus.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' The caller sets this before Load, and it becomes the picker's initial ID. Queries read the
    ''' picker's ReturnId, so a later pick in the picker overrides it.
    ''' </summary>
    Public CM_MeasureGroup_ID_ As Int64 = -1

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
    ''' Extra SQL filter passed to Select_All. Load sets it to "and (1=1)", so filters start with
    ''' "and". Either search control replaces it completely.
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
#End Region

#Region " ThisForm Events "
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub
    ''' <summary>
    ''' The first Escape hides an open filter panel, and only a second Escape closes the form.
    ''' Insert, F2 and F3 act only when the matching toolbar button is visible, so the shortcuts
    ''' follow the buttons' visibility.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case (e.KeyCode)
            Case (System.Windows.Forms.Keys.Escape)
                If (ucWhere2.Visible = True) Then
                    Me.ucWhere2.Visible = False
                    Exit Select
                End If
                Me.Close()
            Case (System.Windows.Forms.Keys.Insert)
                If (Me.UcGridToolBar1.btnNew_Visible = True) Then
                    Me.UcGridToolBar1_Add_Click()
                    Return
                End If
                Exit Select
            Case (System.Windows.Forms.Keys.F2)
                If (Me.UcGridToolBar1.btnEdit_Visible = True) Then
                    Me.UcGridToolBar1_Edit_Click()
                    Return
                End If
                Exit Select
            Case (System.Windows.Forms.Keys.F4)

                Exit Select
            Case (System.Windows.Forms.Keys.F3)
                If (Me.UcGridToolBar1.btnView_Visible = True) Then
                    Me.UcGridToolBar1_View_Click()
                    Return
                End If
                Exit Select
            Case Else

                Exit Select
        End Select
    End Sub
#End Region

#Region " GridEx Events "
    ''' <summary>
    ''' Home and End move only when the grid has rows.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' A double-click goes through the edit path, so the same access check and row guards apply.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Me.UcGridToolBar1_Edit_Click()
    End Sub
#End Region

#Region " ucGridToolBar Events"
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
        ' Toggles the panel, and BringToFront keeps it drawn above the grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' This search applies the filter and reloads but hides nothing. The ucWhere2 handler also
    ''' hides its panel afterwards.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
#End Region

#Region " ucWhere Events "
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region " Form Events "
    ''' <summary>
    ''' Adds every row index to the selection. Exceptions are swallowed, and Finally re-enables the
    ''' button even after a failure.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            For i As Int32 = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
#End Region

#Region " Form Load Events "
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        With UcGridToolBar1
            ' The toolbar key joins the form name with the current user's RowID, so each user gets
            ' their own key. The report key uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' The picker must be configured before Fill_Grid, because Fill_Grid reads its ReturnId.
        Call Set_ucf_Properties_ucfCM_MeasureGroup()
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        Call SetUserAccess()
        Call LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfCM_MeasureGroup()
        With ucfCM_MeasureGroup
            .ConnectionString = PublicVariables.CnString
            Dim W As String = ""
            ' Limits the picker to the current company's groups. For example, company RowID 5
            ' gives "(GN_Company_ID = 5) ".
            W &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = W
            .ID = CM_MeasureGroup_ID_
        End With
    End Sub
#End Region

#Region " Fill Grid/Form "
    Sub Fill_Grid()
        ' The RowID is captured before the DataSource is replaced, because rebinding loses the
        ' current row.
        Call Set_current_RowID()
        Dim Obj As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureConvert()
        dt_ = Obj.Select_All(CLng(ucfCM_MeasureGroup.ReturnId), WhereCondition_)
        GridEX1.DataSource = dt_
        Call SetFastReportDataTable()
        ' Searches the RowID column for the remembered value, so focus returns to the previous row
        ' if it is still present.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Each guard exits with current_RowID still at -1. A non-numeric cell value also yields
        ' -1.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' The copy means that removing columns leaves the grid's bound table untouched.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            ' Drops ID columns and keeps the display-name columns. A missing column makes Remove
            ' or Item fail, and Fill_Grid has no handler for that.
            .Remove("RowID")
            .Remove("GN_Company_ID")


            .Remove("CM_MeasureUnit_ID_From")
            .Remove("CM_MeasureUnit_ID_To")

            ' Persian captions used as report and chart headers.
            .Item("CM_MeasureGroup_ID_N").Caption = ("نام گروه اندازه گیری")
            .Item("CM_MeasureUnit_ID_From_N").Caption = ("از واحد اندازه گیری")
            .Item("CM_MeasureUnit_ID_To_N").Caption = ("به واحد اندازه گیری")
            .Item("ConvertValue").Caption = ("مقدار تبدیل برای هر واحد")
            .Item("RowDesc").Caption = ("توضیحات")


            .Remove("UniqueIdentifierValue")
        End With
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub

#End Region

#Region " Row Access Functions"
    Private Sub ShowNewForm()
        ' Each action passes its own access code to IsAccess and stops when access is refused.
        Dim Access As Boolean = ERP_DatabaseLayer.General.Functions.IsAccess(67003, True)
        If Not Access Then Exit Sub
        Dim frm As New CM_FrmNewMeasureConvert
        With frm
            .CalledForm_ = Me
            ' Passes the picker's group. No FormMode_ is set, so the form opens in its default
            ' mode.
            .CM_MeasureGroup_ID_ = CLng(ucfCM_MeasureGroup.ReturnId)
            .Show()
        End With
    End Sub
    Private Sub ShowEditForm()
        Dim Access As Boolean = ERP_DatabaseLayer.General.Functions.IsAccess(68003, True)
        If Not Access Then Exit Sub

        ' Editing needs a current data row. Without one, nothing opens.
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Frm As New CM_FrmNewMeasureConvert
        With Frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
            ' A non-numeric RowID cell gives -1.
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Opens the same form in view mode, with the same row guards as edit but without an IsAccess
    ''' call.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Frm As New CM_FrmNewMeasureConvert
        With Frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewMode
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    Private Sub DeleteRecord()

        Dim Access As Boolean = ERP_DatabaseLayer.General.Functions.IsAccess(69003, True)
        If Not Access Then Exit Sub

        ' The selection count also sets the progress bar maximum.
        Dim count As Int32 = GridEX1.SelectedItems.Count
        If count = 0 Then Exit Sub

        ' First pass: every selected row is checked with CanDelete before the confirmation. The
        ' first refusal focuses that row and stops, so nothing is deleted.
        For Each r As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(r.GetRow.Cells("RowID").Value, -1)
            Dim obj As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureConvert
            Dim can As Boolean = obj.CanDelete(RowID_, True)
            If Not can Then GridEX1.MoveTo(r.GetRow) : Exit Sub
        Next
        ' Only an explicit No cancels.
        Dim Result As MsgBoxResult = Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        If Result = MsgBoxResult.No Then Exit Sub

        Dim FlagOK As Boolean = False
        ' Clears the stored error so that MsgErr reports only this run.
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim ROW_EFFECTED As Integer = 0
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = count
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            ' Passing trn and cn to the constructor makes every Delete_ share one transaction.
            Dim trn As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim obj As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureConvert(trn, cn)

            For Each r As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(r.GetRow.Cells("RowID").Value, -1)
                Dim flag As Boolean = obj.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID_, -1))
                ' A false result focuses the failing row, and Exit Try skips Commit. The
                ' transaction is left uncommitted and rolls back when the connection closes, so no
                ' row of the batch is removed, and FlagOK stays False.
                If flag Then
                    ROW_EFFECTED += 1
                Else
                    GridEX1.MoveTo(r.GetRow)
                    Exit Try
                End If

                ' Advances the progress bar, and DoEvents keeps the window repainting during long
                ' batches.
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            ' Commit runs only after every row succeeds. For example, with 3 rows selected and all
            ' deleted, ROW_EFFECTED is 3, the grid reloads and the message reports 3.
            trn.Commit()
            FlagOK = True
        Catch ex As Exception
            ' Stores the message for MsgErr to show below.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        ' Runs on success and on failure alike.
        If cn.State = ConnectionState.Open Then cn.Close()

        ' The grid is reloaded only after a committed delete of at least one row.
        If FlagOK Then
            If ROW_EFFECTED > 0 Then
                Call Fill_Grid()
                Msg.Info("تعداد " & ROW_EFFECTED.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        Me.ProgressBarItem1.Visible = False
    End Sub
#End Region

#Region "ُ Load And Save Settings"
    ''' <summary>
    ''' Applies the shared grid style, and any failure is ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Call ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called on FormClosed, and currently persists nothing.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "User Access"
    ''' <summary>
    ''' Called during load after the toolbar is ready, and currently sets nothing.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
