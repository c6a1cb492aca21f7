' Shows one invoice-return detail record and its related data, read-only. On load, FormLoadEvents
' runs SHOW_INFO_ first: it reads the detail row for RowID_, then looks up the good's name,
' barcode and technical number. Fill_Grid then fills GridEX1 from SL_InvoiceReturnD.Select_All_2
' for the same RowID_. After that the form's minimum size and the grid style are set. Escape
' closes the form, and Home/End jump between grid rows.
Imports System.Data
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Sale
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports System.Windows.Forms

Public Class SL_FrmViewInvoiceReturnD_Components

    ''' <summary>
    ''' The calling form must set this before the form loads, otherwise every lookup runs with -1.
    ''' </summary>
    Public RowID_ As Int64 = -1
    Public CalledForm_ As Form = Nothing 'when other form acallss this form, me ha value

    Dim current_RowID As Int64 = -1 'for refresh Grid

    ''' <summary>
    ''' SHOW_INFO_ sets this and ShowBarcode reads it; it stays -1 when no detail row is found.
    ''' </summary>
    Dim CM_Good_ID_ As Int64 = -1

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'define Escape key to Exit from form
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            ' F2, F3 and Insert are matched but trigger no action.
            Case Keys.F2
            Case Keys.F3
            Case Keys.Insert
        End Select

    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        'Define Home & End Keys
        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Home 'If user presses the Home Key, move the cell to the first row.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If

            Case System.Windows.Forms.Keys.End 'If user presses the End Key, move the cell to the last row.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If

        End Select

    End Sub

    Private Sub SHOW_INFO_()

        Dim Success As Boolean = False
        Err_.ClearErr()
        Try

            Dim CM_GoodTechnicalNoH_ID_ As Int64 = -1


            'SELECT INVOICERETURN INFORMATION
            Dim SL_InvoiceReturnD_CLS As New SL_InvoiceReturnD
            Dim SL_InvoiceReturnD_row As DataTable = New DataTable
            SL_InvoiceReturnD_row = SL_InvoiceReturnD_CLS.Select_By_RowID(RowID_)
            If SL_InvoiceReturnD_row.Rows.Count > 0 Then


                CM_Good_ID_ = CLng(GetNumericValue(SL_InvoiceReturnD_row.Rows(0).Item("CM_Good_ID"), -1))
                ' Must come after CM_Good_ID_ is assigned, because ShowBarcode reads that field.
                ShowBarcode()
                ' Stays -1 if the detail row is missing, so the technical-number lookup below then
                ' runs with -1.
                CM_GoodTechnicalNoH_ID_ = CLng(GetNumericValue(SL_InvoiceReturnD_row.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1))


            End If

            'INFO ABOUT CM_GOOD_ID
            Dim CM_Good_CLS As New CM_Good
            Dim CM_Good_row As DataTable = New DataTable
            ' Runs even when no detail row was found, using the last value of CM_Good_ID_.
            CM_Good_row = CM_Good_CLS.Select_By_RowID(CM_Good_ID_)
            If CM_Good_row.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(CM_Good_row.Rows(0).Item("RowName"), "")

            End If

            'INFO ABOUT TECHNICAL NO
            Dim CM_GoodTechnicalNoH_CLS As New CM_GoodTechnicalNoH
            Dim CM_GoodTechnicalNoH_row As DataTable = New DataTable
            CM_GoodTechnicalNoH_row = CM_GoodTechnicalNoH_CLS.Select_By_RowID(CM_GoodTechnicalNoH_ID_)
            If CM_GoodTechnicalNoH_row.Rows.Count > 0 Then
                txtTechnicalNo.Text = GetStringValue(CM_GoodTechnicalNoH_row.Rows(0).Item("TechnicalNo"), "")

            End If

            ' Reached only if no lookup threw; any exception leaves Success False, and Err_.MsgErr
            ' shows the stored message once below.
            Success = True

        Catch ExErr As Exception
            Err_.ErrDesc = ExErr.Message

        End Try

        If Success = False Then
            Err_.MsgErr()
        End If

    End Sub

    Sub Fill_Grid()

        Dim Ds_INVOICERETURN As New DataTable

        ' Records the selected RowID before DataSource is replaced, so Find can reselect the same
        ' row after a refresh. On first load no row is selected yet, so it stays -1.
        Call Set_current_RowID()
        Dim SL_InvoiceReturnD_cls As New SL_InvoiceReturnD
        Ds_INVOICERETURN = SL_InvoiceReturnD_cls.Select_All_2(RowID_, "")
        GridEX1.DataSource = (Ds_INVOICERETURN)
        ' Searches the RowID column for an equal value and moves the current row to the match, if
        ' there is one.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1

        ' Any failed guard leaves current_RowID at -1, so nothing is reselected after the grid is
        ' refilled.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    'FUNCTION THAT CALL FROM onstart section
    Private Sub FormLoadEvents()

        SHOW_INFO_()

        Fill_Grid()
        ' Fixes the size at load as the minimum, so the form can be enlarged but not shrunk below
        ' it.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_CLS As New CM_GoodCodes
            ' Any exception is swallowed, so the barcode box keeps its previous text.
            txtBarcode.Text = CM_GoodCodes_CLS.Get_Barcode(CM_Good_ID_)
        Catch Exerr As Exception
            'do not give err
        End Try
    End Sub
    Private Sub LoadSettings()
        Try
            ' Called after Fill_Grid, so the style is applied to the grid that is already bound.
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch Exerr As Exception
            'do not give err
        End Try

    End Sub
    ''' <summary>
    ''' Called from FormClosing; the Try block is empty, so closing saves nothing.
    ''' </summary>
    Private Sub SaveSettings()
        Try
        Catch Exerr As Exception
            'do not give err
        End Try

    End Sub
    Private Sub SetUserAccess()


    End Sub
End Class
