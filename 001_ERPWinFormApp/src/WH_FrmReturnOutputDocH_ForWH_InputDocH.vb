' Lists the output-document rows that belong to one input document and lets the user pick one. The
' caller sets WH_InputDocH_ID_, and optionally IsShowMaximized, before showing the form. On Load,
' FormLoadEvents sets up the two lookup controls and the toolbar, resets the where condition, puts
' today's Farsi date in both date boxes and calls Fill_Grid. Fill_Grid works out the warehouse
' from the input document, picks a filter mode from the checkbox and radio buttons, queries
' WH_OutputDocH, binds the grid and moves back to the previously current RowID. Selecting a row
' stores its RowID in ReturnRowID, sets IsSelected and closes the form, so the caller reads both
' after the form closes.
Imports ERP_Common
Imports ERP_Common.PublicVariables

Public Class WH_FrmReturnOutputDocH_ForWH_InputDocH

#Region "Properties"

#Region "Varibales"

    '******************
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Replaced by a new table on every Fill_Grid call and used as the grid's DataSource.
    ''' </summary>
    Private dt_ As New DataTable
    '******************
    Public WH_InputDocH_ID_ As Long = -1
    '******************

    '****************************************************************************
    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' FormLoadEvents overwrites this with "and (1=1)" before the first fill, so only search
    ''' controls change what later fills use.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Stays -1 unless btnSelect succeeds, so callers should check IsSelected rather than test this
    ''' value.
    ''' </summary>
    Private ReturnRowID_ As Long = -1
    Private IsSelected_ As Boolean = False
    '****************************************************************************

#End Region

#Region "Show in Maximized Mode"

    ''' <summary>
    ''' Read only once, in FormLoadEvents, so a change after Load has no effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

#End Region

#Region "Where Codition"
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region "ReturnRowID"
    Public Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal Value As Long)
            ReturnRowID_ = Value
        End Set
    End Property
#End Region

#Region "IsSelected"
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property
#End Region

#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating ucWhere2 search panel if it is open; only an Escape while it
    ''' is hidden closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Else
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount guards keep MoveFirst and MoveLast from being called on an empty
                ' grid.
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
        ' Double-click goes through btnSelect so it gets the same guards and the same return
        ' values.
        Call btnSelect.PerformClick()
    End Sub

#End Region

#Region "ucGridToolBar"

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ' BringToFront keeps the toggled panel drawn above the grid.
        ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The clause from ucWhere1 replaces WhereCondition_ as a whole and is passed to the query
        ' unchanged; ucWhere2 does the same but also hides itself afterwards.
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
#End Region

#Region "chkFilter_FDateOrDocNo Events"
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        ' One handler for all three controls: everything is disabled first, then only the pair
        ' matching the checked option is enabled and focused. For example, with the checkbox on
        ' and optDocNo checked, txtDocNo1 and txtDocNo2 are enabled while both dates stay
        ' disabled.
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
#End Region

#Region "Select"

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        '*******************************************************************
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) = True Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        '*******************************************************************
        ReturnRowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
        IsSelected_ = True
        Me.Close()


    End Sub

#End Region

#Region "Exit"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Form Load Sub-Routins"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' The lookups are set up before Fill_Grid, because Fill_Grid sets ucfWH_Warehouse.ID and
        ' then passes its ReturnId to the query.
        Call Set_ucf_Properties_ucfWH_Warehouse()
        Call Set_ucf_Properties_ucfWH_Fix_OutputDocHType()

        '----------------------------
        '1. Set the uniq name based on the form name and the current user
        '2. Set the connection string for ucgrid toolbar
        '-------------------------------------------
        With UcGridToolBar1
            ' The key is per form and per user: a user RowID of 7 appends "7" to the form name.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        '-------------------------------------

        WhereCondition_ = "and (1=1)"

        ' Both ends start at today, so switching to the date filter first searches a one-day
        ' range.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Call Fill_Grid()

        ' These controls are loaded only after the first fill has bound the grid.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

#Region "Set User Access"
        '-------------------------------------------------------------
        Call SetUserAccess()
        '-------------------------------------------------------------
#End Region

        Call LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        Dim WhereClause As String
        With ucfWH_Warehouse
            .ConnectionString = CnString
            '------------------
            WhereClause = ""


            ' Restricts the warehouse lookup to the current company; company RowID 3 gives
            ' "(GN_Company_ID = 3) " followed by a newline.
            WhereClause = WhereClause _
                            & "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " & vbNewLine

            .WhereClause = WhereClause
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Fix_OutputDocHType()
        Dim WhereClause As String
        With ucfWH_Fix_OutputDocHType
            .ConnectionString = CnString
            '------------------
            WhereClause = ""
            ' The output-type lookup has an empty clause, so it is not filtered.
            .WhereClause = WhereClause
        End With
    End Sub

#End Region

#Region "Fill_Grid"
    Public Sub Fill_Grid()


        Dim objWH_OutputDocH As ERP_DatabaseLayer.Warehouse.WH_OutputDocH

        Dim FilterType As Enums.SearchDocs

        Dim FromDocNo As Long
        Dim ToDocNo As Long

        '--------------------------------------------

        Dim WH_Warehouse_ID As Long = -1

        Dim objWH_InputDocH As New ERP_DatabaseLayer.Warehouse.WH_InputDocH

        ' Two different lookups are used: the _From result goes to the lookup control, and the
        ' Get_WH_Warehouse_ID result is the second query argument.
        ucfWH_Warehouse.ID = objWH_InputDocH.Get_WH_Warehouse_ID_From(WH_InputDocH_ID_)
        ' Pinned to one fixed output type; this value does not reach the query call below.
        ucfWH_Fix_OutputDocHType.ID = Enums.WH_Fix_OutputDocHType.WH_InputDocH_VirtaulOutputDocH

        WH_Warehouse_ID = objWH_InputDocH.Get_WH_Warehouse_ID(WH_InputDocH_ID_)

        '------------------------------------------------------
        Call Set_current_RowID()
        '------------------------------------------------------

        objWH_OutputDocH = New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
        '------------------------
        FromDocNo = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1), Long)
        ToDocNo = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1), Long)
        '------------------------

        FilterType = Enums.SearchDocs.no_filter
        ' Stays no_filter unless the checkbox is on; then the radio button picks doc-number or
        ' date mode. Both date and number bounds are always passed, and FilterType decides which
        ' ones apply.
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked Then
                FilterType = Enums.SearchDocs.by_docno
            ElseIf optFDate.Checked Then
                FilterType = Enums.SearchDocs.by_date
            End If
        End If

        dt_ = objWH_OutputDocH.Select_For_WH_InputDocH(CLng(ucfWH_Warehouse.ReturnId), _
                                                       WH_Warehouse_ID, _
                                                   UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                                   FromDocNo, ToDocNo, FilterType, _
                                                   WhereCondition_)

        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        ' Finds the row whose RowID equals current_RowID; on the first load that value is -1, so
        ' the grid keeps its default position.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        ' Reset first, so every early exit leaves -1 and the later Find does not jump to a stale
        ' row.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) = True Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
    End Sub

    ''' <summary>
    ''' Empty; Fill_Grid calls it after each bind.
    ''' </summary>
    Private Sub SetFastReportDataTable()


    End Sub
#End Region

#Region "Form LoadSettings & SaveSettings"


    Private Sub LoadSettings()
        Try

            ' Exceptions are swallowed, so a styling failure does not stop the form from loading.
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on FormClosed; its body is empty.
    ''' </summary>
    Private Sub SaveSettings()
        Try


        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Set User Access"

    ''' <summary>
    ''' Empty; FormLoadEvents calls it after the first fill and before LoadSettings.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
