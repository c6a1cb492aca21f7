Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting

''' <summary>
''' Lets the user pick a company in GridEX1 and one of its financial periods in GridEX2, then stores
''' both as the session's current company and period in PublicVariables and opens the main window.
''' Moving to another company row reloads the period grid through Fill_Grid_2, and each
''' Active/Inactive/All combo reloads its own grid; both reloads record the current RowID first and
''' search for it again after rebinding, so the selection survives a refresh. On load the company
''' grid is filled, then LoadSettings restores the saved filters and the company and period last
''' used at login. Add and edit open separate non-modal forms, delete runs inside a SQL transaction,
''' and ApplyLanguage swaps captions and mirrors button positions and anchors for the current
''' language.
''' </summary>
Public Class GN_FrmCompanySelect
    ''' <summary>
    ''' Decides what FormClosed does. Only btnExit sets it to True, which makes closing end the
    ''' whole application; btnLogin sets it to False, so closing hands control to the main window
    ''' instead. It starts as False, so any other close leaves the application running.
    ''' </summary>
    Dim IsApplicationExit_ As Boolean
    ''' <summary>
    ''' RowID of the company row that was current before the last Fill_Grid, or -1 when there was
    ''' none; Fill_Grid searches for it after rebinding.
    ''' </summary>
    Dim current_RowID As Long
    ''' <summary>
    ''' Same as current_RowID, but for the period grid and Fill_Grid_2.
    ''' </summary>
    Dim current_RowID_2 As Long

    ''' <summary>
    ''' Positions used by ApplyLanguage for the right-to-left layouts (Farsi and Arabic). Each
    ''' control's position is read from one of these pairs on every language change.
    ''' </summary>
    Private btnEdit1_Right_Location As Point
    Private btnNew1_Right_Location As Point
    Private btnDelete1_Right_Location As Point
    Private cboIsActive_GN_Company_Right_Location As Point
    Private btnNew2_Right_Location As Point
    Private btnEdit2_Right_Location As Point
    Private btnDelete2_Right_Location As Point
    Private cboIsActive_AC_FinancialYear_Right_Location As Point
    Private btnLogin_Right_Location As Point
    Private btnExit_Right_Location As Point

    ''' <summary>
    ''' Positions used by ApplyLanguage for the left-to-right English layout, paired one-to-one with
    ''' the right-hand fields above.
    ''' </summary>
    Private btnEdit1_Left_Location As Point
    Private btnNew1_Left_Location As Point
    Private btnDelete1_Left_Location As Point
    Private cboIsActive_GN_Company_Left_Location As Point
    Private btnNew2_Left_Location As Point
    Private btnEdit2_Left_Location As Point
    Private btnDelete2_Left_Location As Point
    Private cboIsActive_AC_FinancialYear_Left_Location As Point
    Private btnLogin_Left_Location As Point
    Private btnExit_Left_Location As Point


    ''' <summary>
    ''' Marks the close as a full application exit before closing, so Me_FormClosed calls
    ''' Application.Exit after saving the filters.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        IsApplicationExit_ = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the filter combos first, so they are persisted whether or not the application then
    ''' exits.
    ''' </summary>
    Private Sub Me_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
        If IsApplicationExit_ = True Then Application.Exit()
    End Sub

    ''' <summary>
    ''' All load-time work is kept in FormLoadEvents.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Reloads the company grid with the current filter.
    ''' </summary>
    Private Sub chkShowInActive_GN_Company_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Fill_Grid()
    End Sub

    ''' <summary>
    ''' The index is cast straight to IsActive inside Fill_Grid, so every change of filter rebinds
    ''' the company grid.
    ''' </summary>
    Private Sub cboIsActive_GN_Company_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_GN_Company.SelectedIndexChanged
        Me.Fill_Grid()
    End Sub

    ''' <summary>
    ''' Reloads only the period grid; the company grid and its selection stay as they are.
    ''' </summary>
    Private Sub cboIsActive_AC_FinancialYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_FinancialYear.SelectedIndexChanged
        Me.Fill_Grid_2()
    End Sub

    ''' <summary>
    ''' Keeps the period grid in step with the chosen company: each move to another company row
    ''' queries that company's periods.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Me.Fill_Grid_2()
    End Sub

    ''' <summary>
    ''' Both grids must have a real current row; any failed check leaves silently without a message.
    ''' An empty period list therefore blocks login for that company.
    ''' </summary>
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click

        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If Me.GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX2.CurrentRow) = True Then Exit Sub
        If Me.GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        ' GetNumericValue falls back to -1 when the cell value is not numeric. For example, a
        ' DBNull RowID gives -1, and the lookups below then find no row.
        Dim RowID_CompanyGN As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, -1), Long)
        Dim RowID_PeriodAC As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX2.CurrentRow.Cells.Item("RowID").Value, -1), Long)

        ' Both lookups read from the database again rather than from the grid cells, so the
        ' session values come from the stored records; if a row is missing, the previous session
        ' values stay unchanged.
        Set_CurrentCompanyInfo(RowID_CompanyGN)
        Set_CurrentFinancialYearInfo(RowID_PeriodAC)
        ' Remembers this choice so LoadSettings can select the same company and period next time.
        ' A failure to save is ignored and does not stop the login.
        Try
            My.Settings.LastLogin_Company_RowID = RowID_CompanyGN
            My.Settings.LastLogin_FinancialYear_RowID = RowID_PeriodAC
            My.Settings.Save()
        Catch exp As Exception

        End Try

        ' Uses the main form's default instance; its captions are set before it is shown.
        GN_FrmMainERP.ApplyLanguage()
        GN_FrmMainERP.Show()
        ' Cleared just before Close, so Me_FormClosed saves the settings but does not end the
        ' application.
        IsApplicationExit_ = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Double-clicking a period is a shortcut for the login button and goes through the same
    ''' checks.
    ''' </summary>
    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        btnLogin.PerformClick()
    End Sub


    ''' <summary>
    ''' Permission 31002 is checked first; passing True appears to let IsAccess report a denial
    ''' itself, since this method shows nothing on failure.
    ''' </summary>
    Private Sub btnNew1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew1.Click
        If Functions.IsAccess(31002, True) = False Then Exit Sub

        ' Show is non-modal, so this method returns at once and does not reload the grid itself.
        Dim frm As New GN_FrmNewCompany
        With frm
            .CalledFormName_ = Me.Name
            .Show()
        End With

    End Sub

    Private Sub btnEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit1.Click
        ' Needs permission 32002 and a current company row.
        If Functions.IsAccess(32002, True) = False Then Exit Sub
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New GN_FrmNewCompany
        With frm
            .CalledFormName_ = Me.Name
            ' Edit mode with the selected company's RowID, which is -1 if the cell is not numeric.
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, -1), Long)
            .Show()
        End With
    End Sub

    Private Sub btnDelete1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete1.Click

        ' Needs permission 33002 and a current company row.
        If Functions.IsAccess(33002, True) = False Then Exit Sub

        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' The prompt matches the session language. Answering No cancels the delete; when
        ' CurrentLanguage is none of the three, no prompt is shown and the delete goes ahead.
        Select Case CurrentLanguage

            Case Language.Farsi
                If Msg.Question("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تایید حذف") = MsgBoxResult.No Then Exit Sub
            Case Language.English
                If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub
            Case Language.Arabic
                If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub
        End Select

        ' The connection and transaction are handed to GN_Company, so Delete_ runs inside this
        ' transaction.
        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction

            Dim obj As New GN_Company(tr, cn)
            Dim blnResult As Boolean = obj.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, -1), Long))

            ' Delete_ reports success as a Boolean. On True the delete is committed and then the
            ' company grid is reloaded, so the reload reads the committed state; on False the
            ' transaction is rolled back and the grid stays as it was.
            If blnResult = True Then
                tr.Commit()
                Me.Fill_Grid()
            Else
                tr.Rollback()

            End If
        Catch ex As Exception
            Try
                If tr IsNot Nothing Then tr.Rollback()
            Catch
            End Try
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        Finally
            cn.Close()
            tr = Nothing
            cn = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Needs permission 1010 and a current company, because a new period is created for the
    ''' selected company's RowID.
    ''' </summary>
    Private Sub btnNew2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew2.Click
        If Functions.IsAccess(1010, True) = False Then Exit Sub
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim RowID_Company As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, -1), Long)

        ' Non-modal, so the period grid is not reloaded from here.
        Dim frm As New AC_FrmNewFinancialYear
        With frm
            .GN_Company_ID_ = RowID_Company
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub

    Private Sub btnEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit2.Click
        ' Needs permission 2010 and current rows in both grids: the company RowID and the period
        ' RowID are both handed to the edit form.
        If Functions.IsAccess(2010, True) = False Then Exit Sub
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If Me.GridEX2.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX2.CurrentRow) = True Then Exit Sub
        If Me.GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_Company As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, -1), Long)
        Dim frm As New AC_FrmNewFinancialYear
        With frm
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.Edit
            .GN_Company_ID_ = RowID_Company
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX2.CurrentRow.Cells.Item("RowID").Value, -1), Long)
            .Show()
        End With
    End Sub

    Private Sub btnDelete2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete2.Click

        ' Needs permission 3010 and a current period row; no current company is required here.
        If Functions.IsAccess(3010, True) = False Then Exit Sub

        If Me.GridEX2.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX2.CurrentRow) = True Then Exit Sub
        If Me.GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub
        ' Same language-dependent confirmation as btnDelete1_Click, with the same behavior for No
        ' and for an unknown language.
        Select Case CurrentLanguage

            Case Language.Farsi
                If Msg.Question("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تایید حذف") = MsgBoxResult.No Then Exit Sub
            Case Language.English
                If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub
            Case Language.Arabic
                If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub
        End Select


        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction

            ' AC_FinancialYear takes this connection and transaction, so the delete can be
            ' committed or rolled back here.
            Dim obj As New AC_FinancialYear(tr, cn)
            Dim blnResult As Boolean = obj.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX2.CurrentRow.Cells.Item("RowID").Value, -1), Long))

            ' On success the commit happens before the reload, so the refreshed grids read the
            ' committed state.
            If blnResult = True Then
                tr.Commit()
                Me.Fill_Grid()
            Else
                tr.Rollback()

            End If
        Catch ex As Exception
            Try
                If tr IsNot Nothing Then tr.Rollback()
            Catch
            End Try
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        Finally
            cn.Close()
            tr = Nothing
            cn = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sets the application-wide language state for Farsi or English; the Arabic branch calls
    ''' nothing here.
    ''' </summary>
    Private Sub FormLoadEvents()
        Select Case CurrentLanguage
            Case Language.Farsi
                WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToFarsi()

            Case Language.English
                WelmeviaLibrary.Common.Common.Set_Application_CurrentLanguageToEnglish()

            Case Language.Arabic

        End Select


        Me.SetUserAccess()
        ' Runs before LoadSettings, while the filter combos still have no selection, so
        ' SelectedIndex is -1 here and is cast to IsActive as -1.
        Me.Fill_Grid()
        ' Fixes the minimum size at the current size, so the user can enlarge the form but not
        ' shrink it below this.
        Me.MinimumSize = Me.Size
        ' Runs last: setting the combo indexes fires SelectedIndexChanged, which reloads both
        ' grids with the saved filters, and then the last-login rows are selected.
        Me.LoadSettings()
    End Sub

    ''' <summary>
    ''' Rebinds the company grid with the chosen filter and keeps the current company selected. The
    ''' RowID has to be captured before DataSource changes, because rebinding replaces the rows.
    ''' </summary>
    Public Sub Fill_Grid()
        Me.Set_current_RowID()

        Dim SelectedTable As DataTable
        Dim obj_GN_Company As New GN_Company

        SelectedTable = New DataTable
        ' SelectedIndex is cast straight to IsActive, so the combo items must stay in the same
        ' order as the enum values. For example, picking the third item, index 2, passes IsActive
        ' value 2.
        SelectedTable = obj_GN_Company.Select_All(CType(Me.cboIsActive_GN_Company.SelectedIndex, IsActive), "")
        Me.GridEX1.DataSource = SelectedTable

        ' Searches the RowID column for the remembered company. When current_RowID is -1 it looks
        ' for a RowID of -1.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, Me.current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Rebinds the period grid for the company that is current in GridEX1, keeping the current
    ''' period selected when it is still present.
    ''' </summary>
    Public Sub Fill_Grid_2()

        Me.Set_current_RowID_2()

        Dim SelectedTable As DataTable
        Dim obj_AC_FinancialYear As AC_FinancialYear
        ' Stays -1 when GridEX1 has no usable current row, and -1 is then passed to Select_All as
        ' the company.
        Dim RowID_Company As Long = -1

        If (Me.GridEX1.RowCount > 0) AndAlso (IsNothing(Me.GridEX1.CurrentRow) = False) AndAlso (Me.GridEX1.CurrentRow.RowIndex >= 0) Then
            ' Converts the cell with CType, not GetNumericValue, so a non-numeric RowID throws
            ' here instead of becoming -1.
            RowID_Company = CType(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, Long)
        End If
        obj_AC_FinancialYear = New AC_FinancialYear
        SelectedTable = New DataTable
        SelectedTable = obj_AC_FinancialYear.Select_All(CType(Me.cboIsActive_AC_FinancialYear.SelectedIndex, IsActive), RowID_Company, "")
        Me.GridEX2.DataSource = SelectedTable

        ' Restores the period selected before the reload by its RowID.
        Me.GridEX2.Find(Me.GridEX2.CurrentTable.Columns("RowID"), ConditionOperator.Equal, Me.current_RowID_2, -1, 1)

    End Sub

    ''' <summary>
    ''' Records the RowID of the current company row for Fill_Grid. It is reset to -1 first, so any
    ''' early exit leaves -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        Me.current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Me.current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, -1), Long)

    End Sub
    ''' <summary>
    ''' Records the current period's RowID for Fill_Grid_2, with -1 when there is no current row.
    ''' </summary>
    Private Sub Set_current_RowID_2()
        Me.current_RowID_2 = -1
        If Me.GridEX2.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX2.CurrentRow) = True Then Exit Sub
        If Me.GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Me.current_RowID_2 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX2.CurrentRow.Cells.Item("RowID").Value, -1), Long)

    End Sub
    ''' <summary>
    ''' Copies RowID, RowName and RowDesc of the first row returned for this RowID into
    ''' PublicVariables.CurrentCompanyInfo_. When no row is found, nothing is overwritten.
    ''' </summary>
    Private Sub Set_CurrentCompanyInfo(ByVal RowID_ As Long)
        Dim obj_GN_Company As New GN_Company
        Dim SelectedTable As DataTable
        SelectedTable = obj_GN_Company.Select_By_RowID(RowID_)

        If SelectedTable.Rows.Count > 0 Then
            PublicVariables.CurrentCompanyInfo_.RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedTable.Rows(0).Item("RowID"), -1), Long)
            PublicVariables.CurrentCompanyInfo_.RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedTable.Rows(0).Item("RowName"), "")
            PublicVariables.CurrentCompanyInfo_.RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedTable.Rows(0).Item("RowDesc"), "")

        End If

        SelectedTable = Nothing
        obj_GN_Company = Nothing
    End Sub

    ''' <summary>
    ''' Copies the period's RowID, name, description and start and end dates into
    ''' PublicVariables.CurrentFinancialYearInfo_. The dates are read as strings, with an empty
    ''' string when null; if no row is found, the previous values stay.
    ''' </summary>
    Private Sub Set_CurrentFinancialYearInfo(ByVal RowID_ As Long)
        Dim obj As New AC_FinancialYear
        Dim SelectedTable As DataTable
        SelectedTable = obj.Select_By_RowID(RowID_)

        If SelectedTable.Rows.Count > 0 Then
            PublicVariables.CurrentFinancialYearInfo_.RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedTable.Rows(0).Item("RowID"), -1), Long)
            PublicVariables.CurrentFinancialYearInfo_.RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedTable.Rows(0).Item("RowName"), "")
            PublicVariables.CurrentFinancialYearInfo_.RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedTable.Rows(0).Item("RowDesc"), "")
            PublicVariables.CurrentFinancialYearInfo_.FDateStart = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedTable.Rows(0).Item("FDateStart"), "")
            PublicVariables.CurrentFinancialYearInfo_.FDateEnd = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedTable.Rows(0).Item("FDateEnd"), "")

        End If

        SelectedTable = Nothing
        obj = Nothing
    End Sub

    ''' <summary>
    ''' Restores the filters saved by SaveSettings and the last login choice. The first exception
    ''' skips every later step, including the grid styling.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ' Setting SelectedIndex fires SelectedIndexChanged, which reloads the company grid
            ' before the next line runs.
            Me.cboIsActive_GN_Company.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Company
            Me.cboIsActive_AC_FinancialYear.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_FinancialYear

            ' Finding the saved company moves GridEX1's current row, which fires
            ' CurrentCellChanged and reloads the periods of that company. That is why the company
            ' must be found before the period search on the next line.
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, My.Settings.LastLogin_Company_RowID, -1, 1)
            Me.GridEX2.Find(Me.GridEX2.CurrentTable.Columns("RowID"), ConditionOperator.Equal, My.Settings.LastLogin_FinancialYear_RowID, -1, 1)

            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
            ClsGeneral.SetDatagridviewStyle(Me.GridEX2)

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores both combo indexes in Settings_cboIsActive, so the next LoadSettings can apply them;
    ''' failures to save are ignored.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_GN_Company = Me.cboIsActive_GN_Company.SelectedIndex
            Settings_cboIsActive.Default.cboIsActive_AC_FinancialYear = Me.cboIsActive_AC_FinancialYear.SelectedIndex

            Settings_cboIsActive.Default.Save()
        Catch exp As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

    ''' <summary>
    ''' Sets every caption for CurrentLanguage and moves the toolbar buttons, filter combos and
    ''' bottom buttons to the matching side of the form. Any exception, such as a missing column
    ''' key, stops the remaining changes without a message.
    ''' </summary>
    Public Sub ApplyLanguage()
        ClsGeneral.Save_Control_Locations(Me)
        Try
            Select Case CurrentLanguage
                Case Language.Farsi

                    ' Farsi uses right-to-left reading order with the right-hand positions.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "انتخاب شرکت و دوره مالی"
                    ''GridEX1
                    Me.GridEX1.CurrentTable.Caption = "شرکتها"
                    ' Columns are looked up by their data keys (RowName, IsActive, FDateStart,
                    ' FDateEnd), so these keys must exist in the grid layout.
                    Me.GridEX1.CurrentTable.Columns.Item("RowName").Caption = "نام"
                    Me.GridEX1.CurrentTable.Columns.Item("IsActive").Caption = "فعال"

                    ''GridEX2
                    Me.GridEX2.CurrentTable.Caption = "دوره های مالی مربوط به شرکت انتخاب شده"
                    Me.GridEX2.CurrentTable.Columns.Item("RowName").Caption = "نام"
                    Me.GridEX2.CurrentTable.Columns.Item("FDateStart").Caption = "تاریخ شروع"
                    Me.GridEX2.CurrentTable.Columns.Item("FDateEnd").Caption = "تاریخ پایان"
                    Me.GridEX2.CurrentTable.Columns.Item("IsActive").Caption = "فعال"

                    ''cboIsActive_GN_Company
                    Me.cboIsActive_GN_Company.Items.Item(0).Text = "فعال"
                    Me.cboIsActive_GN_Company.Items.Item(1).Text = "غیرفعال"
                    Me.cboIsActive_GN_Company.Items.Item(2).Text = "همه"
                    ''cboIsActive_AC_FinancialYear
                    Me.cboIsActive_AC_FinancialYear.Items.Item(0).Text = "فعال"
                    Me.cboIsActive_AC_FinancialYear.Items.Item(1).Text = "غیرفعال"
                    Me.cboIsActive_AC_FinancialYear.Items.Item(2).Text = "همه"

                    ''tooltips
                    Me.btnEdit1.Tooltip = "ویرایش"
                    Me.btnDelete1.Tooltip = "حذف"
                    Me.btnNew1.Tooltip = "افزودن"
                    Me.btnEdit2.Tooltip = "ویرایش"
                    Me.btnDelete2.Tooltip = "حذف"
                    Me.btnNew2.Tooltip = "افزودن"
                    ''buttons
                    Me.btnLogin.Text = "ورود"
                    Me.btnExit.Text = "خروج"

                    ' Each control is moved to its stored position for this layout, and the
                    ' anchors below keep it on that side when the form is resized.
                    Me.btnEdit1.Location = Me.btnEdit1_Right_Location
                    Me.btnNew1.Location = Me.btnNew1_Right_Location
                    Me.btnDelete1.Location = Me.btnDelete1_Right_Location
                    Me.cboIsActive_GN_Company.Location = Me.cboIsActive_GN_Company_Right_Location
                    Me.btnNew2.Location = Me.btnNew2_Right_Location
                    Me.btnEdit2.Location = Me.btnEdit2_Right_Location
                    Me.btnDelete2.Location = Me.btnDelete2_Right_Location
                    Me.cboIsActive_AC_FinancialYear.Location = Me.cboIsActive_AC_FinancialYear_Right_Location
                    Me.btnLogin.Location = Me.btnLogin_Right_Location
                    Me.btnExit.Location = Me.btnExit_Right_Location

                    ' Buttons stay anchored to the right edge in right-to-left layouts, while the
                    ' filter combos are anchored to the opposite edge.
                    Me.btnEdit1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnDelete1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnNew1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnEdit2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnDelete2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnNew2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.cboIsActive_GN_Company.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.cboIsActive_AC_FinancialYear.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnLogin.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    Me.btnExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

                Case Language.English
                    ' English switches to left-to-right and uses the left-hand positions.
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Select company and a financial period"
                    ''GridEX1
                    Me.GridEX1.CurrentTable.Caption = "Companies"
                    Me.GridEX1.CurrentTable.Columns.Item("RowName").Caption = "Name"
                    Me.GridEX1.CurrentTable.Columns.Item("IsActive").Caption = "Active"

                    ''GridEX2
                    Me.GridEX2.CurrentTable.Caption = "Financial periods of the chosen company"
                    Me.GridEX2.CurrentTable.Columns.Item("RowName").Caption = "Name"
                    Me.GridEX2.CurrentTable.Columns.Item("FDateStart").Caption = "Start Date"
                    Me.GridEX2.CurrentTable.Columns.Item("FDateEnd").Caption = "Termination date"
                    Me.GridEX2.CurrentTable.Columns.Item("IsActive").Caption = "Active"


                    ''cboIsActive_GN_Company
                    Me.cboIsActive_GN_Company.Items.Item(0).Text = "Active"
                    Me.cboIsActive_GN_Company.Items.Item(1).Text = "Inactive"
                    Me.cboIsActive_GN_Company.Items.Item(2).Text = "All"
                    ''cboIsActive_AC_FinancialYear
                    Me.cboIsActive_AC_FinancialYear.Items.Item(0).Text = "Active"
                    Me.cboIsActive_AC_FinancialYear.Items.Item(1).Text = "Inactive"
                    Me.cboIsActive_AC_FinancialYear.Items.Item(2).Text = "All"

                    ''tooltips
                    Me.btnEdit1.Tooltip = "Edit"
                    Me.btnDelete1.Tooltip = "Delete"
                    Me.btnNew1.Tooltip = "Add"
                    Me.btnEdit2.Tooltip = "Edit"
                    Me.btnDelete2.Tooltip = "Delete"
                    Me.btnNew2.Tooltip = "Add"

                    ''buttons

                    Me.btnLogin.Text = "Login"
                    Me.btnExit.Text = "Exit"

                    Me.btnEdit1.Location = Me.btnEdit1_Left_Location
                    Me.btnNew1.Location = Me.btnNew1_Left_Location
                    Me.btnDelete1.Location = Me.btnDelete1_Left_Location
                    Me.cboIsActive_GN_Company.Location = Me.cboIsActive_GN_Company_Left_Location
                    Me.btnNew2.Location = Me.btnNew2_Left_Location
                    Me.btnEdit2.Location = Me.btnEdit2_Left_Location
                    Me.btnDelete2.Location = Me.btnDelete2_Left_Location
                    Me.cboIsActive_AC_FinancialYear.Location = Me.cboIsActive_AC_FinancialYear_Left_Location
                    Me.btnLogin.Location = Me.btnLogin_Left_Location
                    Me.btnExit.Location = Me.btnExit_Left_Location

                    ' Mirror image of the right-to-left anchors: buttons are anchored to the left
                    ' edge and the filter combos to the right.
                    Me.btnEdit1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnDelete1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnNew1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnEdit2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnDelete2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnNew2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.cboIsActive_GN_Company.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.cboIsActive_AC_FinancialYear.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnLogin.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    Me.btnExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                Case Language.Arabic
                    ' Arabic uses the same right-to-left positions and anchors as Farsi; only the
                    ' texts differ.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "حدد الشركة والفترة المالية"
                    ''GridEX1
                    Me.GridEX1.CurrentTable.Caption = "الشركات"
                    Me.GridEX1.CurrentTable.Columns.Item("RowName").Caption = "اسم"
                    Me.GridEX1.CurrentTable.Columns.Item("IsActive").Caption = "فعال"

                    ''GridEX2
                    Me.GridEX2.CurrentTable.Caption = "الفترات المالية للشركة المختار"
                    Me.GridEX2.CurrentTable.Columns.Item("RowName").Caption = "اسم"
                    Me.GridEX2.CurrentTable.Columns.Item("FDateStart").Caption = "بدء التسجيل"
                    Me.GridEX2.CurrentTable.Columns.Item("FDateEnd").Caption = "تاريخ انتهاء"
                    Me.GridEX2.CurrentTable.Columns.Item("IsActive").Caption = "فعال"

                    ''cboIsActive_GN_Company
                    Me.cboIsActive_GN_Company.Items.Item(0).Text = "فعال"
                    Me.cboIsActive_GN_Company.Items.Item(1).Text = "غیرفعال"
                    Me.cboIsActive_GN_Company.Items.Item(2).Text = "كل"
                    ''cboIsActive_AC_FinancialYear
                    Me.cboIsActive_AC_FinancialYear.Items.Item(0).Text = "فعال"
                    Me.cboIsActive_AC_FinancialYear.Items.Item(1).Text = "غیرفعال"
                    Me.cboIsActive_AC_FinancialYear.Items.Item(2).Text = "كل"

                    ''tooltips
                    Me.btnEdit1.Tooltip = "تحرير"
                    Me.btnDelete1.Tooltip = "حذف"
                    Me.btnNew1.Tooltip = "إضافة"
                    Me.btnEdit2.Tooltip = "تحرير"
                    Me.btnDelete2.Tooltip = "حذف"
                    Me.btnNew2.Tooltip = "إضافة"
                    ''buttons
                    Me.btnLogin.Text = "دخول"
                    Me.btnExit.Text = "خروج"

                    Me.btnEdit1.Location = Me.btnEdit1_Right_Location
                    Me.btnNew1.Location = Me.btnNew1_Right_Location
                    Me.btnDelete1.Location = Me.btnDelete1_Right_Location
                    Me.cboIsActive_GN_Company.Location = Me.cboIsActive_GN_Company_Right_Location
                    Me.btnNew2.Location = Me.btnNew2_Right_Location
                    Me.btnEdit2.Location = Me.btnEdit2_Right_Location
                    Me.btnDelete2.Location = Me.btnDelete2_Right_Location
                    Me.cboIsActive_AC_FinancialYear.Location = Me.cboIsActive_AC_FinancialYear_Right_Location
                    Me.btnLogin.Location = Me.btnLogin_Right_Location
                    Me.btnExit.Location = Me.btnExit_Right_Location

                    Me.btnEdit1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnDelete1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnNew1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnEdit2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnDelete2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.btnNew2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    Me.cboIsActive_GN_Company.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.cboIsActive_AC_FinancialYear.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    Me.btnLogin.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    Me.btnExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            End Select
        Catch ex As Exception

        End Try
    End Sub


End Class
