' Lists the cheque-book pages of one cheque book for the current company in a Janus grid, and
' opens the page form in edit or view mode for the current row. On load, FormLoadEvents configures
' the toolbar and the cheque-book picker, then seeds the filter and calls Fill_Grid. Either search
' control later replaces WhereCondition_ and calls Fill_Grid again. Fill_Grid remembers the
' current RowID, reloads from Select_All, rebuilds the report and chart copy, and then moves back
' to the remembered record.
Option Strict Off
Option Explicit On

Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports WelmeviaLibrary.Classes
Imports ERP_Common
Imports MelriRia
Imports ERP_DatabaseLayer.Basic


Public Class TR_FrmSelectChequeBookPage
    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 when no row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    Private dt_ As New DataTable
    ''' <summary>
    ''' Set by the caller before the form loads so the picker opens on that cheque book;
    ''' FormLoadEvents reads it once.
    ''' </summary>
    Public TR_ChequeBook_ID_ As Long = -1
    ''' <summary>
    ''' Only read in FormLoadEvents, so changing it after the form has loaded has no effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Passed unchanged to Select_All on every Fill_Grid; reset to "and (1=1)" at load and replaced
    ''' wholesale by either search control.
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

    ''' <summary>
    ''' Any value set before Load is lost, because FormLoadEvents overwrites WhereCondition_.
    ''' </summary>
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
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the ucWhere2 panel if it is open, so a second Escape is needed to
        ' close the form; F2 and F3 only act when the matching toolbar button is visible.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert

            Case Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible = True Then
                    UcGridToolBar1_Edit_Click()
                End If

            Case Keys.F3
                If Me.UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub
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
    ''' Double-click takes the same path as Edit, so the access check in ShowEditForm still applies.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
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
    ''' ucWhere1 stays on screen after a search, while the ucWhere2 panel is hidden once its search
    ''' has run.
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

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ' The button is disabled while each row index is added to the selection, and the Finally
        ' block re-enables it even if adding fails.
        Try
            Me.btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            Me.btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' The picker must be configured before Fill_Grid, because Fill_Grid reads
        ' ucfTR_ChequeBook.ReturnId as the cheque book to list.
        Dim wh As String
        With UcGridToolBar1
            ' The toolbar's UniqName joins the form name with the current user's RowID, while the
            ' report name uses the form name alone.
            .UniqName = Me.Name + PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfTR_ChequeBook
            .ConnectionString = PublicVariables.CnString
            wh = ""
            ' Limits the picker to cheque books of the current company.
            wh += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = wh
            .ID = TR_ChequeBook_ID_
        End With
        WhereCondition_ = "and (1=1)"

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, because afterwards CurrentRow belongs to the new
        ' data. For example, if the current row has RowID 57, the Find call moves back to RowID 57
        ' when that record is still returned.
        Set_current_RowID()
        Dim TR_ChequeBookPage_ As New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
        dt_ = TR_ChequeBookPage_.Select_All(CLng(ucfTR_ChequeBook.ReturnId), WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Stays -1 when there is no current row or its index is negative; GetNumericValue also
        ' gives -1 for a non-numeric RowID cell.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns does not change dt_, which is bound to the
        ' grid. Select_All must return every named column: Remove throws for a missing column, and
        ' a missing Item gives Nothing, which fails on .Caption.
        Dim dtReport As DataTable = dt_.Copy
        With dtReport.Columns
            .Item("RowID").Caption = "کد سیستمی"
            .Remove("GN_Company_ID")
            .Remove("TR_ChequeBook_ID")
            .Item("Serial").Caption = "سریال برگه"
            .Item("FDate1").Caption = "تاریخ پرداخت"
            .Item("FDate2").Caption = "سررسید"
            .Item("Tot").Caption = "مبلغ چک"
            .Item("IsVoid").Caption = "ابطال"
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
        ' The same captioned table feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dtReport
        UcGridToolBar1.DataTableChart = dtReport
    End Sub

    Private Sub ShowEditForm()
        ' Editing requires access code 12023, but ShowViewForm has no such check.
        If ERP_DatabaseLayer.General.Functions.IsAccess(12023, True) = False Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim NewForm As New TR_FrmNewChequeBookPage
        With NewForm
            .CalledFormName_ = Me.Name
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            ' RowID_ becomes -1 if the RowID cell holds no number.
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim NewForm As New TR_FrmNewChequeBookPage
        With NewForm
            .CalledFormName_ = Me.Name
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub LoadSettings()
        Try
            ' Styling runs after the grid is filled, and any exception is ignored so that a
            ' styling failure does not stop the load.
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

End Class
