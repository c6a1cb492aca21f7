' Shows one detail row chosen by RowID_: the good's name, barcode and technical number, plus a
' Janus GridEX grid of rows from Select_All_2. On load, SHOW_INFO_ reads the row and stores its
' good id in CM_Good_ID_, which ShowBarcode and the CM_Good lookup then use. Fill_Grid then binds
' the grid and tries to reselect the row that was current before rebinding. RowID_ should be set
' before the form loads; otherwise -1 is passed to every lookup.
Imports System.Windows.Forms
Imports ERP_Common
Imports ERP_DatabaseLayer.CommodityManagement

Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer.Sale
Imports WelmeviaLibrary.WelmeviaValidation

Public Class SL_FrmViewBeforeInvoiceD_Components
    ''' <summary>
    ''' Key of the detail row. It is read only during load, so changing it later has no effect until
    ''' the lookups run again.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' RowID of the grid's current row, captured before rebinding. It is -1 when no row is current.
    ''' </summary>
    Private current_RowID As Long = -1

    ''' <summary>
    ''' Stays -1 unless SHOW_INFO_ finds the detail row.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1


#Region " Event "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()

    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape goes through the exit button, so closing still runs FormClosing and
                ' SaveSettings.
                Me.btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
            Case Keys.Insert
        End Select

    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Move calls run only when the grid has rows.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select

    End Sub


#End Region


#Region " Method "
    Private Sub SHOW_INFO_()


        Dim Done_ As Boolean = False

        ' Done_ turns true only if all three lookups finish. An exception's message is kept and
        ' reported once through Err_.MsgErr.
        Err_.ClearErr()

        Try
            Dim CM_GoodTechnicalNoH_ID As Long = -1

            Dim obj As SL_BeforeInvoiceD
            Dim dt As DataTable

            obj = New SL_BeforeInvoiceD
            dt = New DataTable
            dt = obj.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                CM_Good_ID_ = Convert.ToInt64(GetNumericValue(dt.Rows(0).Item("CM_Good_ID"), -1))
                ' Called only after CM_Good_ID_ is assigned, because ShowBarcode reads that field.
                ShowBarcode()
                CM_GoodTechnicalNoH_ID = Convert.ToInt64(GetNumericValue(dt.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1))
            End If

            Dim obj_ As CM_Good
            Dim dt_ As DataTable

            obj_ = New CM_Good
            dt_ = New DataTable
            ' Runs even when the detail row was not found, in which case it looks up id -1 and the
            ' name box is left unchanged.
            dt_ = obj_.Select_By_RowID(CM_Good_ID_)
            If dt_.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(dt_.Rows(0).Item("RowName"), "")

            End If


            Dim obj__ As CM_GoodTechnicalNoH
            Dim dt__ As DataTable

            obj__ = New CM_GoodTechnicalNoH
            dt__ = New DataTable
            dt__ = obj__.Select_By_RowID(CM_GoodTechnicalNoH_ID)
            If dt__.Rows.Count > 0 Then
                txtTechnicalNo.Text = GetStringValue(dt__.Rows(0).Item("TechnicalNo"), "")
            End If


            Done_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If Not Done_ Then
            Err_.MsgErr()
        End If

    End Sub

    Sub Fill_Grid()
        Dim dt As New DataTable

        ' Must run before DataSource is replaced, since rebinding loses the current row.
        Set_current_RowID()

        Dim obj As New SL_BeforeInvoiceD
        dt = obj.Select_All_2(RowID_, "")

        GridEX1.DataSource = dt

        ' Searches the new data for the saved RowID to restore the selection. When nothing was
        ' current, it searches for -1.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub


    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

    End Sub

    Private Sub FormLoadEvents()

        SHOW_INFO_()
        Fill_Grid()
        ' Stops the user from shrinking the form below its size at load.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub ShowBarcode()
        Try
            Dim obj As New CM_GoodCodes
            ' Any error is swallowed, leaving the barcode box as it was.
            txtBarcode.Text = obj.Get_Barcode(CM_Good_ID_)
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
