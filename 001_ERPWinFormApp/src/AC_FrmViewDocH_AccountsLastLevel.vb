' Shows one accounting voucher: its header fields sit in text boxes and its detail lines, at the
' last account level, sit in a grid. The voucher is picked by RowID_, which callers set before
' showing the form, as the two sibling-view buttons here do. On load, SHOW_INFO_ fills the header
' and its voucher number is copied into txtSearch. Setting txtSearch fires TextChanged, which runs
' Search_: the number is resolved to a RowID, the header is reloaded and Fill_Grid runs.
' Next/Previous only rewrite txtSearch, so they reach the data the same way. The where builders
' replace WhereCondition_ and refill the grid, and each fill also gives the toolbar a trimmed,
' captioned copy of the rows for reports and charts.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary
Imports Janus.Windows.GridEX

Public Class AC_FrmViewDocH_AccountsLastLevel

#Region "Members Definitions"
    ''' <summary>
    ''' Holds the RowID of the grid row selected just before a refill, or -1 when none, so Fill_Grid
    ''' can select that row again after rebinding.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Holds the table last bound to the grid; SetFastReportDataTable works on a copy of it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Holds the voucher header RowID and starts at -1. A caller sets it before Show, and Search_
    ''' replaces it with each number searched.
    ''' </summary>
    Public RowID_ As Int64 = -1
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Holds the extra filter passed to ViewDocD_AccountLastLevel. FormLoadEvents starts it as "and
    ''' (1=1)", and the where controls replace it as a whole.
    ''' </summary>
    Private WhereCondition_ As String

#End Region

#Region "Properties"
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

    'Initialize Clauses
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Loading Actions"


    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' With the where builder open, the first Escape only hides it; a second Escape closes the
    ''' form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Home and End jump to the first or last row; the RowCount check skips the move on an empty
    ''' grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

#End Region

#Region "Tool Bar Actions"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        '***** Opening Where Builder Window
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    ''' <summary>
    ''' Unlike ucWhere2, this builder stays visible after a search; both replace the whole filter
    ''' and refill the grid.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        '****** Search 
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub


    '***********************************************
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click

    End Sub

    ''' <summary>
    ''' The other view gets the same RowID_, with IsShowMaximized off and this form's size and
    ''' location, so it appears where this one was; this form then closes.
    ''' </summary>
    Private Sub btnViewDocH_AccountKol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewDocH_AccountKol.Click
        'Opens AC_FrmViewDocH_AccountsKol Form
        Dim frm As New AC_FrmViewDocH_AccountsKol
        With frm
            .IsShowMaximized = False
            .RowID_ = Me.RowID_
            .StartPosition = FormStartPosition.Manual
            .Size = Me.Size
            .Location = Me.Location
            .Show()
        End With
        Me.Close()
    End Sub
    Private Sub btnViewDocH_LastLevelGrouped_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewDocH_LastLevelGrouped.Click
        'Opens AC_FrmViewDocH_AccountsLastLevelGrouped Form
        Dim frm As New AC_FrmViewDocH_AccountsLastLevelGrouped
        With frm
            .IsShowMaximized = False
            .RowID_ = Me.RowID_
            .StartPosition = FormStartPosition.Manual
            .Size = Me.Size
            .Location = Me.Location
            .Show()
        End With
        Me.Close()
    End Sub

#End Region

#Region "Query Buttons Action"
    ''' <summary>
    ''' Steps forward one voucher number and wraps to the first after the last. For example, with
    ''' first 1 and last 50, "12" becomes "13" and "50" becomes "1". Blank or non-numeric text
    ''' counts as 0, so it yields 1 when last is above 0. The new text fires TextChanged, which
    ''' loads the voucher.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim New_DocNo As Int64
        Dim LastDocNo As Int64

        Dim CurDocNo As Int64
        Dim obj As New AC_DocH
        Dim First_DocNo As Int64

        First_DocNo = obj.Get_First_DocNo
        LastDocNo = obj.Get_Last_DocNo
        CurDocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSearch.Text, 0)

        If CurDocNo < LastDocNo Then
            New_DocNo = CurDocNo + 1
            txtSearch.Text = New_DocNo.ToString
        Else
            New_DocNo = First_DocNo
            txtSearch.Text = New_DocNo.ToString
        End If
    End Sub

    ''' <summary>
    ''' Steps back one number and wraps to the last. For example, with first 1 and last 50, "13"
    ''' becomes "12" and "1" becomes "50". A result of 0 or below is held at 0.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Dim New_DocNo As Int64
        Dim LastDocNo As Int64
        Dim CurDocNo As Int64
        Dim obj As New AC_DocH
        Dim First_DocNo As Int64

        First_DocNo = obj.Get_First_DocNo
        LastDocNo = obj.Get_Last_DocNo
        CurDocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSearch.Text, 0)

        If CurDocNo > First_DocNo Then
            New_DocNo = CurDocNo - 1
            If New_DocNo <= 0 Then New_DocNo = 0
            txtSearch.Text = New_DocNo.ToString
        Else
            New_DocNo = LastDocNo
            txtSearch.Text = New_DocNo.ToString
        End If
    End Sub

    ''' <summary>
    ''' Every change to the text, each keystroke or Next/Previous step, runs a full reload of header
    ''' and grid.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Search_()
    End Sub

#End Region

#Region "FormLoadEvents"

    ''' <summary>
    ''' Order matters here. WhereCondition_ must be set before txtSearch, because setting txtSearch
    ''' can fire Search_ and Fill_Grid at once. SHOW_INFO_ must run first, since txtDocNo supplies
    ''' the search text. If no header is found, txtDocNo is blank. The text then stays unchanged, no
    ''' TextChanged fires and the grid is not filled.
    ''' </summary>
    Private Sub FormLoadEvents()
        '*************************************
        txtSearch.MaxLength = 10
        '*************************************
        '*************************************
        If IsShowMaximized_ = True Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If
        '**************************************
        With UcGridToolBar1
            ' The toolbar key joins the form name and the current user's RowID, giving each user a
            ' separate key per form.
            .UniqName = Me.Name + PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        WhereCondition_ = "and (1=1)"
        '******************************
        SHOW_INFO_()
        txtSearch.Text = txtDocNo.Text
        '*******************************
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        '********************************
        SetUserAccess()
        '************************
        LoadSettings()
    End Sub
#End Region

#Region "Show Info"
    ''' <summary>
    ''' Reads the header row for RowID_. Each field uses the first row, with "" for missing values,
    ''' and all fields are cleared when no row comes back. ReportParameters later reads these text
    ''' boxes, so this must run before Fill_Grid for the report header to match.
    ''' </summary>
    Private Sub SHOW_INFO_()
        '*****************************************************************
        Dim Obj As New AC_DocH
        Dim dt As New DataTable

        dt = Obj.Select_By_RowID_FullInfo(RowID_, "")

        If dt.Rows.Count > 0 Then
            txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("DocNo"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            txtFDate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate"), "")
            txtInsertedBy_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("InsertedBy_N"), "")
            txtUpdatedBy_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("UpdatedBy_N"), "")
            txtAC_Fix_DocHType_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("AC_Fix_DocHType_ID_N"), "")
            txtFDateInsert.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDateInsert"), "")
            txtFDateUpdate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDateUpdate"), "")
            txtFTimeInsert.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FTimeInsert"), "")
            txtFTimeUpdate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FTimeUpdate"), "")
            txtRowUpdateVersion.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowUpdateVersion"), "")
        Else
            txtDocNo.Text = ""
            txtRowDesc.Text = ""
            txtFDate.Text = ""
            txtInsertedBy_N.Text = ""
            txtUpdatedBy_N.Text = ""
            txtAC_Fix_DocHType_ID_N.Text = ""
            txtFDateInsert.Text = ""
            txtFDateUpdate.Text = ""
            txtFTimeInsert.Text = ""
            txtFTimeUpdate.Text = ""
            txtRowUpdateVersion.Text = ""
        End If
        dt = Nothing
        Obj = Nothing

    End Sub
#End Region

#Region "Loading Datagrid and report"
    ''' <summary>
    ''' The selected row's ID is captured before the DataSource is replaced, because rebinding
    ''' changes the current row. After the new rows and the report copy are set, Find selects the
    ''' row with that RowID again if it is still present.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim Obj As New AC_Reports
        dt_ = Obj.ViewDocD_AccountLastLevel(RowID_, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    '***********************************************************'
    Private Sub Set_current_RowID()
        current_RowID = -1

        If Me.GridEX1.RowCount < 0 Then Exit Sub
        ' When there is no current row, current_RowID stays -1, and Find then looks for a RowID of
        ' -1.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    '***********************************************************'
    Private Sub SetFastReportDataTable()
        ' Changes a copy so the grid keeps all its columns, then removes ID and technical columns
        ' and sets Persian captions for the report. Every name used must exist in the query
        ' result: Remove throws on an unknown column, and Item returns Nothing, so setting Caption
        ' on it fails.
        Dim dt As DataTable = dt_.Copy

        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_FinancialYear_ID")
            .Remove("AC_DocH_ID")
            .Remove("AC_AccountTree_ID")
            .Remove("AC_AccountFloat_ID")
            .Remove("AC_ExpenseCenter_ID")
            .Remove("AC_Project_ID")
            .Item("Tot").Caption = "مبلغ جزء"
            .Item("BedTot").Caption = "بدهکار"
            .Item("BesTot").Caption = "بستانکار"
            .Remove("SortInDocH")
            .Remove("AC_Fix_AutoDoc_ID")
            .Remove("AutoDocID")
            .Item("RowDesc").Caption = "شرح آرتیکل"
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه"
            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
            .Remove("UniqueIdentifierValue")
            .Remove("GN_Fix_Systems_ID")
            .Remove("AutoDoc_Recognition")
        End With
        ' The report and the chart share the same trimmed table.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds a one-row table of the header values as the text boxes hold them now. Any error while
    ''' building it is swallowed, and whatever was built so far is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim DT_Params As New DataTable
        Try
            With DT_Params
                .Columns.Add("FDate")
                .Columns.Add("DocNo")
                .Columns.Add("RowDesc")
                .Columns.Add("AC_Fix_DocHType_ID_N")

                .Columns.Item("FDate").Caption = "تاریخ سند"
                .Columns.Item("DocNo").Caption = "شماره سند"
                .Columns.Item("RowDesc").Caption = "شرح سند"
                .Columns.Item("AC_Fix_DocHType_ID_N").Caption = "نوع سند"


                .Rows.Add(txtFDate.Text, _
                          txtDocNo.Text, _
                          txtRowDesc.Text, _
                          txtAC_Fix_DocHType_ID_N.Text)
            End With
        Catch ex As Exception
        End Try
        Return DT_Params
    End Function
#End Region

#Region "Search"
    ''' <summary>
    ''' txtSearch is disabled while loading, and DoEvents lets the screen update first. Focus is
    ''' recorded before disabling, since a disabled box loses focus, and restored in Finally.
    ''' Non-numeric text becomes -1 and is passed to Get_RowID as is.
    ''' </summary>
    Private Sub Search_()
        Dim state As Boolean
        state = txtSearch.Focused
        ' The shown voucher's RowID is saved before RowID_ is overwritten, so a failed load can
        ' fall back to it.
        Dim Previous_RowID As Int64 = RowID_
        txtSearch.Enabled = False
        My.Application.DoEvents()

        Try
            Dim DocNo As Int64
            DocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSearch.Text, -1)

            Dim Obj As New AC_DocH
            RowID_ = Obj.Get_RowID(DocNo)
            Obj = Nothing

            SHOW_INFO_()
            Fill_Grid()

        Catch ex As Exception
            ' Loading failed, so the previously shown voucher is loaded again and the error is shown.
            RowID_ = Previous_RowID
            ' An error while reloading the previous voucher is ignored, so the message box still
            ' shows the first error.
            Try
                SHOW_INFO_()
                Fill_Grid()
            Catch
            End Try
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            txtSearch.Enabled = True
            If state Then txtSearch.Focus()
        End Try
    End Sub
#End Region
#Region "Form Settings"
    ''' <summary>
    ''' Applies the shared grid style; errors are swallowed so styling cannot stop the form from
    ''' loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Call ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Set User Access"
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
