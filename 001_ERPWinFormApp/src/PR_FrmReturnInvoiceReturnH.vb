' Shows rows from the PR_InvoiceReturnH data layer in a Janus grid and lets the user pick one.
' Filters come from an optional vendor, an optional supplier, a Farsi date range or document
' number range, and an extra where clause. Fill_Grid gathers these, queries Select_All, rebinds
' the grid and moves back to the row that was current before. The caller can set IsShowMaximized
' and WhereCondition before the form loads. After it closes, the caller reads IsSelected and then
' ReturnRowID.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.FarsiDate
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Common
Imports MelriRia
Imports System.Windows.Forms.Keys
Imports System.Windows.Forms

Public Class PR_FrmReturnInvoiceReturnH

    ''' <summary>
    ''' RowID of the grid row that was current before the last refill; -1 means none was recorded.
    ''' Fill_Grid uses it to move back to that row after rebinding.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the table from the latest Select_All call, which is also the grid's data source.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Vendor and supplier IDs passed to Select_All; -1 is the value kept when nothing has been
    ''' picked or after the matching Remove button.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1

#Region "Properties"

    Dim IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Extra clause passed to Select_All. If it is still empty at load it becomes "and (1=1)". Each
    ''' search in either where control replaces it rather than adding to it.
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property WhereCondition As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property


    ''' <summary>
    ''' Stays -1 until btnSelect stores the current row's RowID; -1 is also the fallback passed to
    ''' GetNumericValue for that cell.
    ''' </summary>
    Dim ReturnRowID_ As Long = -1
    Public Property ReturnRowID As Long
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal Value As Long)
            ReturnRowID_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Set to True only by btnSelect. Closing by Escape or Exit leaves it False, so callers should
    ''' check it before trusting ReturnRowID.
    ''' </summary>
    Dim IsSelected_ As Boolean = False
    Public Property IsSelected As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property
#End Region

#Region "FormMain_Events"


    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()

    End Sub

    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' The first Escape only hides the ucWhere2 search panel when it is open; Escape closes the
        ' form only when the panel is already hidden. F2, Insert and F3 do nothing yet.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.F2, Keys.Insert

            Case Keys.F3

        End Select

    End Sub

#End Region

#Region "GridEX1_Events"

    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Guarded so Home and End do nothing on an empty grid.
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click goes through btnSelect so it uses the same guards and closes the form the
        ' same way.
        btnSelect.PerformClick()

    End Sub

    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

#End Region

#Region "UcGridToolBar1_Events"

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ' The panel is brought to the front so it is drawn over the grid when shown.
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "UcWhere_Events"

    ''' <summary>
    ''' Both where controls overwrite WhereCondition_ and refill at once; ucWhere2 also hides its
    ''' panel after the search.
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

#Region "Filters_Events"

    ''' <summary>
    ''' One handler serves both option buttons and the check box. It disables every date and doc-no
    ''' control, then enables only the chosen group. When the check box is off, both groups stay
    ''' disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        '-
        ' Filter by Date
        '-
        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Filter by DocNo
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()

        End If

    End Sub


    ''' <summary>
    ''' UserVendorSelection
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' Opens the person picker limited to vendors and looks up the code and name for the
        ' returned ID. The ID field is set only after both lookups succeed, so an exception shows
        ' its message and keeps the previous vendor. The grid is not refilled here; the new filter
        ' applies on the next Fill_Grid.
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then
                    Dim GNPersonTypeDL As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Dim RowCode As String = GNPersonTypeDL.Get_RowCode(.ReturnRowID)
                    Dim PersonName As String = GNPersonTypeDL.Get_GN_Person_ID_N(.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = RowCode
                    txtGN_Person_ID_N_Vendor.Text = PersonName
                End If
            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the vendor filter back to -1; like selection, this does not refill the grid.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' USerSupplierSelection
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        ' Same flow as the vendor picker, but the picker is limited to suppliers and the result
        ' fills the supplier field and text boxes.
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If .IsSelected Then
                    Dim GNPersonTypeDL As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Dim RowCode As String = GNPersonTypeDL.Get_RowCode(.ReturnRowID)
                    Dim PersonName As String = GNPersonTypeDL.Get_GN_Person_ID_N(.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = RowCode
                    txtGN_Person_ID_N_Supplier.Text = PersonName
                End If
            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the supplier filter back to -1 without refilling the grid.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        ' Three guards: no rows, no current row, or a non-data row (negative index) leave the form
        ' open with IsSelected still False.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ReturnRowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        IsSelected_ = True
        Close()
    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Close()
    End Sub

#End Region

    ''' <summary>
    ''' The order matters. WhereCondition_ must get its default before Fill_Grid sends it to
    ''' Select_All. The toolbar key joins the form name and the user's RowID, so toolbar settings
    ''' are kept per user.
    ''' </summary>
    Private Sub FormLoadEvents()

        ' if full screen
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        '
        ' set ToolBarSetting for user
        '
        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With


        '
        'default ExtraWhere
        '
        If String.IsNullOrEmpty(WhereCondition_) Then WhereCondition_ = "and (1=1)"

        '
        ' Fill Data
        '
        UcFarsiDate1.Value = strFarsiDate
        UcFarsiDate2.Value = strFarsiDate
        Fill_Grid()


        '
        ' Set ControlUI-WhereBuilder,...
        '
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()


        '
        ' Set user access
        '
        SetUserAccess()

        '
        ' Load Grid,Form Settings
        '
        LoadSettings()

    End Sub

    ''' <summary>
    ''' A check box selects the search mode. If it is off, the mode is All whatever option is
    ''' chosen. If it is on with optDocNo checked, the mode is DocNo. Doc-no text that is not
    ''' numeric becomes -1.
    ''' </summary>
    Sub Fill_Grid()


        ' Must run before DataSource is replaced, while the old current row still exists.
        Set_current_RowID()


        Dim objDL As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
        Dim SearchDoc As Enums.SearchDocs
        Dim DocNo1 As Long = WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Long = WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        SearchDoc = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDoc = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                SearchDoc = Enums.SearchDocs.FDate
            End If


        End If

        ' Every filter value is sent whatever SearchDoc is; the mode tells the data layer which of
        ' the date or doc-no pairs to use.
        dt_ = objDL.Select_All(GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDoc, WhereCondition_)
        GridEX1.DataSource = dt_


        SetFastReportDataTable()


        '
        ' Find previously current row in grid
        '
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        ' Reset first so a value left from an earlier refill is never reused when the guards below
        ' exit.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()

    End Sub




    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style. Any exception is swallowed so a styling failure does
            ' not stop the form from loading.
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
