''' <summary>
''' Picker form that lists warehouse request header rows and hands the chosen row's RowID back to
''' whoever opened it. The list is filtered by warehouse, organization chart unit and person, by an
''' optional date or document-number range, and by a free where clause. On load, the lookup controls
''' get a company filter, the where clause is reset and the grid is filled. Every search from either
''' ucWhere control stores its clause and calls Fill_Grid, which remembers the focused row,
''' requeries into dt_ and re-finds that row. Double-click or btnSelect sets ReturnRowID and
''' IsSelected before closing, so a caller showing the form modally can read them afterwards.
''' </summary>
Public Class WH_FrmReturnRequestFromWarehouseH
    ''' <summary>
    ''' RowID focused just before a refill, so Fill_Grid can return the cursor to it; -1 means there
    ''' was no row to remember.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Person filter passed to Select_All; -1 until a person is picked, and set back to -1 by the
    ''' remove button.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so it has to be set before the form is shown.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            IsShowMaximized = IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Extra condition passed to Select_All; load sets it to "and (1=1)", so a value assigned
    ''' before showing the form is overwritten, and each search replaces it whole.
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            WhereCondition = WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays -1 unless btnSelect runs on a valid grid row.
    ''' </summary>
    Dim ReturnRowID_ As Int64 = -1
    Public Property ReturnRowID() As Int64
        Get
            ReturnRowID = ReturnRowID_
        End Get
        Set(ByVal Value As Int64)
            ReturnRowID_ = Value
        End Set
    End Property

    ''' <summary>
    ''' False when the form is closed with Escape or btnExit, so callers can tell a cancel from a
    ''' choice.
    ''' </summary>
    Dim IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            IsSelected = IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape

                ' With the search panel open, the first Escape only hides it, and a second Escape
                ' closes the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert

            Case Keys.F2

            Case Keys.F3

        End Select

    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        Select Case e.KeyCode

            Case Keys.Home
                ' The RowCount check keeps the move calls from running on an empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Reuses the select button so both paths set the same return values.
        btnSelect.PerformClick()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ' Brought to front so the toggled panel is drawn over the grid.
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        ' Unlike ucWhere1, this overlay panel hides itself once its search has run.
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        ' Disables both range pairs first, then re-enables only the pair that matches the chosen
        ' option while the filter box is ticked; unticked, both stay off, matching Fill_Grid's
        ' SearchAll in that case.
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()

        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()

        End If
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType.Click

        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                ' The person picker is limited to the Personal person type.
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Personal

                .ShowDialog()
                If .IsSelected Then
                    Dim db As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    ' Code and name are looked up from the returned id before anything is
                    ' assigned, so a failing lookup leaves the previous person filter unchanged.
                    Dim RowCode_ As String = db.Get_RowCode(.ReturnRowID)
                    Dim PersonName_ As String = db.Get_GN_Person_ID_N(.ReturnRowID)

                    GN_Person_GN_Fix_PersonType_ID_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode.Text = RowCode_
                    txtGN_Person_ID_N.Text = PersonName_
                End If
            End With
            End Using
        Catch ex As Exception
            ' Lookup or dialog errors are only reported; the form stays usable.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType.Click
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Guards against an empty grid or no focused row, so nothing is returned in those cases.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' -1 is passed as the fallback value for the RowID cell.
        ReturnRowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        '----------------------------
        Set_ucf_Properties_ucfWH_Warehouse()
        ' Runs before Fill_Grid, which reads both controls' ReturnId.
        Set_ucf_Properties_ucfHO_OrganizationChart()

        '----------------------------        
        With UcGridToolBar1
            ' The user's RowID is appended so toolbar state is kept per user, while the report
            ' name is shared by all users.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        '----------------------------       
        WhereCondition_ = "and (1=1)"
        ' Both dates default to today, so switching on the date filter starts with a single-day
        ' range.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Grid()

        '----------------------------       
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()


    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            ' Restricts the lookup to the current company; the same clause is used for the
            ' organization chart lookup.
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.CrLf
            .WhereClause = WhereClause
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        With ucfHO_OrganizationChart
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.CrLf
            .WhereClause = WhereClause
        End With
    End Sub

    Public Sub Fill_Grid()

        ' Captured before the data source is replaced, which would lose the current row.
        Set_current_RowID()

        Dim DbCls As New ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH

        ' Blank or non-numeric document numbers are passed as -1.
        Dim Doc_No1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim Doc_No2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' Stays SearchAll when the filter box is unticked or neither option is checked; otherwise
        ' the checked option picks the search mode.
        Dim SearchDocs_ As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.SearchAll
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.SearchByDocNo
            ElseIf optFDate.Checked Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.SearchByFDate
            End If
        End If

        dt_ = DbCls.Select_All(CLng(ucfWH_Warehouse.ReturnId), _
                               CLng(ucfHO_OrganizationChart.ReturnId), _
                               GN_Person_GN_Fix_PersonType_ID_, _
                               UcFarsiDate1.Value, _
                               UcFarsiDate2.Value, _
                               Doc_No1, _
                               Doc_No2, _
                               SearchDocs_, _
                               WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Searches the RowID column for the remembered id, so the same record stays focused after
        ' a refresh.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        ' Reset first, so an early exit leaves no stale id from an earlier fill.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub LoadSettings()
        Try
            ' Styling errors are swallowed so they cannot stop the form from loading.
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
