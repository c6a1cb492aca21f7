' A dialog that lists sale invoices to pick against one return invoice header, lets the user
' narrow the list, and hands the chosen invoice's RowID back to the caller. The caller sets
' SL_InvoiceReturnH_ID_, and optionally IsShowMaximized, before showing the form, because Load
' runs Fill_Grid at once. Fill_Grid reads the header's customer, marketer, sale center and
' delivery place. It passes them, with the date or document-number range and the shared
' WhereCondition_, to SL_InvoiceH.Select_For_SL_InvoiceReturnH. A pick by button or double-click
' stores ReturnRowID and sets IsSelected before closing, so the caller reads both after ShowDialog
' returns.
Option Explicit On

Imports ERP_DatabaseLayer
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports MelriRia
Imports ERP_Common
Imports ERP_WinFormApp.ClsGeneral
Imports ERP_DatabaseLayer.Sale
Imports ERP_DatabaseLayer.General

Public Class SL_FrmReturnInvoiceH_ForInvoiceReturnH

    ''' <summary>
    ''' Holds the RowID under the cursor just before a refill, so Fill_Grid can return to the same
    ''' invoice after the data source is replaced. -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Customer and marketer person-type IDs sent to the query. The Remove buttons reset them to
    ''' -1, but Fill_Grid reloads both from the return header on every refill, so a manual pick
    ''' lasts only until the next search.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1
    ''' <summary>
    ''' The return header whose customer, marketer, sale center and delivery place seed each refill.
    ''' It has to be assigned before the form loads.
    ''' </summary>
    Public SL_InvoiceReturnH_ID_ As Int64 = -1

    Private IsShowMaximized_ As Boolean = False
    Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value

        End Set
    End Property

#Region "1-ucWhere"
    Private WhereCondition_ As String
    Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    ''' <summary>
    ''' Stays -1 until a row is picked. It is also -1 if the picked row's RowID cell cannot be read
    ''' as a number.
    ''' </summary>
    Private ReturnRowID_ As Int64 = -1
    Property ReturnRowID() As Int64
        Get
            Return ReturnRowID_
        End Get
        Set(ByVal value As Int64)
            ReturnRowID_ = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True only by btnSelect. Closing with Escape or Exit leaves it False, and that is how
    ''' the caller tells a cancel from a pick.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property


#End Region
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' The first Escape only hides the floating search panel when it is open, and a second
        ' Escape closes the dialog. Insert, F2 and F3 are caught but do nothing.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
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
        ' A double-click goes through btnSelect, so the same empty-grid and current-row checks
        ' apply.
        btnSelect.PerformClick()

    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Both search panels write the same WhereCondition_, so the most recent search from either
        ' one replaces the other's filter.
        WhereCondition_ = WhereClasue
        Fill_Grid()

    End Sub
#Region "1-ucWhere2"
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "3-Filter"
    ''' <summary>
    ''' Shared by both options and the checkbox. It first disables every range input and label, then
    ''' enables only the pair for the checked option, and only when the checkbox is on. For example,
    ''' with the checkbox off, all eight controls stay disabled whichever option is checked.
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
        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub
    '--------Return Person_PersonType
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            ' The picker is limited to the customer person type. Only when the user confirms a row
            ' are the ID, code and name filled, with code and name looked up by the returned ID.
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer   'Customer
                .ShowDialog()
                If .IsSelected = True Then
                    Dim Obj As New GN_Person_GN_Fix_PersonType
                    Dim strRowCode As String = Obj.Get_RowCode(.ReturnRowID)
                    Dim strName As String = Obj.Get_GN_Person_ID_N(.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = strRowCode
                    txtGN_Person_ID_N_Customer.Text = strName
                End If
            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            ' Same flow as the customer picker, but limited to the marketer person type and
            ' filling the marketer fields.
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer    'Marketer
                .ShowDialog()
                If .IsSelected = True Then
                    Dim Obj As New GN_Person_GN_Fix_PersonType
                    Dim strRowCode As String = Obj.Get_RowCode(.ReturnRowID)
                    Dim strName As String = Obj.Get_GN_Person_ID_N(.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = strRowCode
                    txtGN_Person_ID_N_Marketer.Text = strName
                End If
            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Despite its name, this is wired to the marketer Remove button and clears only the marketer
    ''' fields.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub
#End Region

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Three guards (empty grid, no current row, negative row index) return without closing, so
        ' IsSelected stays False.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ReturnRowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        IsSelected_ = True
        Me.Close()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#Region "Enhanc"
    Private Sub FormLoadEvents()
        ' Read only at load, so IsShowMaximized has no effect once the form is shown.
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        Set_ucf_Properties_ucfSL_DeliveryPlace()
        Set_ucf_Properties_ucfSL_SaleCenter()
        With UcGridToolBar1
            ' The toolbar's saved layout is kept per form and per user by appending the current
            ' user's RowID. The report name uses the form name alone, so reports are shared across
            ' users.
            .UniqName = Me.Name + CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        ' The starting condition begins with "and", so it is appended to a larger condition, and
        ' 1=1 filters out nothing.
        WhereCondition_ = "and (1=1)"
        ' Both range ends start at strFarsiDate, so a date search covers that single day until the
        ' user changes them.
        UcFarsiDate1.Value = strFarsiDate
        UcFarsiDate2.Value = strFarsiDate
        ' The first fill runs before the where panels and toolbar are loaded and before
        ' LoadSettings styles the grid.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = CnString
            Dim strW As String = ""
            ' Limits the sale-center lookup to the current company's rows. The delivery-place
            ' lookup below uses the same restriction.
            strW += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            .WhereClause = strW
        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = CnString
            Dim strW As String = ""
            strW += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            .WhereClause = strW
        End With
    End Sub

    Sub Fill_Grid()
        Dim ObjH As New SL_InvoiceReturnH
        ' The header lookups run on every refill, not only the first, so the customer, marketer,
        ' sale center and delivery place always reflect SL_InvoiceReturnH_ID_.
        GN_Person_GN_Fix_PersonType_ID_Customer_ = ObjH.Get_GN_Person_GN_Fix_PersonType_ID_Customer(SL_InvoiceReturnH_ID_)
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = ObjH.Get_GN_Person_GN_Fix_PersonType_ID_Marketer(SL_InvoiceReturnH_ID_)
        ucfSL_SaleCenter.ID = ObjH.Get_SL_SaleCenter_ID(SL_InvoiceReturnH_ID_)
        ucfSL_DeliveryPlace.ID = ObjH.Get_SL_DeliveryPlace_ID(SL_InvoiceReturnH_ID_)


        ' Must run before DataSource is replaced, because the new table resets the current row.
        Set_current_RowID()
        Dim Obj As New SL_InvoiceH
        ' A blank or non-numeric document number becomes -1.
        Dim DocNo1 As Int64 = GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = GetNumericValue(txtDocNo2.Text, -1)
        ' Stays All unless the filter checkbox is on, in which case the checked option chooses
        ' DocNo or FDate. For example, with the checkbox on and optDocNo checked, DocNo is used.
        Dim SrcDocs As Enums.SearchDocs = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SrcDocs = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked = True Then
                SrcDocs = Enums.SearchDocs.FDate
            End If
        End If
        dt_ = Obj.Select_For_SL_InvoiceReturnH(GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, CLng(ucfSL_SaleCenter.ReturnId), CLng(ucfSL_DeliveryPlace.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SrcDocs, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Looks for the remembered RowID in the new rows and moves the cursor to it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so any early exit leaves "no row" instead of a stale ID from an earlier
    ''' refill.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()

    End Sub


    Private Sub LoadSettings()
        ' Any styling error is swallowed, so the dialog still opens with the default grid look.
        Try
            SetDatagridviewStyle(GridEX1)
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
