' Shows read-only details of one sale invoice line. On load it looks up the line by RowID_, then
' the good and technical-number records that line points to, and fills the name, barcode and
' technical-number boxes. It then binds a grid of rows queried by the same RowID_. RowID_ must be
' set by the opening code before the form loads, since every query keys off it. CM_Good_ID_ is
' state shared between SHOW_INFO_, which writes it, and ShowBarcode, which reads it.
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.PublicVariables

Public Class SL_FrmViewInvoiceD_Components

#Region "Declare"

    ''' <summary>
    ''' Key of the invoice detail row to display; it stays -1 unless the caller assigns it before
    ''' showing the form.
    ''' </summary>
    Public RowID_ As Int64 = -1
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' RowID of the grid row that was selected before a refill, kept so Fill_Grid can select it
    ''' again after rebinding.
    ''' </summary>
    Private current_RowID As Int64 = -1
    Private CM_Good_ID_ As Int64 = -1

#End Region

#Region "Methods"

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                ' Routes Escape through the exit button so closing still runs FormClosing and
                ' SaveSettings.
                btnExit.PerformClick()
            Case Keys.F2, Keys.F3
            Case Keys.Insert
        End Select

    End Sub

    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If

            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select

    End Sub

    Private Sub SHOW_INFO_()

        Dim has_err As Boolean = False
        Err_.ClearErr()

        Try

            Dim fieldID As Int64 = -1

            Dim Obj_ As ERP_DatabaseLayer.Sale.SL_InvoiceD = New ERP_DatabaseLayer.Sale.SL_InvoiceD
            Dim Dt_ As DataTable = New DataTable()

            Dt_ = Obj_.Select_By_RowID(RowID_)

            If Dt_.Rows.Count > 0 Then
                ' ShowBarcode reads CM_Good_ID_, so it must be called only after this assignment.
                CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_.Rows(0)("CM_Good_ID"), -1)
                ShowBarcode()

                fieldID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_.Rows(0)("CM_GoodTechnicalNoH_ID"), -1)
            End If


            Dim ObjGood_ As ERP_DatabaseLayer.CommodityManagement.CM_Good = New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim DtGood_ As DataTable = New DataTable()

            ' If the invoice row was not found, CM_Good_ID_ keeps its earlier value (-1 on first
            ' load) and fieldID stays -1. These lookups still run and leave the boxes unchanged
            ' when nothing matches.
            DtGood_ = ObjGood_.Select_By_RowID(CM_Good_ID_)

            If DtGood_.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DtGood_.Rows(0)("RowName"), "")
            End If


            Dim ObjTechnicalNoH_ As ERP_DatabaseLayer.CommodityManagement.CM_GoodTechnicalNoH = New ERP_DatabaseLayer.CommodityManagement.CM_GoodTechnicalNoH
            Dim DtTechnicalNoH_ As DataTable = New DataTable()

            DtTechnicalNoH_ = ObjTechnicalNoH_.Select_By_RowID(fieldID)

            If DtTechnicalNoH_.Rows.Count > 0 Then
                txtTechnicalNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DtTechnicalNoH_.Rows(0)("TechnicalNo"), "")
            End If

            ' Reached only when no exception was thrown; the error message below is shown only
            ' when an exception skipped this line.
            has_err = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        If (has_err = False) Then
            Err_.MsgErr()
        End If

    End Sub

    Public Sub Fill_Grid()

        Dim Dt_ As New DataTable

        ' Runs before DataSource is replaced, so the previously selected row can be found again
        ' after rebinding.
        Set_current_RowID()

        Dim Obj_ As ERP_DatabaseLayer.Sale.SL_InvoiceD = New ERP_DatabaseLayer.Sale.SL_InvoiceD
        ' Lists the rows returned for the same RowID_ with an empty second argument; Fill_Grid is
        ' public so other code can refresh the grid.
        Dt_ = Obj_.Select_All_2(RowID_, "")
        Me.GridEX1.DataSource = Dt_
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()

        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    Private Sub FormLoadEvents()

        ' Details are loaded before the grid, and the grid style is applied only after its data is
        ' bound.
        SHOW_INFO_()
        Fill_Grid()

        ' Takes the form's size at load time as the smallest size the user can shrink it to.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()

    End Sub

    Private Sub ShowBarcode()
        Try
            Dim Obj As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            ' Any error here is swallowed, so a failed barcode lookup leaves the box unchanged and
            ' never reaches Err_.
            txtBarcode.Text = Obj.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception


        End Try

    End Sub

    Private Sub LoadSettings()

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

#End Region

End Class
