' Shows one invoice detail row read-only: the good's name, barcode and technical number at the
' top, and a grid of the rows returned for it by PR_InvoiceD.Select_All_2. The caller sets RowID_
' before the form loads, because loading reads it to fetch the detail row. SHOW_INFO_ stores the
' good ID in CM_Good_ID_, which ShowBarcode then reads. Fill_Grid then binds the grid and
' reselects the row that was current before.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.Purchase

Public Class PR_FrmViewInvoiceD_Components
    ''' <summary>
    ''' Detail row to display; while it stays -1, the lookups run with -1 and the fields stay blank.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Grid row key captured before rebinding, so Fill_Grid can select the same row again
    ''' afterwards.
    ''' </summary>
    Private current_RowID As Long = -1
    Private CM_Good_ID_ As Long = -1


#Region "Exit"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Closing through the button still raises FormClosing, so SaveSettings runs.
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
            Case Keys.Insert
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The row-count check avoids moving within an empty grid.
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub
#End Region

#Region "ShowDataToControls"
    Private Sub SHOW_INFO_()
        Dim bRes As Boolean = False
        ' Errors from every step are gathered in Err_ and shown once, only when the whole block
        ' did not finish.
        Err_.ClearErr()
        Try
            Dim CM_GoodTechnicalNoH_ID_ As Long = -1
            '============= Get Good ID and CM_GoodTechnicalNoH_ID
            Dim objInvoiceD As New PR_InvoiceD
            Dim dt As New DataTable
            dt = objInvoiceD.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                ' CM_Good_ID_ must be set before ShowBarcode, which reads it instead of taking a
                ' parameter.
                CM_Good_ID_ = CType(GetNumericValue(dt.Rows(0).Item("CM_Good_ID"), -1), Int64)
                ShowBarcode()
                CM_GoodTechnicalNoH_ID_ = CType(GetNumericValue(dt.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1), Int64)
            End If

            Dim objGood As New CM_Good
            Dim dtGood As New DataTable
            dtGood = objGood.Select_By_RowID(CM_Good_ID_)
            If dtGood.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(dtGood.Rows(0).Item("RowName"), "")
            End If

            Dim objCM_GoodTechnicalNoH As New CM_GoodTechnicalNoH
            Dim dtCM_GoodTechnicalNoH As New DataTable
            dtCM_GoodTechnicalNoH = objCM_GoodTechnicalNoH.Select_By_RowID(CM_GoodTechnicalNoH_ID_)
            If dtCM_GoodTechnicalNoH.Rows.Count > 0 Then
                txtTechnicalNo.Text = GetStringValue(dtCM_GoodTechnicalNoH.Rows(0).Item("TechnicalNo"), "")
            End If

            bRes = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If bRes = False Then
            Err_.MsgErr()
        End If
    End Sub

    Public Sub Fill_Grid()
        Dim dt As New DataTable
        Set_current_RowID()
        Dim obj = New PR_InvoiceD
        dt = obj.Select_All_2(RowID_, "")
        Me.GridEX1.DataSource = dt

        ' If no row was current, the search runs for RowID -1.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first, so every early exit leaves -1 rather than a stale key.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

#End Region

#Region "Form Events"

    Private Sub FormLoadEvents()
        SHOW_INFO_()
        Fill_Grid()
        ' Stops the form from shrinking below the size it opened with.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub ShowBarcode()
        ' Barcode errors are ignored, so a failed lookup leaves the text box unchanged and does
        ' not raise SHOW_INFO_'s error message.
        Try

            Dim objGoodCodes As New CM_GoodCodes
            Me.txtBarcode.Text = objGoodCodes.Get_Barcode(Me.CM_Good_ID_)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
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
