Imports ERP_Common
Imports ERP_DatabaseLayer
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary.WelmeviaValidation

Public Class PR_FrmReturnBeforeInvoiceH

    '----------------------------------------------------------------

    Private current_RowID As Int64 = -1
    Private dt_ As DataTable = New DataTable
    '----------------------------------------------------------------
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1

    '----------------------------------------------------------------

    '----------------------------------------------------

    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return (IsShowMaximized_)
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' A value a caller sets here before the form loads is replaced by FormLoadEvents with "and
    ''' (1=1)". Later the search controls overwrite it.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return (WhereCondition_)
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps -1 until a row is confirmed, so callers should check IsSelected before using it.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            Return (ReturnRowID_)
        End Get
        Set(ByVal Value As Int64)
            ReturnRowID_ = Value
        End Set
    End Property
    Private IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            Return (IsSelected_)
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Insert, Keys.F2, Keys.F3
            ' Escape works in two steps: the first press hides an open ucWhere2 search panel, and
            ' a second press closes the form.
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Close()
                End If
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Goes through btnSelect so a double-click gets the same empty-grid and no-current-row
        ' guards.
        btnSelect.PerformClick()
    End Sub
#Region "Search"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' ucWhere1 stays on the form after searching, unlike the ucWhere2 popup, which is hidden
        ' once its results are loaded.
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    ''' <summary>
    ''' A single handler serves all three controls. It first disables every date and document-number
    ''' input, then re-enables only the group picked by the option buttons, and only while the
    ''' filter checkbox is ticked. For example, with optDocNo selected and the checkbox cleared,
    ''' everything stays disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False : txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False : lblDocNo2.Enabled = False
        lblFDate1.Enabled = False : lblFDate2.Enabled = False

        If (optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True) Then
            UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True : lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf (optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True) Then
            txtDocNo1.Enabled = True : txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True : lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub

#End Region


    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' These guards stop the selection when there are no rows or no valid current row, so
        ' ReturnRowID and IsSelected keep their previous values.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' If the RowID cell is not numeric, -1 is passed as the fallback.
        ReturnRowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
        IsSelected_ = True
        Me.Close()

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1

            ' Adding the current user's RowID makes the toolbar's stored settings unique per user,
            ' while the report name is shared by every user of this form.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString

            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' The clause starts with "and", and 1=1 filters nothing, so the first load shows all rows
        ' that pass the other filters.
        WhereCondition_ = "and (1=1)"

        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Call Fill_Grid() '                      'اجاد شدن پر كردن محتوا

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        Call SetUserAccess() ' تنظيم دسترسيها
        Call LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        ' Must run before the DataSource is replaced, because the new table resets the current
        ' row.
        Call Set_current_RowID() 'current_rowid  تنظيم اشاره گر براي

        Dim SrchDocs As Enums.SearchDocs
        Dim DocNo1, DocNo2 As Long

        Dim obj As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH
        ' If the text box is empty or not numeric, the bound becomes -1.
        DocNo1 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1), Int64)
        DocNo2 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1), Int64)


        ' The default is WithoutFilter. For example, with the checkbox ticked and optFDate
        ' selected, the value becomes FDate, and the typed document numbers are still passed but
        ' come with that mode.
        SrchDocs = ERP_Common.Enums.SearchDocs.WithoutFilter
        If (chkFilter_FDateOrDocNo.Checked = True) Then
            If (optDocNo.Checked = True) Then
                SrchDocs = Enums.SearchDocs.RowNo
            ElseIf (optFDate.Checked = True) Then
                SrchDocs = Enums.SearchDocs.FDate
            End If
        End If

        dt_ = obj.Select_All(GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_,
                             UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SrchDocs, WhereCondition_)

        GridEX1.DataSource = dt_
        Call SetFastReportDataTable()
        ' Moves the cursor back to the row whose RowID matches the one captured before the refill,
        ' if that row is still in the new data.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1) 'در هر سطر ردیف منطبق با پارامتر یافت شده و با استفاده ازcurrent_rowiاشاره گر جابجا میشود 
    End Sub
    ''' <summary>
    ''' Resets to -1 first, so that when the grid has no valid current row, the later Find looks for
    ''' -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub
    Private Sub SetFastReportDataTable()

    End Sub
    Private Sub LoadSettings()
        ' Errors from applying the grid style are swallowed, so a styling failure cannot stop the
        ' form from loading.
        Try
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
End Class
