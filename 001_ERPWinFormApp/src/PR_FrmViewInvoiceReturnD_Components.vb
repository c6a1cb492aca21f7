' Displays one purchase invoice-return detail row and its components. On load, the detail row is
' read by RowID_ to find its good and technical-number header, which fill the good name, technical
' number and barcode boxes. The grid is then bound to every row returned for that same RowID_, and
' the row that was current before rebinding is reselected. CM_Good_ID_ is shared state: the detail
' lookup sets it and the barcode and good lookups read it, so the detail lookup must run first.
Imports Janus.Windows.GridEX
Imports System.Drawing.Printing
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_Common.PublicClass
Public Class PR_FrmViewInvoiceReturnD_Components
    ''' <summary>
    ''' Read during Load by both the detail lookup and the grid query; if it is left at -1, both
    ''' queries run with -1.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' RowID of the grid's current row, captured before the grid is rebound so Fill_Grid can
    ''' reselect it; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Stays -1 when no detail row is found, and the good and barcode lookups then run with -1.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1
#Region "Controls Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Save Form Settings
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape goes through btnExit so closing follows the same path as the button, including
    ''' FormClosing and SaveSettings.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Loading Form Events
        FormLoadEvents()

    End Sub

    ''' <summary>
    ''' The RowCount check keeps Home and End from moving on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode

            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select
    End Sub
#End Region
    '******************************************************************************************************
    '******************************************************************************************************
    '******************************************************************************************************
    '******************************************************************************************************
#Region "Functions&Procedures"


    Private Sub SHOW_INFO_()
        Dim Res_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            ' Stays -1 when the detail row is missing, so the technical-number lookup below then
            ' runs with -1.
            Dim CM_GoodTechnicalNoH_ID As Long = -1
            Dim l_PR_InvoiceReturnD As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnD
            Dim dt1 As New DataTable
            dt1 = l_PR_InvoiceReturnD.Select_By_RowID(RowID_)
            If dt1.Rows.Count > 0 Then
                CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("CM_Good_ID"), -1)
                ' Runs right after CM_Good_ID_ is set because ShowBarcode reads that field; it
                ' swallows its own errors, so a barcode failure never reaches the message below.
                Call ShowBarcode()
                CM_GoodTechnicalNoH_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt1.Rows(0)("CM_GoodTechnicalNoH_ID"), -1)
            End If
            Dim l_CM_Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dt2 As New DataTable
            dt2 = l_CM_Good.Select_By_RowID(CM_Good_ID_)
            If dt2.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0)("RowName"), "")
            End If
            Dim l_CM_GoodTechnicalNoH As New ERP_DatabaseLayer.CommodityManagement.CM_GoodTechnicalNoH
            Dim dt3 As New DataTable
            dt3 = l_CM_GoodTechnicalNoH.Select_By_RowID(CM_GoodTechnicalNoH_ID)
            If dt3.Rows.Count > 0 Then
                txtTechnicalNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt3.Rows(0)("TechnicalNo"), "")
            End If
            Res_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' Res_ is only set once all three lookups finish, so any exception shows its message, which
        ' the Catch records.
        If Res_ = False Then
            PublicVariables.Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' The current RowID is read before DataSource is replaced, so it comes from the old data; Find
    ''' then reselects that row in the new data. On the first load nothing is current, so Find
    ''' searches for -1.
    ''' </summary>
    Sub Fill_Grid()
        Dim dt As New DataTable
        Call Set_current_RowID()
        Dim l_PR_InvoiceReturnD As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnD
        dt = l_PR_InvoiceReturnD.Select_All_2(RowID_, "")
        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Every early exit leaves current_RowID at -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A cell value that is not numeric falls back to -1.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub FormLoadEvents()


        ' Must run before Fill_Grid so the text boxes are filled before the grid is bound.
        SHOW_INFO_()
        'Fill the components grid
        Call Fill_Grid()

        'Set form minimum size to accept controls visibility(Right to Left or back to normal)
        Me.MinimumSize = Me.Size

        'Set form controls access
        SetUserAccess()

        'Load form saved settings
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Any error is swallowed and txtBarcode keeps its earlier text.
    ''' </summary>
    Private Sub ShowBarcode()
        Try

            Dim l_CM_GoodCodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = l_CM_GoodCodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the grid style is applied here.
    ''' </summary>
    Private Sub LoadSettings()
        'Load form saved settings and fill last saved values
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        'Save form settings
        Try
        Catch ex As Exception

        End Try

    End Sub
#End Region

    Private Sub SetUserAccess()

    End Sub

End Class
