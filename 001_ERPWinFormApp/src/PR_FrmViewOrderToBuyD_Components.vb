' Shows the components of one purchase-order line, identified by RowID_. On load, SHOW_INFO_ reads
' that order line to fill the good's name, barcode and technical-number boxes, then Fill_Grid
' binds the grid to rows fetched for the same RowID_. The shared field CM_Good_ID_ is set by
' SHOW_INFO_ and read by ShowBarcode, so ShowBarcode only sees the right good after that
' assignment. Closing by button or Escape goes through FormClosing, which calls SaveSettings.
Imports ERP_Common
Imports System.Data

Public Class PR_FrmViewOrderToBuyD_Components

    ''' <summary>
    ''' Read on load, so the caller must set it before the form is shown; with the default -1 the
    ''' lookups run with -1.
    ''' </summary>
    Public RowID_ As Int64 = -1
    Public CalledForm_ As Form = Nothing

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape reuses the Exit button, so the close still passes through FormClosing and
    ''' SaveSettings.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2
            Case Keys.F3
            Case Keys.Insert
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Home and End jump only when the grid has rows.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If (GridEX1.RowCount > 0) Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If (GridEX1.RowCount > 0) Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Holds the RowID of the selected grid row across a refill, or -1 when none is selected.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    Dim CM_Good_ID_ As Int64 = -1

#Region "Functions"

    Private Sub SHOW_INFO_()

        Dim result As Boolean = False
        Err_.ClearErr()

        Try

            Dim CM_GoodTechnicalNoH_ID As Int64 = -1
            Dim PR_OrderToBuyD_Tbl As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD()
            Dim PR_OrderToBuyD_dt As New DataTable
            PR_OrderToBuyD_dt = PR_OrderToBuyD_Tbl.Select_By_RowID(RowID_)
            ' If the order line is not found, CM_Good_ID_ keeps its earlier value (-1 at first)
            ' and the technical-number id stays -1. Both lookups below then run with those ids,
            ' and the boxes keep their text when nothing matches.
            If PR_OrderToBuyD_dt.Rows.Count > 0 Then
                Me.CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(PR_OrderToBuyD_dt.Rows(0)("CM_Good_ID"), -1)
                ' Called only after CM_Good_ID_ is assigned, because ShowBarcode reads that field.
                ShowBarcode()
                CM_GoodTechnicalNoH_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(PR_OrderToBuyD_dt.Rows(0)("CM_GoodTechnicalNoH_ID"), -1)
            End If


            Dim CM_Good_db As New ERP_DatabaseLayer.CommodityManagement.CM_Good()
            Dim dr As New DataTable
            dr = CM_Good_db.Select_By_RowID(Me.CM_Good_ID_)
            If dr.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr.Rows(0)("RowName"), "")
            End If


            Dim CM_GoodTechnicalNoH_db As New ERP_DatabaseLayer.CommodityManagement.CM_GoodTechnicalNoH()
            Dim drCM_GoodTechnicalNoH As New DataTable
            drCM_GoodTechnicalNoH = CM_GoodTechnicalNoH_db.Select_By_RowID(CM_GoodTechnicalNoH_ID)
            If drCM_GoodTechnicalNoH.Rows.Count > 0 Then
                txtTechnicalNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(drCM_GoodTechnicalNoH.Rows(0)("TechnicalNo"), "")
            End If


            result = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        ' result becomes True only when the whole Try block finishes, so any exception above leads
        ' to the error message.
        If result = False Then
            Err_.MsgErr()
        End If

    End Sub

    Public Sub Fill_Grid()

        Dim PR_OrderToBuyD_dt As New DataTable
        ' The selection is captured before the DataSource is replaced, so Find can return to the
        ' same RowID afterwards. On first load nothing is selected, so current_RowID is -1.
        Set_current_RowID()

        Dim PR_OrderToBuyD_Tbl As New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD()
        PR_OrderToBuyD_dt = PR_OrderToBuyD_Tbl.Select_All_2(Me.RowID_, "")

        GridEX1.DataSource = PR_OrderToBuyD_dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()

        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID cell yields -1.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub
    ''' <summary>
    ''' Details load before the grid, and the current size becomes the minimum size. The grid style
    ''' is applied last, once the grid has been bound.
    ''' </summary>
    Private Sub FormLoadEvents()
        SHOW_INFO_()
        Fill_Grid()
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Any failure is swallowed and the barcode box keeps its previous text.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_db As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes()
            txtBarcode.Text = CM_GoodCodes_db.Get_Barcode(Me.CM_Good_ID_)
        Catch ex As Exception
        End Try


    End Sub

#End Region


#Region "Common Functions"

    Private Sub LoadSettings()

        Try
            'get settings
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
