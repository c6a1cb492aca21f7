' Shows one before-invoice detail row's good name, technical number and barcode, plus a grid of
' detail rows. On load, SHOW_INFO_ reads the row keyed by RowID_ to get the good and
' technical-number ids and fill the text boxes, then Fill_Grid loads the grid for the same RowID_.
' RowID_ must be set before the form loads. CM_Good_ID_ is shared state: SHOW_INFO_ sets it and
' ShowBarcode reads it.
Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables

Public Class PR_FrmViewBeforeInvoiceD_Components

    ''' <summary>
    ''' Keys both the detail lookup in SHOW_INFO_ and the grid query in Fill_Grid; stays -1 unless
    ''' the caller sets it.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' Holds the grid's selected RowID, captured before a refill so Fill_Grid can select the same
    ''' row again; -1 means no selection.
    ''' </summary>
    Dim current_RowID As Long = -1

    ''' <summary>
    ''' Stays -1 when no detail row is found, and that -1 is then passed to the good lookup.
    ''' </summary>
    Dim CM_Good_ID_ As Long = -1


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                ' Goes through btnExit so Escape closes the form the same way the button does,
                ' which still raises FormClosing.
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
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If

            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' ret_Renamed becomes True only after all three lookups finish; any exception stores its
    ''' message in Err_ and MsgErr shows it. If no detail row exists, both ids stay -1 and the later
    ''' lookups run with -1.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim ret_Renamed As Boolean = False

        Err_.ClearErr()

        Try

            Dim CM_GoodTechnicalNoH_ID_ As Long = -1

            Dim dt As DataTable

            Dim objS As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD

            dt = New DataTable
            dt = objS.Select_By_RowID(RowID_)

            If dt.Rows.Count > 0 Then

                CM_Good_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_Good_ID"), -1)

                ' Called only after CM_Good_ID_ has been set from the detail row, because
                ' ShowBarcode reads that field.
                ShowBarcode()

                CM_GoodTechnicalNoH_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1)

            End If


            Dim dt1 As DataTable
            Dim objCommodity1 As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            dt1 = New DataTable
            dt1 = objCommodity1.Select_By_RowID(CM_Good_ID_)
            If dt1.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt1.Rows(0).Item("RowName"), "")
            End If


            Dim dt2 As DataTable
            Dim objCommodity2 As New ERP_DatabaseLayer.CommodityManagement.CM_GoodTechnicalNoH
            dt2 = New DataTable
            dt2 = objCommodity2.Select_By_RowID(CM_GoodTechnicalNoH_ID_)
            If dt2.Rows.Count > 0 Then
                txtTechnicalNo.Text = WelmeviaValidation.Validating.GetStringValue(dt2.Rows(0).Item("TechnicalNo"), "")
            End If

            ret_Renamed = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If ret_Renamed = False Then
            Err_.MsgErr()
        End If

    End Sub

    Public Sub Fill_Grid()

        Dim dt As New DataTable

        ' Runs before DataSource is replaced, so the RowID is read from the rows currently shown.
        Set_current_RowID()

        Dim obj1 As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD

        dt = obj1.Select_All_2(RowID_, "")

        GridEX1.DataSource = dt

        ' On first load current_RowID is -1, because SHOW_INFO_ and Fill_Grid run before any row
        ' has been selected.
        GridEX1.Find(GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()

        current_RowID = -1

        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If

        ' These guards leave current_RowID at -1 when there is no current row or when its index is
        ' negative.
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    Private Sub FormLoadEvents()

        SHOW_INFO_()

        Fill_Grid()

        ' Set after loading, so the form cannot be shrunk below its initial size.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()

    End Sub

    Private Sub ShowBarcode()

        Try

            Dim objB As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            ' A failed lookup is swallowed, and the barcode box keeps its earlier text.
            txtBarcode.Text = objB.Get_Barcode(CM_Good_ID_)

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

End Class
