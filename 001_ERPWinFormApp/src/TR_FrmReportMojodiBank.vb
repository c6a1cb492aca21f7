' Shows a bank-balance report for one bank account over a Farsi date range in a Janus grid, and
' opens a read-only detail form for a chosen row. On load the form sets up the toolbar and a
' bank-account picker limited to the current company, then calls Fill_Grid. Fill_Grid passes the
' chosen account, both dates, the two cheque checkboxes and the shared WhereCondition_ text to
' TR_Reports. Both search controls overwrite that text and refill the grid, and each refill tries
' to reselect the row that was current before. A copy of the result, with its ID columns removed
' and Persian captions set, goes to the toolbar for fast reports and charts.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Treasury
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

Public Class TR_FrmReportMojodiBank

    ''' <summary>
    ''' RowID of the row that was current before the last refill; -1 when no row was current.
    ''' </summary>
    Private current_RowID As Long = -1

    ''' <summary>
    ''' Latest report result, bound to GridEX1. SetFastReportDataTable works on a copy, so the grid
    ''' keeps the ID and type columns that ShowViewForm reads.
    ''' </summary>
    Private dt_ As DataTable = New DataTable
    ''' <summary>
    ''' Set by the caller before Load; FormLoadEvents passes it to the bank-account picker as its
    ''' initial ID.
    ''' </summary>
    Public GN_Person_ID_ As Long = -1

#Region "IsShowMaximized"

    ''' <summary>
    ''' Read only in FormLoadEvents, so changing it after the form has loaded has no effect.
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

#End Region

#Region "WhereCondition"

    ''' <summary>
    ''' Extra condition text passed as the last argument of MojodiBank_For_One_BankAccount; each
    ''' search control replaces it whole rather than adding to it.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

#End Region

#Region "Enentes Form"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the pop-up search panel ucWhere2 if it is open, and closes the form
        ' only when the panel is already hidden. F2 and Insert are caught but do nothing.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.F2, Keys.Insert
            Case Keys.F3
                ' F3 opens the view form only while the toolbar's View button is visible; a
                ' double-click on a row does not make this check.
                If Me.UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' ucWhere1 stays on the form, while ucWhere2 is shown and hidden by the toolbar's Search
    ''' button and hides itself after a search.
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

#End Region

#Region "Methods"

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        ' Both dates start at today's Farsi date, so the first report covers a single day.
        Me.UcFarsiDate1.Value = FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = FarsiDate.strFarsiDate
        Fill_Combo()

        Dim where_ As String
        With UcGridToolBar1
            .UniqName = MyBase.Name + CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = MyBase.Name
            .ConnectionString = CnString
        End With

        With ucfTR_BankAccount
            .ConnectionString = CnString
            where_ = ""
            ' Limits the picker to the current company's accounts; for example, company RowID 5
            ' gives "(GN_Company_ID = 5) " followed by a line break.
            where_ += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = where_
            .ID = GN_Person_ID_
        End With


        ' "(1=1)" matches every row, so the first fill applies no extra filter.
        WhereCondition_ = "and (1=1)"
        ' The grid is filled before the search controls and toolbar are loaded and before
        ' LoadSettings styles the grid.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()

    End Sub

    Public Sub Fill_Grid()
        ' The current RowID must be read before DataSource is replaced, because rebinding drops
        ' the current row.
        Set_current_RowID()
        Dim objDB_ As TR_Reports = New TR_Reports


        ' The dates and both checkboxes are read again on every refill, so changing them takes
        ' effect only at the next search.
        dt_ = objDB_.MojodiBank_For_One_BankAccount(CLng(ucfTR_BankAccount.ReturnId), Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, chkShow_ChequePay_DarJarianVosol.Checked, chkShow_ChequeRec_DarJarianVosol.Checked, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Looks up the saved RowID in the new data so that the cursor returns to the same record
        ' after a refresh.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' GetNumericValue is given -1 as its fallback value for the RowID cell.
        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub

    Private Sub SetFastReportDataTable()
        Dim dtTemp As DataTable
        ' The copy keeps column removal away from dt_. DataColumnCollection.Remove throws
        ' ArgumentException for a missing column, so the report result must contain all four
        ' columns below.
        dtTemp = dt_.Copy()

        With dtTemp.Columns
            .Remove("RowID")
            .Remove("AffectType")
            .Remove("TR_Fix_AffectedInBankType_ID")
            .Remove("TR_Fix_AffectedInBankCategory_ID")

            ' Captions are set on the copy only; the grid's own columns keep their names.
            .Item("TR_Fix_AffectedInBankCategory_ID_N").Caption = "تاثیر در بانک"
            .Item("TR_Fix_AffectedInBankType_N").Caption = "عملیات"
            .Item("FDate").Caption = "تاریخ"
            .Item("DocumentNumber").Caption = "شماره"
            .Item("BedTot").Caption = "بدهکار"
            .Item("BesTot").Caption = "بستانکار"
            .Item("Mondeh").Caption = "مانده"
            .Item("MondehType").Caption = "نوع مانده"
            .Item("RowDesc").Caption = "توضیحات"
        End With

        UcGridToolBar1.DataTableFastReport = dtTemp
        UcGridToolBar1.DataTableChart = dtTemp

    End Sub

    Private Sub ShowViewForm()
        ' Only a real current row can be opened; an empty grid or a negative RowIndex opens
        ' nothing.
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AffectType As String
        Dim RowID_ As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        Dim TR_Fix_AffectedInBankType_ID As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInBankType_ID").Value, -1D))
        AffectType = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AffectType").Value, "")

        ' AffectType is compared case-insensitively by upper-casing both sides. The same ID opens
        ' a different form under each type: for example, ID 100 opens TR_FrmNewBankTransaction
        ' under TR_Fix_AffectedInBankType but TR_FrmEditChequeRecD under
        ' TR_Fix_AffectedInBankType_2. Any other type or ID opens nothing.
        Select Case AffectType.ToUpper
            Case "TR_Fix_AffectedInBankType".ToUpper
                Select Case TR_Fix_AffectedInBankType_ID
                    Case 102
                        ' Every detail form gets this form as CalledForm_, View mode and the row's
                        ' RowID_; only the two cheque forms are also focused.
                        With New TR_FrmEditChequeRecD
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .RowID_ = RowID_
                            .Show()
                            .Focus()
                        End With
                    Case 200, 100
                        With New TR_FrmNewBankTransaction
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .RowID_ = RowID_
                            .Show()
                        End With
                    Case 103, 201
                        With New TR_FrmNewBankToBank
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .RowID_ = RowID_
                            .Show()
                        End With
                    Case 202, 101
                        With New TR_FrmNewBankTransaction_2
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .RowID_ = RowID_
                            .Show()
                        End With
                    Case 203
                        With New TR_FrmEditChequePayD
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .RowID_ = RowID_
                            .Show()
                            .Focus()
                        End With


                    Case 104
                        With New TR_FrmNewDraft
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .RowID_ = RowID_
                            .Show()
                        End With
                End Select
            Case "TR_Fix_AffectedInBankType_2".ToUpper
                Select Case TR_Fix_AffectedInBankType_ID
                    Case 100
                        With New TR_FrmEditChequeRecD
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .RowID_ = RowID_
                            .Show()
                            .Focus()
                        End With
                    Case 200
                        With New TR_FrmEditChequePayD
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .RowID_ = RowID_
                            .Show()
                            .Focus()
                        End With
                End Select

        End Select
    End Sub

    Private Sub Fill_Combo()


    End Sub

    Private Sub LoadSettings()
        Try
            ' Any exception raised while styling the grid is swallowed, so the form still opens
            ' without the style.
            ClsGeneral.SetDatagridviewStyle(GridEX1)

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
