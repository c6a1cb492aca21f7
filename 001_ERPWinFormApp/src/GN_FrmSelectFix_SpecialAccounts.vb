''' <summary>
''' Lists the special accounts (GN_Fix_SpecialAccounts) of one system, GN_Fix_Systems_ID, set before
''' the form is shown (GN_FormManager.GN_FrmSelectFix_SpecialAccounts_Show). Edit opens
''' GN_FrmNewFix_SpecialAccounts on the current row, which refreshes this list after a save.
''' </summary>
Public Class GN_FrmSelectFix_SpecialAccounts
    ''' <summary>
    ''' Set_current_RowID stores the current row's RowID here just before each reload, so Fill_Grid
    ''' can find the same record again. A value of -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Private dt_ As New DataTable
    ''' <summary>
    ''' This default condition is always true, so the first load is filtered only by
    ''' GN_Fix_Systems_ID. A search from ucWhere1 replaces it whole rather than adding to it.
    ''' </summary>
    Private WhereCondition_ As String = "and (1=1)"
    ''' <summary>
    ''' Must be set before Load, because FormLoadEvents calls Fill_Grid, which passes this value to
    ''' Select_All.
    ''' </summary>
    Public GN_Fix_Systems_ID As ERP_Common.Enums.GN_Fix_Systems

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.F2
                ' F2 and F3 go through ShowEditForm, so they do nothing when the grid has no
                ' current row.
                UcGridToolBar1_Edit_Click()
            Case Keys.F3
                UcGridToolBar1_View_Click()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm(ERP_Common.Enums.FrmNewEditModes.FrmNewEditMode_Edit)
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowEditForm(ERP_Common.Enums.FrmNewEditModes.FrmNewEditMode_View)
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub FormLoadEvents()
        Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' Adding the user's RowID gives each user their own grid settings key.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        Fill_Grid()
        ucWhere1.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        ' A styling failure is ignored so the form still opens.
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Sub Fill_Grid()
        Set_current_RowID()
        Dim GN_Fix_SpecialAccounts_ As New ERP_DatabaseLayer.General.GN_Fix_SpecialAccounts
        dt_ = GN_Fix_SpecialAccounts_.Select_All(GN_Fix_Systems_ID, WhereCondition_)
        GridEX1.DataSource = dt_
        ' Report and chart get a captioned copy, so the table bound to the grid keeps its own
        ' captions.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Item("RowID").Caption = "کد سیستمی"
            .Item("Caption").Caption = "عنوان"
            .Item("RowDesc").Caption = "توضیحات"
        End With
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        ' Reselects the earlier record. When current_RowID is -1 or that record is gone, the grid
        ' keeps its default position.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Each early return leaves -1. For example, an empty grid gives -1.
        If GridEX1.RowCount <= 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' A null or non-numeric cell falls back to -1.
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub
    Private Sub ShowEditForm(ByVal FormMode_ As ERP_Common.Enums.FrmNewEditModes)
        ' The same guard as Set_current_RowID, so with no current row no form is opened.
        If GridEX1.RowCount = 0 OrElse IsNothing(GridEX1.CurrentRow) OrElse GridEX1.CurrentRow.RowIndex < 0 Then Return
        Dim Frm As New GN_FrmNewFix_SpecialAccounts
        With Frm
            .FormMode_ = FormMode_
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
            .CalledForm_ = Me
            ' The form is shown without waiting and under the same MDI parent, so this list stays
            ' usable while it is open.
            .MdiParent = Me.MdiParent
            .Show()
            .Focus()
        End With
    End Sub
End Class
