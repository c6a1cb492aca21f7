' Shows the movements of one coffer between two dates in a Janus grid and opens the source
' document of the selected row. On load it sets both date pickers to today, limits the coffer
' picker to the current company, sets a neutral filter and fills the grid. Fill_Grid is the one
' refresh path: it saves the selected RowID, runs the TR_Reports query, rebinds the grid, gives a
' trimmed and captioned copy to the toolbar's report and chart, then reselects the saved row. The
' filter controls write WhereCondition_ and then call Fill_Grid.
Imports System.Data.OleDb
Imports Janus.Windows.GridEX

Imports ERP_DatabaseLayer.Treasury

Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class TR_FrmReportMojodiCoffer

#Region "Form Variables & Objects"
    ''' <summary>
    ''' RowID of the row that was selected before the last refresh. It is -1 when no row was
    ''' selected, and Fill_Grid uses it to reselect that row after rebinding.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Last query result. The grid binds to this table directly, and SetFastReportDataTable copies
    ''' from it.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Given to the coffer picker's ID during load, so a caller must set it before the form loads.
    ''' </summary>
    Public GN_Person_ID_ As Long = -1

    Private IsShowMaximized_ As Boolean = True


    ''' <summary>
    ''' Condition text passed to the report query. Load sets it to "and (1=1)", and each filter
    ''' search replaces it completely.
    ''' </summary>
    Dim WhereCondition_ As String
#End Region

#Region "Form Properties"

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

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape hides the ucWhere2 panel when it is open and closes the form only when the panel is
    ''' hidden. Insert and F2 are caught but do nothing. F3 opens the view only when the toolbar
    ''' shows its view button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then ucWhere2.Visible = False Else Me.Close()
            Case Keys.Insert, Keys.F2
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Me.UcGridToolBar1_View_Click()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Me.ShowViewForm()
    End Sub

    ''' <summary>
    ''' Toggles the ucWhere2 panel. That panel hides itself again after a search or when its own
    ''' close is clicked.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub

    ''' <summary>
    ''' Both filter controls overwrite WhereCondition_ instead of adding to it, so the most recent
    ''' search alone decides the filter.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "Form Enents Functions"

    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Both dates default to today, so the first fill covers a single day.
        Me.UcFarsiDate1.Value = FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = FarsiDate.strFarsiDate

        Me.Fill_Combo()

        Dim filterString As String = ""

        With Me.UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With Me.ucfTR_Coffer
            .ConnectionString = PublicVariables.CnString
            filterString = ""
            filterString &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = filterString

            .ID = GN_Person_ID_
        End With

        ' A condition that is always true and starts with "and", like the text the filter controls
        ' return. This keeps the first fill unfiltered.
        Me.WhereCondition_ = "and (1=1)"
        Me.Fill_Grid()

        ' The filter and toolbar controls are initialised only after the first Fill_Grid has
        ' already run.
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        Me.SetUserAccess()
        Me.LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' Saved before DataSource is replaced, because rebinding loses the current row.
        Me.Set_current_RowID()

        Dim Rpt As New ERP_DatabaseLayer.Treasury.TR_Reports
        ' The picker's ReturnId is converted with CLng. The date range, the two checkbox flags and
        ' WhereCondition_ go to the query unchanged.
        dt_ = Rpt.MojodiCoffer_For_One_Coffer(CLng(Me.ucfTR_Coffer.ReturnId), _
                                            Me.UcFarsiDate1.Value, _
                                            Me.UcFarsiDate2.Value, _
                                            Me.chkShow_ChequeRec_VosolNashode.Checked, _
                                            Me.chkShow_ChequeRec_Bargashti.Checked, _
                                            Me.WhereCondition_)


        Me.GridEX1.DataSource = dt_

        Me.SetFastReportDataTable()

        ' Searches the RowID column for the saved id so the user stays on the same record after a
        ' refresh.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        ' Exits when there is no current row or its RowIndex is negative. current_RowID then stays
        ' -1.
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A RowID that is empty or not numeric gives -1.
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns does not change dt_ or the grid bound to it.
        Dim dtRpt As DataTable = dt_.Copy

        With dtRpt.Columns
            ' Id and type columns are removed because the report and chart do not show them. The
            ' remaining columns get display captions.
            .Remove("RowID")
            .Remove("AffectType")
            .Remove("TR_Fix_AffectedInCofferType_ID")
            .Remove("TR_Fix_AffectedInCofferCategory_ID")

            .Item("TR_Fix_AffectedInCofferCategory_ID_N").Caption = "تاثیر در صندوق"
            .Item("TR_Fix_AffectedInCofferType_ID_N").Caption = "عملیات"
            .Item("FDate").Caption = "تاریخ"
            .Item("DocumentNumber").Caption = "شماره"
            .Item("BedTot").Caption = "بدهکار"
            .Item("BesTot").Caption = "بستانکار"
            .Item("Mondeh").Caption = "مانده"
            .Item("MondehType").Caption = "نوع مانده"
            .Item("RowDesc").Caption = "توضیحات"
        End With

        ' The report and the chart share the same trimmed table.
        Me.UcGridToolBar1.DataTableFastReport = dtRpt
        Me.UcGridToolBar1.DataTableChart = dtRpt
    End Sub

    Private Sub ShowViewForm()
        ' Does nothing when the grid is empty or no real row is current.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
        Dim TR_Fix_AffectedInCofferType_ID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInCofferType_ID").Value, -1D)
        Dim AffectType As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AffectType").Value, "")

        ' AffectType is upper-cased on both sides, so the match ignores case. It picks how the
        ' type id is read. Within the first kind, 102 and 201 open a bank transaction, 103 and 202
        ' open coffer-to-coffer, 200 and 101 open cash, and 100 opens the cheque form. Each form
        ' is opened without blocking, in ViewMode, with this RowID and this form as its caller.
        Select Case AffectType.ToUpper
            Case "TR_Fix_AffectedInCofferType".ToUpper
                Select Case TR_Fix_AffectedInCofferType_ID
                    Case 102, 201
                        Dim ShowForm As TR_FrmNewBankTransaction = New TR_FrmNewBankTransaction()
                        With ShowForm
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.ViewMode
                            .RowID_ = RowID

                            .Show()
                        End With
                    Case 103, 202
                        Dim ShowForm As TR_FrmNewCofferToCoffer = New TR_FrmNewCofferToCoffer()
                        With ShowForm
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.ViewMode
                            .RowID_ = RowID

                            .Show()
                        End With
                    Case 200, 101
                        Dim ShowForm As TR_FrmNewCash = New TR_FrmNewCash()
                        With ShowForm
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.ViewMode
                            .RowID_ = RowID

                            .Show()
                            .Focus()
                        End With

                    Case 100

                        Dim ShowForm As TR_FrmEditChequeRecD = New TR_FrmEditChequeRecD()

                        With ShowForm
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.ViewMode
                            .RowID_ = RowID

                            .Show()
                            .Focus()
                        End With

                End Select

            ' For the second kind the same ids are read differently: 101 opens the cheque form
            ' here, not cash. Any other id, or any other AffectType, opens nothing.
            Case "TR_Fix_AffectedInCofferType_2".ToUpper

                Select Case TR_Fix_AffectedInCofferType_ID
                    Case 100, 101
                        Dim ShowForm As TR_FrmEditChequeRecD = New TR_FrmEditChequeRecD()

                        With ShowForm
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.ViewMode
                            .RowID_ = RowID

                            .Show()
                            .Focus()
                        End With

                End Select


        End Select

    End Sub

    Private Sub Fill_Combo()

    End Sub

    ''' <summary>
    ''' Errors from grid styling are swallowed so that loading still finishes.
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
