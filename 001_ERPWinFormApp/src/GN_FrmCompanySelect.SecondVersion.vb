''' <summary>
''' A form for choosing a company and one of its financial years before the main ERP window opens.
''' On load it fills the company grid, applies the saved filter indexes and moves back to the
''' last-used company and year rows. Moving the current cell in the company grid reloads the year
''' grid for that company, and each grid reload re-selects the row that was current before the
''' reload, matched by RowID. Logging in copies the chosen rows into the shared
''' ERP_Common.PublicVariables info, saves their IDs, shows GN_FrmMainERP and closes this form
''' without ending the application. Both grids also have new, edit and delete buttons, each gated by
''' its own IsAccess code, and deletes run inside a SQL transaction.
''' </summary>
Public Class GN_FrmCompanySelect
    ''' <summary>
    ''' Starts True, so every close path ends the application except login, which sets it to False
    ''' just before closing.
    ''' </summary>
    Private IsApplicationExit_ As Boolean = True

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        IsApplicationExit_ = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close: the filter indexes are saved first, then the application ends unless
    ''' btnLogin_Click cleared the flag.
    ''' </summary>
    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
        If IsApplicationExit_ = True Then
            Application.Exit()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub chkShowInActive_GN_Company_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Fill_Grid()
    End Sub

    Private Sub cboIsActive_GN_Company_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_GN_Company.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub cboIsActive_AC_FinancialYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_FinancialYear.SelectedIndexChanged
        Fill_Grid_2()
    End Sub

    ''' <summary>
    ''' Any move of the current cell in the company grid reloads the year grid, so the year list
    ''' always belongs to the current company row.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        ' Login needs a current, non-negative row in both grids. If either grid has none, the
        ' click does nothing and gives no message.
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        If GridEX2.RowCount = 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX2.CurrentRow) Then
            Exit Sub
        End If
        If GridEX2.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        ' The second argument, -1D, is the fallback value passed to GetNumericValue when it reads
        ' the RowID cell.
        Dim RowID_Company As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
        Dim RowID_FinancialYear As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1D)

        ' The shared company and year info is filled before the main form is shown. If
        ' Select_By_RowID returns no row, the previous shared values stay unchanged.
        Set_CurrentCompanyInfo(RowID_Company)
        Set_CurrentFinancialYearInfo(RowID_FinancialYear)

        'save last login info
        Try
            ' If saving the last-login IDs throws, the error is swallowed, so a settings failure
            ' never blocks the login.
            My.Settings.LastLogin_Company_RowID = RowID_Company
            My.Settings.LastLogin_FinancialYear_RowID = RowID_FinancialYear
            My.Settings.Save()
        Catch ex As Exception

        End Try

        GN_FrmMainERP.Show()
        ' The flag is cleared after the main form is shown and before Close, so Me_FormClosed
        ' skips Application.Exit while GN_FrmMainERP is open.
        IsApplicationExit_ = False
        Me.Close()
    End Sub
    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        ' Double-clicking a year row runs the same checks and steps as the login button.
        Me.btnLogin.PerformClick()
    End Sub

#Region "btnCompany Buttons"

    Private Sub btnNew1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew1.Click
        ' IsAccess is called with True. A False result stops the handler, so no form opens.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(31002, True) Then Exit Sub

        ' The editor is shown modelessly and is given this form's Name, so this handler returns at
        ' once and does not reload the grid itself.
        With New GN_FrmNewCompany
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub

    Private Sub btnEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit1.Click
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(32002, True) Then Exit Sub
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        With New GN_FrmNewCompany
            .CalledFormName_ = Me.Name
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
            ' Edit mode takes the RowID of the current company row. If the cell cannot be read as
            ' a number, -1 is passed.
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            .Show()
        End With
    End Sub

    Private Sub btnDelete1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete1.Click
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(33002, True) Then Exit Sub
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        ' Only a No answer cancels. Any other result returned by Msg.Delete goes on to the delete.
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکورد انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Each delete opens its own connection and transaction. Nothing is shared with the
        ' grid-loading calls, which create their data-layer objects without a connection.
        Dim cn As New Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As Data.SqlClient.SqlTransaction

        Try
            cn.Open()

            tr = cn.BeginTransaction

            Dim cls As New ERP_DatabaseLayer.General.GN_Company(tr, cn)
            ' The delete is committed only when Delete_ reports success; otherwise it is rolled
            ' back. Exceptions are shown to the user, and Finally always closes the connection.
            If cls.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)) = True Then
                tr.Commit()
                ' The company grid is reloaded only after a successful commit, so the deleted row
                ' disappears while the selection logic in Fill_Grid keeps any surviving current
                ' row.
                Fill_Grid()
            Else
                tr.Rollback()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
            tr = Nothing
            cn = Nothing
        End Try
    End Sub

#End Region

#Region "btnFinancialYear Buttons"

    Private Sub btnNew2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew2.Click
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(1010, True) Then Exit Sub

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A new financial year is tied to the current company row, whose RowID is handed to the
        ' editor as GN_Company_ID_.
        Dim RowID_Company As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)

        With New AC_FrmNewFinancialYear
            .GN_Company_ID_ = RowID_Company
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub

    Private Sub btnEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit2.Click
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(2010, True) Then Exit Sub
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If GridEX2.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Edit mode needs both IDs: the company from GridEX1 and the year row from GridEX2.
        Dim RowID_Company As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)

        With New AC_FrmNewFinancialYear
            .CalledFormName_ = Me.Name
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
            .GN_Company_ID_ = RowID_Company
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1D)
            .Show()
        End With
    End Sub

    Private Sub btnDelete2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete2.Click
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(3010, True) Then Exit Sub
        If GridEX2.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX2.CurrentRow) Then
            Exit Sub
        End If
        If GridEX2.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکورد انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim cn As New Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As Data.SqlClient.SqlTransaction

        Try
            cn.Open()

            tr = cn.BeginTransaction

            ' This follows the same commit-on-success, rollback-otherwise pattern as the company
            ' delete, but against AC_FinancialYear with the RowID of the current year row.
            Dim cls As New ERP_DatabaseLayer.Accounting.AC_FinancialYear(tr, cn)
            If cls.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1D)) = True Then
                tr.Commit()
                Fill_Grid()
            Else
                tr.Rollback()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
            tr = Nothing
            cn = Nothing
        End Try
    End Sub

#End Region

#Region "Form Functions"

    Private Sub FormLoadEvents()
        ' The order of these steps matters. The company grid is filled before LoadSettings, so the
        ' saved company RowID can be found. MinimumSize takes the designer size, so the form can
        ' grow but not shrink below it.
        WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToFarsi()
        SetUserAccess()
        Fill_Grid()
        Me.MinimumSize = Me.Size
        LoadSettings()
    End Sub

    ''' <summary>
    ''' This holds the RowID of the company row that was current before the last reload. A value of
    ''' -1 means there was no valid current row.
    ''' </summary>
    Dim current_RowID As Int64 = -1

    ''' <summary>
    ''' Fill_Grid records the current RowID, rebinds GridEX1 to a fresh Select_All result and then
    ''' searches the RowID column for the recorded value. For example, if row 7 was current and the
    ''' filter changes, row 7 is current again after the reload as long as it is still returned.
    ''' </summary>
    Sub Fill_Grid()

        Set_current_RowID()

        Dim cls As New ERP_DatabaseLayer.General.GN_Company
        Dim dt As New DataTable

        ' The filter combo's SelectedIndex is passed as the first argument, so a combo with no
        ' selection passes -1.
        dt = cls.Select_All(CInt(cboIsActive_GN_Company.SelectedIndex), "")

        Me.GridEX1.DataSource = dt

        Me.GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub


    Dim current_RowID_2 As Int64 = -1

    Sub Fill_Grid_2()

        Set_current_RowID_2()

        ' If there is no valid current company row, -1 is sent to Select_All as the company key.
        Dim RowID_Company As Int64 = -1
        If GridEX1.RowCount > 0 Then
            If IsNothing(GridEX1.CurrentRow) = False Then
                If GridEX1.CurrentRow.RowIndex >= 0 Then
                    RowID_Company = GridEX1.CurrentRow.Cells("RowID").Value
                End If
            End If
        End If

        Dim cls As New ERP_DatabaseLayer.Accounting.AC_FinancialYear
        Dim dt As New DataTable

        ' The year list is filtered both by the year combo's index and by the company RowID worked
        ' out above.
        dt = cls.Select_All(CInt(cboIsActive_AC_FinancialYear.SelectedIndex), RowID_Company, "")

        Me.GridEX2.DataSource = dt

        Me.GridEX2.Find(GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID_2, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' The field is reset to -1 before the checks, so an early exit leaves -1 rather than the
        ' RowID from an earlier reload.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub

    Private Sub Set_current_RowID_2()
        ' This does the same for the year grid: reset to -1, then take the current row's RowID
        ' only when a valid current row exists.
        current_RowID_2 = -1
        If GridEX2.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX2.CurrentRow) Then
            Exit Sub
        End If
        If GridEX2.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        current_RowID_2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1D)
    End Sub

    ''' <summary>
    ''' Only the first returned row is used. When the query returns nothing, CurrentCompanyInfo_
    ''' keeps whatever it held before.
    ''' </summary>
    Private Sub Set_CurrentCompanyInfo(ByVal RowID_ As Int64)
        Dim dt As DataTable
        Dim cls As New ERP_DatabaseLayer.General.GN_Company
        dt = cls.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("RowID"), -1D)
            ERP_Common.PublicVariables.CurrentCompanyInfo_.RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            ERP_Common.PublicVariables.CurrentCompanyInfo_.RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
        End If
        dt = Nothing
        cls = Nothing
    End Sub

    ''' <summary>
    ''' This works like Set_CurrentCompanyInfo and also copies the start and end dates, read as
    ''' strings with an empty-string fallback.
    ''' </summary>
    Private Sub Set_CurrentFinancialYearInfo(ByVal RowID_ As Int64)
        Dim dt As DataTable
        Dim cls As New ERP_DatabaseLayer.Accounting.AC_FinancialYear
        dt = cls.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("RowID"), -1D)
            ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateStart = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDateStart"), "")
            ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateEnd = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDateEnd"), "")
        End If
        dt = Nothing
        cls = Nothing
    End Sub

    Private Sub LoadSettings()
        Try
            ' Setting these indexes can raise SelectedIndexChanged, which reloads the matching
            ' grid before the Find calls below run.
            cboIsActive_GN_Company.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Company
            cboIsActive_AC_FinancialYear.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_FinancialYear

            ' The company row is found before the year row. If that move raises
            ' CurrentCellChanged, the year grid is reloaded for the restored company before its
            ' saved year RowID is searched.
            GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"),
                         Janus.Windows.GridEX.ConditionOperator.Equal,
                         My.Settings.LastLogin_Company_RowID,
                         -1,
                         1)

            GridEX2.Find(GridEX2.CurrentTable.Columns("RowID"),
                         Janus.Windows.GridEX.ConditionOperator.Equal,
                         My.Settings.LastLogin_FinancialYear_RowID,
                         -1,
                         1)

            ' Any exception thrown earlier in this Try skips the styling calls too, because the
            ' Catch ignores the error.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' The filter combo indexes are stored and saved together. Errors are swallowed so that
            ' closing the form is never blocked.
            Settings_cboIsActive.Default.cboIsActive_GN_Company = cboIsActive_GN_Company.SelectedIndex
            Settings_cboIsActive.Default.cboIsActive_AC_FinancialYear = cboIsActive_AC_FinancialYear.SelectedIndex

            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
