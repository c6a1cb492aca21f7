' Lets the user pick a company and one of its financial periods, then close with both IDs
' available through the public properties. GridEX1 lists companies, and GridEX2 lists the periods
' of whichever company row is current. Moving the current cell in GridEX1 reloads GridEX2. The
' WhereCondition properties must be set before the form loads to narrow either query. The
' active/inactive combo choices are restored from settings on load and saved on close. IsSelected
' becomes True only when a selection completes, so callers can tell a real choice from a cancel.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class AC_FrmReturnFinancialYear_ID

#Region "Properties"

    ''' <summary>
    ''' RowID of the row that was current before a reload, kept so the same record can be found
    ''' again after the data source is replaced; -1 means no row was current. current_RowID_2 does
    ''' the same for GridEX2.
    ''' </summary>
    Private current_RowID As Int64
    Private current_RowID_2 As Int64

    ''' <summary>
    ''' Results read by the caller after the form closes. IsSelected_ stays False when the form is
    ''' closed by Exit, Escape or the close box, because only btnSelect_Click sets it.
    ''' </summary>
    Private GN_Company_ID_ As Integer
    Private AC_FinancialYear_ID_ As Integer
    Private IsSelected_ As Boolean

    ''' <summary>
    ''' Passed unchanged as the last argument of the Select_All queries, so a caller can restrict
    ''' which companies or periods are listed.
    ''' </summary>
    Private WhereCondition_Company_ As String
    Private WhereCondition_FinancialYear_ As String


    ''' <summary>
    ''' Positions that the English branch of ApplyLanguage applies to the combos and buttons.
    ''' </summary>
    Dim cboIsActive_GN_Company_Left_Location As Point
    Dim cboIsActive_AC_FinancialYear_Left_Location As Point
    Dim btnSelect_Left_Location As Point
    Dim btnExit_Left_Location As Point


    Public Property GN_Company_ID As Integer
        Get
            Return GN_Company_ID_
        End Get
        Set(value As Integer)
            GN_Company_ID_ = value
        End Set
    End Property

    Public Property AC_FinancialYear_ID As Integer
        Get
            Return AC_FinancialYear_ID_
        End Get
        Set(value As Integer)
            AC_FinancialYear_ID_ = value
        End Set
    End Property

    Public Property IsSelected As Boolean
        Get
            Return IsSelected_
        End Get
        Set(value As Boolean)
            IsSelected_ = value
        End Set
    End Property

    Public Property WhereCondition_Company As String
        Get
            Return WhereCondition_Company_
        End Get
        Set(value As String)
            WhereCondition_Company_ = value
        End Set
    End Property

    Public Property WhereCondition_FinancialYear As String
        Get
            Return WhereCondition_FinancialYear_
        End Get
        Set(value As String)
            WhereCondition_FinancialYear_ = value
        End Set
    End Property

#End Region
#Region "Control Events"


    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
    Private Sub chkShowInActive_GN_Company_CheckedChanged(sender As Object, e As EventArgs)
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' A new active/inactive filter for companies requeries GridEX1 and tries to keep the same
    ''' company current.
    ''' </summary>
    Private Sub cboIsActive_GN_Company_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIsActive_GN_Company.SelectedIndexChanged
        Fill_Grid()
    End Sub
    Private Sub cboIsActive_AC_FinancialYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIsActive_AC_FinancialYear.SelectedIndexChanged
        Fill_Grid_2()
    End Sub
    ''' <summary>
    ''' Keeps the period list tied to the company in the current row of GridEX1.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(sender As Object, e As EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub
    ''' <summary>
    ''' Both grids need a valid current row. Any failed guard returns without touching the result
    ''' properties and leaves the form open.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        If GridEX1.RowCount = 0 Then
            Return
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Return
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Return
        End If
        If GridEX2.RowCount = 0 Then
            Return
        End If
        If IsNothing(GridEX2.CurrentRow) Then
            Return
        End If
        If GridEX2.CurrentRow.RowIndex < 0 Then
            Return
        End If

        ' -1 is passed as the fallback for a RowID cell that does not yield a number.
        Dim CurrentPerson_ID As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
        Dim CurrentFinancialYear_ID As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1), Int64)
        ' Int64 values are narrowed into Integer fields. Under VB's default checked conversions,
        ' an ID beyond Integer range raises OverflowException here, before IsSelected_ is set.
        GN_Company_ID_ = CurrentPerson_ID
        AC_FinancialYear_ID_ = CurrentFinancialYear_ID
        IsSelected_ = True

        Me.Close()
    End Sub
    ''' <summary>
    ''' Reuses the Select button path, so a double-click goes through the same guards and closes the
    ''' form the same way.
    ''' </summary>
    Private Sub GridEX2_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

#End Region
#Region "Methods"
    ''' <summary>
    ''' Companies are loaded before LoadSettings runs. When LoadSettings sets a combo's
    ''' SelectedIndex to a different value, SelectedIndexChanged reloads the matching grid with the
    ''' restored filter. MinimumSize is taken from the designer size, so the form cannot shrink
    ''' below it.
    ''' </summary>
    Private Sub FormLoadEvents()
        SetUserAccess()
        Fill_Grid()
        Me.MinimumSize = Me.Size
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Saves the current RowID first, because binding a new DataTable moves the grid's position.
    ''' After binding, the saved value is searched for in the RowID column so the user stays on the
    ''' same company.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim objGN_Company As New ERP_DatabaseLayer.General.GN_Company
        Dim dt As New DataTable
        ' SelectedIndex is cast directly to Enums.IsActive, so the combo's item order must match
        ' the enum's numeric order. For example, index 2, the third item (All), is passed as enum
        ' value 2.
        dt = objGN_Company.Select_All(CType(cboIsActive_GN_Company.SelectedIndex, Enums.IsActive), WhereCondition_Company_)
        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Public Sub Fill_Grid_2()
        Set_current_RowID_2()

        ' Stays -1 when GridEX1 has no usable current row, and -1 is then sent to the period query
        ' as the company.
        Dim currentCompany_ID As Int64 = -1
        If GridEX1.RowCount > 0 Then
            If Not IsNothing(GridEX1.CurrentRow) Then
                If GridEX1.CurrentRow.RowIndex >= 0 Then
                    currentCompany_ID = GridEX1.CurrentRow.Cells("RowID").Value
                End If
            End If
        End If

        Dim objAC_FinancialYear As New Accounting.AC_FinancialYear
        Dim dt As New DataTable
        dt = objAC_FinancialYear.Select_All(CType(cboIsActive_AC_FinancialYear.SelectedIndex, Enums.IsActive), currentCompany_ID, WhereCondition_FinancialYear_)
        GridEX2.DataSource = dt
        ' Restores the previously current period by RowID after rebinding, as Fill_Grid does for
        ' companies.
        GridEX2.Find(GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID_2, -1, 1)
    End Sub
    ''' <summary>
    ''' Resets to -1 first, so every early return leaves the "nothing selected" value rather than a
    ''' stale ID.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then
            Return
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Return
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Return
        End If
        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub
    Private Sub Set_current_RowID_2()
        current_RowID_2 = -1
        If GridEX2.RowCount < 0 Then
            Return
        End If
        If IsNothing(GridEX2.CurrentRow) Then
            Return
        End If
        If GridEX2.CurrentRow.RowIndex < 0 Then
            Return
        End If
        current_RowID_2 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    ''' <summary>
    ''' If a stored index is outside the combo's range, the assignment throws. The exception is
    ''' swallowed, so the grid styling calls below it are skipped for that load.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_GN_Company.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Company
            cboIsActive_AC_FinancialYear.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_FinancialYear
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs from FormClosed, so the filter choices persist however the form is closed. Save errors
    ''' are ignored.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_GN_Company = cboIsActive_GN_Company.SelectedIndex
            Settings_cboIsActive.Default.cboIsActive_AC_FinancialYear = cboIsActive_AC_FinancialYear.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub SetUserAccess()

    End Sub

    ''' <summary>
    ''' Chooses texts by PublicVariables.CurrentLanguage. Each branch looks up columns by name
    ''' (RowName, IsActive, FDateStart, FDateEnd), so those columns must exist in the grids' current
    ''' tables. Any exception ends the branch silently, leaving later captions unchanged.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    ' Right-to-left layout for Farsi. This branch changes no locations or anchors.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "انتخاب شرکت و دوره مالی"

                    btnSelect.Text = "انتخاب"
                    btnExit.Text = "خروج"

                    ' Set Grid
                    GridEX1.CurrentTable.Caption = "شرکتها"
                    GridEX2.CurrentTable.Caption = "دوره های مالی مربوط به شرکت انتخاب شده"


                    GridEX1.CurrentTable.Columns("RowName").Caption = "نام"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"

                    GridEX2.CurrentTable.Columns("RowName").Caption = "نام"
                    GridEX2.CurrentTable.Columns("FDateStart").Caption = "تاریخ شروع"
                    GridEX2.CurrentTable.Columns("FDateEnd").Caption = "تاریخ پایان"
                    GridEX2.CurrentTable.Columns("IsActive").Caption = "فعال"

                    ' Set ComboBox
                    cboIsActive_GN_Company.Items(0).Text = "فعال"
                    ' Combo item positions 0, 1, 2 are the positions cast to Enums.IsActive in the
                    ' Fill_Grid methods, so relabelling must not reorder them.
                    cboIsActive_GN_Company.Items(1).Text = "غیرفعال"
                    cboIsActive_GN_Company.Items(2).Text = "همه"

                    cboIsActive_AC_FinancialYear.Items(0).Text = "فعال"
                    cboIsActive_AC_FinancialYear.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_FinancialYear.Items(2).Text = "همه"

                    ' Grouping
                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"
                    GridEX2.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX2.RecordNavigatorText = "رکورد|از"

                Case Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No

                    Me.Text = "Select company and a financial period"

                    btnSelect.Text = "Select"
                    btnExit.Text = "Exit"

                    ' Set Grids
                    GridEX1.CurrentTable.Caption = "Companies"
                    GridEX2.CurrentTable.Caption = "Financial periods of the chosen company"


                    GridEX1.CurrentTable.Columns("RowName").Caption = "Name"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "Active"

                    GridEX2.CurrentTable.Columns("RowName").Caption = "Name"
                    GridEX2.CurrentTable.Columns("FDateStart").Caption = "Start date"
                    GridEX2.CurrentTable.Columns("FDateEnd").Caption = "End date"
                    GridEX2.CurrentTable.Columns("IsActive").Caption = "Active"

                    ' Set ComboBox
                    cboIsActive_GN_Company.Items(0).Text = "Active"
                    cboIsActive_GN_Company.Items(1).Text = "Inactive"
                    cboIsActive_GN_Company.Items(2).Text = "All"

                    cboIsActive_AC_FinancialYear.Items(0).Text = "Active"
                    cboIsActive_AC_FinancialYear.Items(1).Text = "Inactive"
                    cboIsActive_AC_FinancialYear.Items(2).Text = "All"

                    ' Grouping
                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"
                    GridEX2.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX2.RecordNavigatorText = "Record|Of"

                    ' Only the English branch moves the combos and buttons to the stored
                    ' left-layout points and re-anchors them. Switching from English back to Farsi
                    ' or Arabic keeps whatever positions and anchors English applied.
                    cboIsActive_GN_Company.Location = cboIsActive_GN_Company_Left_Location
                    cboIsActive_AC_FinancialYear.Location = cboIsActive_AC_FinancialYear_Left_Location
                    btnSelect.Location = btnSelect_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    cboIsActive_GN_Company.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    cboIsActive_AC_FinancialYear.Anchor = AnchorStyles.Top Or AnchorStyles.Right


                    ' The buttons are anchored bottom-left so they track the form's lower-left
                    ' corner when it is resized in left-to-right layout.
                    btnSelect.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    btnExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

                Case Enums.Language.Arabic
                    ' Arabic uses right-to-left layout like Farsi and relabels the same controls
                    ' and columns.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "اختر الشركة والفترة المالية"

                    btnSelect.Text = "اختر"
                    btnExit.Text = "خروج"


                    ' Set Grids
                    GridEX1.CurrentTable.Caption = "الشركات"
                    GridEX2.CurrentTable.Caption = "الفترات المالية للشركة المختار"

                    GridEX1.CurrentTable.Columns("RowName").Caption = "اسم"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"

                    GridEX2.CurrentTable.Columns("RowName").Caption = "اسم"
                    GridEX2.CurrentTable.Columns("FDateStart").Caption = "تاريخ بدء"
                    GridEX2.CurrentTable.Columns("FDateEnd").Caption = "تاريخ انتهاء"
                    GridEX2.CurrentTable.Columns("IsActive").Caption = "فعال"

                    ' Set ComboBox
                    cboIsActive_GN_Company.Items(0).Text = "فعال"
                    cboIsActive_GN_Company.Items(1).Text = "غیرفعال"
                    cboIsActive_GN_Company.Items(2).Text = "كل"

                    cboIsActive_AC_FinancialYear.Items(0).Text = "فعال"
                    cboIsActive_AC_FinancialYear.Items(1).Text = "غیرفعال"
                    ' Only the third item's text differs from the Farsi branch. Positions 0 and 1
                    ' keep the same meaning as in the other languages.
                    cboIsActive_AC_FinancialYear.Items(2).Text = "كل"

                    ' Grouping
                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"
                    GridEX2.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX2.RecordNavigatorText = "سجل|من"

            End Select
        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
