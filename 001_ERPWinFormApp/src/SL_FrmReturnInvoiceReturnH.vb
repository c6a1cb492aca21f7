' A lookup form lists sales invoice return headers in a Janus grid and hands the chosen row's
' RowID back to the form that opened it. The caller can set IsShowMaximized before showing it,
' then reads IsSelected and ReturnRowID after it closes. All data goes through Fill_Grid, which
' queries SL_InvoiceReturnH.Select_All. The query uses the customer and marketer IDs picked
' through the person dialogs, the sale center and delivery place lookups, an optional date or
' document-number range, and the where clause from the search controls. After each refill,
' Fill_Grid tries to reselect the row that was current before.
Imports DevComponents.DotNetBar
Imports MelriRia
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.ClsGeneral
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports Com = ERP_Common
Imports Db = ERP_DatabaseLayer

Public Class SL_FrmReturnInvoiceReturnH


#Region "Public Properties"
    ''' <summary>
    ''' RowID of the row that was current just before a refill, so Fill_Grid can find it again after
    ''' rebinding. It is -1 when there was no usable current row.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Holds the table returned by the last Select_All call, which is bound to GridEX1.
    ''' </summary>
    Private dt_ As New DataTable

    ''' <summary>
    ''' Customer filter ID. The select button sets it, the remove button resets it to -1, and every
    ''' Fill_Grid call passes it to Select_All.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Long = -1
    ''' <summary>
    ''' Marketer filter ID, kept the same way as the customer ID above.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long = -1

    ''' <summary>
    ''' Read only once, in FormLoadEvents, to decide whether the window opens maximized.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = False
    ''' <summary>
    ''' Extra condition passed to Select_All. FormLoadEvents overwrites it with "and (1=1)", so a
    ''' value set before the form loads is replaced. Later, each search control replaces it whole
    ''' rather than adding to it.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' Stays -1 until btnSelect_Click reads the current row's RowID.
    ''' </summary>
    Private ReturnRowID_ As Long = -1
    ''' <summary>
    ''' Becomes True only in btnSelect_Click, so closing with Escape or Exit leaves it False for the
    ''' caller.
    ''' </summary>
    Private IsSelected_ As Boolean = False

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Public Property WhereCondition() As [String]
        Get
            Return WhereCondition_
        End Get

        Set(ByVal Value As [String])
            WhereCondition_ = Value
        End Set
    End Property
    Public Property ReturnRowID() As Long
        Get
            Return ReturnRowID_
        End Get

        Set(ByVal Value As Long)
            ReturnRowID_ = Value
        End Set
    End Property
    Public Property IsSelected() As [Boolean]
        Get
            Return IsSelected_
        End Get

        Set(ByVal Value As [Boolean])
            IsSelected_ = Value
        End Set
    End Property
#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed( _
            ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed


        SaveSettings()

    End Sub
    Private Sub ThisForm_Load( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load


        Call FormLoadEvents()

    End Sub
    Private Sub ThisForm_KeyDown( _
          ByVal sender As Object, _
          ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


        ' The first Escape only hides the floating ucWhere2 search panel when it is open; Escape
        ' closes the form only when that panel is hidden.
        Select Case e.KeyCode

            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                    Exit Sub
                End If

                Me.Close()

            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3


        End Select

    End Sub

    Private Sub GridEX1_KeyDown( _
       ByVal sender As System.Object, _
       ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown


        Select Case e.KeyCode

            Case Keys.Home
                ' The RowCount checks keep the grid from moving when it holds no rows.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If

            Case Keys.End
                ' Go to last row of the data in the grid 
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If

        End Select


    End Sub

    Private Sub GridEX1_RowDoubleClick( _
          ByVal sender As Object, _
          ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

        ' A double-click goes through the Select button, so the same row checks and return values
        ' apply.
        Me.btnSelect.PerformClick()

    End Sub

#End Region

#Region "     Grid Toolbar1     "

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click

        ' Toggles the floating search panel and brings it to the front so the grid does not cover
        ' it.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()

    End Sub
    Private Sub ucWhere1_Search_Click( _
            ByVal WhereClasue As String) Handles ucWhere1.Search_Click

        ' The clause from the search control replaces the whole previous condition, and the grid
        ' is refilled straight away.
        WhereCondition_ = WhereClasue
        Call Fill_Grid()


    End Sub
    Private Sub ucWhere2_Search_Click( _
        ByVal WhereClasue As String) Handles ucWhere2.Search_Click


        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ' The panel is hidden only after the refill, so it stays open if Fill_Grid throws.
        ucWhere2.Visible = False

    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click

        ucWhere2.Visible = False

    End Sub

#End Region

    ''' <summary>
    ''' One handler serves both option buttons and the filter checkbox. It disables every range
    ''' input first and then enables only the pair that matches the checked option, and only when
    ''' the checkbox is on. With the checkbox off, both pairs stay disabled. Fill_Grid reads the
    ''' checkbox and options directly, not these Enabled states.
    ''' </summary>
    Private Sub optFDate_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles optDocNo.CheckedChanged, optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        Me.UcFarsiDate1.Enabled = False
        Me.UcFarsiDate2.Enabled = False
        Me.txtDocNo1.Enabled = False
        Me.txtDocNo2.Enabled = False

        Me.lblDocNo1.Enabled = False
        Me.lblDocNo2.Enabled = False
        Me.lblFDate1.Enabled = False
        Me.lblFDate2.Enabled = False

        If (optFDate.Checked And chkFilter_FDateOrDocNo.Checked = True) Then

            Me.UcFarsiDate1.Enabled = True
            Me.UcFarsiDate2.Enabled = True
            Me.lblFDate1.Enabled = True
            Me.lblFDate2.Enabled = True
            UcFarsiDate1.Focus()

        ElseIf (optDocNo.Checked And chkFilter_FDateOrDocNo.Checked = True) Then

            Me.txtDocNo1.Enabled = True
            Me.txtDocNo2.Enabled = True
            Me.lblDocNo1.Enabled = True
            Me.lblDocNo2.Enabled = True
            txtDocNo1.Focus()

        End If

    End Sub

#Region "     Private Methods     "

    ''' <summary>
    ''' Opens the person picker limited to the customer type. When a person is picked, it fetches
    ''' that record's row code and name for display. The ID is stored only after both lookups
    ''' succeed, so if a lookup throws, the previous filter stays in place. The grid is not refilled
    ''' here.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            Using __FrmReturn As New GN_FrmReturnPerson_PersonType
            With __FrmReturn
                .GN_Fix_PersonType_ID_ = Enums.GN_PersonType.Customer
                .ShowDialog()

                If .IsSelected Then
                    Dim newID As Long = .ReturnRowID

                    Dim obj As New Db.General.GN_Person_GN_Fix_PersonType()

                    Dim rowCode As String = obj.Get_RowCode(newID)
                    Dim personName As String = obj.Get_GN_Person_ID_N(newID)
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = newID
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = rowCode
                    Me.txtGN_Person_ID_N_Customer.Text = personName
                End If

            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        ' Sets the customer filter back to its cleared value -1 and empties the display boxes.
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        Me.txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    ''' <summary>
    ''' Works like the customer picker, but for the marketer person type.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using __FrmReturn As New GN_FrmReturnPerson_PersonType
            With __FrmReturn
                .GN_Fix_PersonType_ID_ = Enums.GN_PersonType.Marketer
                .ShowDialog()

                If .IsSelected Then
                    Dim newID As Long = .ReturnRowID

                    Dim obj As New Db.General.GN_Person_GN_Fix_PersonType()

                    Dim rowCode As String = obj.Get_RowCode(newID)
                    Dim personName As String = obj.Get_GN_Person_ID_N(newID)
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = newID
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = rowCode
                    Me.txtGN_Person_ID_N_Marketer.Text = personName
                End If

            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This handler is wired to the marketer remove button and clears the marketer filter and its
    ''' display boxes.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        Me.txtGN_Person_ID_N_Marketer.Text = ""
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' Leaves without closing when the grid is empty or has no real current row, such as a
        ' group or header row with a negative index.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The RowID cell is converted with -1 passed as the fallback value.
        ReturnRowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        IsSelected_ = True
        Me.Close()

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' The order of steps matters here. The lookup where clauses are set before Fill_Grid because
    ''' Fill_Grid reads their ReturnId values. WhereCondition_ and the two dates must also be set
    ''' before the first query.
    ''' </summary>
    Private Sub FormLoadEvents()

            If Me.IsShowMaximized_ Then
                Me.WindowState = FormWindowState.Maximized
            End If


        Call Set_ucf_Properties_ucfSL_DeliveryPlace()
        Call Set_ucf_Properties_ucfSL_SaleCenter()

            With Me.UcGridToolBar1
                ' The grid toolbar key joins the form name with the current user's RowID, so each
                ' user gets their own toolbar key. The report name is shared by all users.
                .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
                .UniqNameReport = Me.Name
                .ConnectionString = PublicVariables.CnString
            End With

            ' A condition that is always true and starts with "and", so it can be added after
            ' another condition without narrowing the results.
            WhereCondition_ = "and (1=1)"

            ' Both range ends start at today's date. For example, switching on the date filter
            ' without editing the dates gives only today's returns.
            UcFarsiDate1.Value = FarsiDate.strFarsiDate
            UcFarsiDate2.Value = FarsiDate.strFarsiDate

            Call Fill_Grid()

            Call ucWhere1.UserControl_Load()
            Call ucWhere2.UserControl_Load()

            Call UcGridToolBar1.UserControl_Load()


            Call SetUserAccess()
            Call LoadSettings()

    End Sub

    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        Dim clause As String

        With Me.ucfSL_SaleCenter

            .ConnectionString = PublicVariables.CnString
            clause = ""
            ' Limits the lookup to the current company, using that company's numeric RowID.
            clause += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " + vbCrLf
            .WhereClause = clause

        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        Dim clause As String

        With Me.ucfSL_DeliveryPlace

            .ConnectionString = PublicVariables.CnString
            clause = ""
            ' Uses the same company restriction for delivery places as for sale centers.
            clause += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " + vbCrLf
            .WhereClause = clause

        End With
    End Sub

    Public Sub Fill_Grid()
        ' The current row is captured before dt_ is replaced, because rebinding the grid loses the
        ' selection.
        Call Set_current_RowID()


        Dim Obj As New Db.Sale.SL_InvoiceReturnH()

        ' An empty or non-numeric box gives -1. For example, "" and "12" give FromDocNo -1 and
        ' UpToDocNo 12.
        Dim FromDocNo As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim UpToDocNo As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' Every range value is passed on every call, and this enum is the only thing telling
        ' Select_All which range to use. It stays None when the checkbox is off. With the checkbox
        ' on and optDocNo checked, it becomes No_UpTo_No.
        Dim FilterField_FDate As Enums.SearchDocs = Enums.SearchDocs.None

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                FilterField_FDate = Enums.SearchDocs.No_UpTo_No
            ElseIf optFDate.Checked Then
                FilterField_FDate = Enums.SearchDocs.FDate_UpTo_FDate
            End If
        End If


        dt_ = Obj.Select_All( _
                GN_Person_GN_Fix_PersonType_ID_Customer_, _
               GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                CLng(Me.ucfSL_SaleCenter.ReturnId), _
                CLng(Me.ucfSL_DeliveryPlace.ReturnId), _
                     UcFarsiDate1.Value, _
                 UcFarsiDate2.Value, _
                FromDocNo, _
                 UpToDocNo, _
            FilterField_FDate, _
            WhereCondition_)

        GridEX1.DataSource = dt_

        Call SetFastReportDataTable()

        ' Looks for the saved RowID in the new data to restore the previous selection. When
        ' current_RowID is -1, the search is for -1.
        Call GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)


    End Sub
    Private Sub Set_current_RowID()
        ' Resets to -1 first, so any early exit below leaves "no previous row".
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        ' Reads the RowID the same way as btnSelect_Click, with the same -1 fallback.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    Private Sub SetFastReportDataTable()
    End Sub

    Private Sub LoadSettings()

        Try
            ' Errors from applying the grid style are swallowed, so a styling failure does not
            ' stop the form from loading.
            Call ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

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
