' Configures the good entry form for new, edit or view mode and manages its child grids of codes,
' components and measure units. FormLoadEvents sets text limits, binds the type combo, builds the
' SQL filters for the three lookup controls and fills every grid. It then switches titles, tabs
' and control states by FormMode_. The lookups and grids are all keyed on the form's RowID_. Each
' grid fill saves the current row's key into a form field and searches for it again after
' rebinding, so the cursor survives a refresh. Component and measure-unit rows open in modal child
' dialogs that receive this form as CalledForm_, and bulk deletion runs every selected row in one
' SQL transaction.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.CommodityManagement
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Partial Public Class CM_FrmNewGood
    Inherits System.Windows.Forms.Form

#Region "Form Load"

    ''' <summary>
    ''' Order matters here: the combo must be bound before the mode switch reads its SelectedValue.
    ''' The unit-2 lookup filter embeds ucfCM_MeasureUnit_1.ReturnId as it stands at this point,
    ''' which is before SHOW_INFO_ runs in the edit and view branches.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowName.MaxLength = 100
        txtRowNameAlias.MaxLength = 100
        txtRowNameEN.MaxLength = 100
        txtRowDesc.MaxLength = 500

        ' The two grid columns get length caps of their own: 30 characters for a barcode and 500
        ' for a row description, matching the description text box.
        GridEX_CM_GoodCodes.CurrentTable.Columns("Barcode").MaxLength = 30
        GridEX_CM_GoodCodes.CurrentTable.Columns("RowDesc").MaxLength = 500

        Fill_Combo()

        Set_ucf_Properties_ucfCM_GoodCategory()

        Set_ucf_Properties_ucfCM_MeasureUnit_1()

        Set_ucf_Properties_ucfCM_MeasureUnit_2()

        ' This noun follows the mode word in the window title in each branch below.
        Dim FORM_NAME As String = "کالا"

        ' All grids are filled before the mode switch, so in every mode they are queried with
        ' RowID_ as it stands when the form loads.
        Fill_Grid_CM_GoodCodes()

        Fill_Grid_CM_GoodComponents()
        Fill_Grid_CM_GoodMeasureUnits()

        Fill_Grid_CM_GoodTechnicalNoH()

        ' New mode hides IsActive and all three child tabs and shows lblInfo instead. Edit and
        ' view mode show IsActive and choose one child tab from the good type.
        Select Case FormMode_
            Case FrmNewEditModes.ModeNew

                Me.Text = "افزودن " & FORM_NAME

                chkIsActive.Visible = False

                TabItem_CM_GoodComponents.Visible = False
                TabItem_CM_GoodMeasureUnits.Visible = False
                TabItem_CM_GoodTechnicalNoH.Visible = False

                lblInfo.Visible = True

            Case FrmNewEditModes.ModeEdit

                Me.Text = "ویرایش " & FORM_NAME

                btnSaveAndNew.Enabled = False

                chkIsActive.Visible = True

                ' The type is locked once the record exists. The Select below uses it to choose
                ' between the components tab and the measure-units tab.
                cboCM_Fix_GoodType1.Enabled = False

                ' SelectedValue is read after this call, so the tab choice follows whatever value
                ' the combo holds once the record is shown.
                SHOW_INFO_()

                ' Commodity shows measure units and hides components, and Product does the
                ' reverse. Any other type matches no Case and leaves both tabs as designed. The
                ' technical tab is not touched in edit mode.
                Select Case cboCM_Fix_GoodType1.SelectedValue
                    Case ERP_Common.Enums.CM_Fix_GoodType1.Commodity
                        TabItem_CM_GoodComponents.Visible = False
                        TabItem_CM_GoodMeasureUnits.Visible = True
                    Case ERP_Common.Enums.CM_Fix_GoodType1.Product
                        TabItem_CM_GoodComponents.Visible = True
                        TabItem_CM_GoodMeasureUnits.Visible = False
                End Select

            ' View mode disables saving, the lookup buttons and every child-grid button. Text
            ' fields become read-only with the Info background and drop out of the tab order. The
            ' components grid can still open rows through the view form on double-click.
            Case FrmNewEditModes.ModeView

                Me.Text = "مشاهده " & FORM_NAME

                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                ucfCM_GoodCategory.ButtonEnabled = False
                ucfCM_MeasureUnit_1.ButtonEnabled = False
                ucfCM_MeasureUnit_2.ButtonEnabled = False

                cboCM_Fix_GoodType1.Enabled = False

                chkIsActive.Visible = True


                ' '' '' ''============================ readonly

                txtRowName.ReadOnly = True
                txtRowName.BackColor = System.Drawing.SystemColors.Info
                txtRowName.TabStop = False

                txtRowNameEN.ReadOnly = True
                txtRowNameEN.BackColor = System.Drawing.SystemColors.Info
                txtRowNameEN.TabStop = False

                txtRowNameAlias.ReadOnly = True
                txtRowNameAlias.BackColor = System.Drawing.SystemColors.Info
                txtRowNameAlias.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False

                chkCanPurchase.Enabled = False

                chkCanSale.Enabled = False

                ' The barcode and description columns use the same Info colour as the text boxes
                ' and become non-editable, so the codes grid is read-only too.
                GridEX_CM_GoodCodes.CurrentTable.Columns("Barcode").CellStyle.BackColor = System.Drawing.SystemColors.Info
                GridEX_CM_GoodCodes.CurrentTable.Columns("Barcode").EditType = Janus.Windows.GridEX.EditType.NoEdit
                GridEX_CM_GoodCodes.CurrentTable.Columns("RowDesc").CellStyle.BackColor = System.Drawing.SystemColors.Info
                GridEX_CM_GoodCodes.CurrentTable.Columns("RowDesc").EditType = Janus.Windows.GridEX.EditType.NoEdit


                btnAdd_CM_GoodComponents.Enabled = False
                btnEdit_CM_GoodComponents.Enabled = False
                btnDelete_CM_GoodComponents.Enabled = False

                btnAdd_CM_GoodMeasureUnits.Enabled = False
                btnEdit_CM_GoodMeasureUnits.Enabled = False
                btnDelete_CM_GoodMeasureUnits.Enabled = False

                btnAdd_CM_GoodTechnicalNoH.Enabled = False
                btnEdit_CM_GoodTechnicalNoH.Enabled = False
                btnDelete_CM_GoodTechnicalNoH.Enabled = False


                SHOW_INFO_()

                Select Case cboCM_Fix_GoodType1.SelectedValue
                    Case ERP_Common.Enums.CM_Fix_GoodType1.Commodity
                        TabItem_CM_GoodComponents.Visible = False
                        TabItem_CM_GoodMeasureUnits.Visible = True
                    Case ERP_Common.Enums.CM_Fix_GoodType1.Product
                        TabItem_CM_GoodComponents.Visible = True
                        TabItem_CM_GoodMeasureUnits.Visible = False
                End Select

        End Select

        ' Taking the size after all layout changes makes the current window size the floor for
        ' resizing.
        Me.MinimumSize = Me.Size()

        ' Access rules and saved settings are applied last, after every mode-dependent control
        ' state has been set.
        Me.SetUserAccess()

        Me.LoadSettings()

    End Sub

    ''' <summary>
    ''' Builds the category lookup filter. It is always limited to the current company. New mode
    ''' adds active rows only. Edit mode allows active rows plus the category already stored on the
    ''' good, so an inactive category stays selectable for an existing record. View mode adds
    ''' nothing beyond the company clause. Example: company 3 with stored category 17 gives
    ''' "(GN_Company_ID = 3) AND ((IsActive=1) OR (RowID = 17))".
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = CnString

            Dim WhereClause As String = ""

            WhereClause = WhereClause & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf


            Select Case FormMode_
                Case FrmNewEditModes.ModeNew

                    WhereClause = WhereClause & "AND (IsActive=1)" & vbCrLf

                Case FrmNewEditModes.ModeEdit
                    ' If the good is not found or the column is not numeric, -1 is kept and
                    ' written into the OR clause.
                    Dim current_CM_GoodCategory_RowID As Int64 = -1
                    Dim obj_Good As New CM_Good
                    Dim dt_Good As DataTable = obj_Good.Select_By_RowID(RowID_)
                    If dt_Good.Rows.Count > 0 Then
                        current_CM_GoodCategory_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_Good.Rows(0)("CM_GoodCategory_ID"), -1), Int64)
                    End If

                    WhereClause = WhereClause & "AND ((IsActive=1) OR (RowID = " & current_CM_GoodCategory_RowID & "))" & vbCrLf
            End Select

            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Same filter scheme as the category lookup, but the stored value is read from
    ''' CM_MeasureUnit_ID_Main.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit_1()
        With ucfCM_MeasureUnit_1
            .ConnectionString = CnString

            Dim WhereClause As String = ""

            WhereClause = WhereClause & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf


            Select Case FormMode_
                Case FrmNewEditModes.ModeNew

                    WhereClause = WhereClause & "AND (IsActive=1)" & vbCrLf

                Case FrmNewEditModes.ModeEdit
                    Dim current_CM_MeasureUnit_1_RowID As Int64 = -1
                    Dim obj_Good As New CM_Good
                    Dim dt_Good As DataTable = obj_Good.Select_By_RowID(RowID_)
                    If dt_Good.Rows.Count > 0 Then
                        current_CM_MeasureUnit_1_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_Good.Rows(0)("CM_MeasureUnit_ID_Main"), -1), Int64)
                    End If

                    WhereClause = WhereClause & "AND ((IsActive=1) OR (RowID = " & current_CM_MeasureUnit_1_RowID & "))" & vbCrLf
            End Select

            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Builds the default-unit filter. On top of the company and active rules, it lists only units
    ''' in the same measure group as the unit chosen in ucfCM_MeasureUnit_1. Example: if unit 1 is
    ''' RowID 5 in group 2, only group-2 units are offered. In edit mode the stored
    ''' CM_MeasureUnit_ID_Default stays selectable even when it is inactive.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit_2()
        With ucfCM_MeasureUnit_2
            .ConnectionString = CnString

            Dim WhereClause As String = ""

            WhereClause = WhereClause & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            ' The subquery embeds ReturnId as a literal when this method runs. Choosing a
            ' different main unit later does not change this filter unless the method runs again.
            WhereClause = WhereClause & "AND (CM_MeasureGroup_ID = " & _
                                    "(SELECT MU.CM_MeasureGroup_ID " & _
                                    "FROM CM_MeasureUnit MU " & _
                                    "WHERE MU.RowID = " & ucfCM_MeasureUnit_1.ReturnId & ")) " & vbCrLf


            Select Case FormMode_
                Case FrmNewEditModes.ModeNew

                    WhereClause = WhereClause & "AND (IsActive=1)" & vbCrLf

                Case FrmNewEditModes.ModeEdit

                    Dim current_CM_MeasureUnit_2_RowID As Int64 = -1
                    Dim obj_Good As New CM_Good
                    Dim dt_Good As DataTable = obj_Good.Select_By_RowID(RowID_)
                    If dt_Good.Rows.Count > 0 Then
                        current_CM_MeasureUnit_2_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_Good.Rows(0)("CM_MeasureUnit_ID_Default"), -1), Int64)
                    End If

                    WhereClause = WhereClause & "AND ((IsActive=1) OR (RowID = " & current_CM_MeasureUnit_2_RowID & "))" & vbCrLf

            End Select

            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Binds every good type with RowID as the value and RowName as the text. FormLoadEvents
    ''' compares SelectedValue with the CM_Fix_GoodType1 enum members.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim obj As New ERP_DatabaseLayer.CommodityManagement.CM_Fix_GoodType1
        Dim dt As DataTable = obj.Select_All("")
        With cboCM_Fix_GoodType1
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
        End With
    End Sub

    ''' <summary>
    ''' Resets the entry fields for another new record. The lookups go to -1. Descriptions and the
    ''' check boxes are left as they are.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowNameAlias.Text = ""
        txtRowNameEN.Text = ""
        txtRowDesc.Text = ""

        ucfCM_GoodCategory.ID = -1
        ucfCM_MeasureUnit_1.ID = -1
        ucfCM_MeasureUnit_2.ID = -1


        Dim i As Int32

        ' Grid rows are kept and only their Barcode cells are blanked, so each coding-system row
        ' stays ready for the next entry. BeginEdit/EndEdit around each cell commits the value to
        ' the bound row.
        For i = 0 To GridEX_CM_GoodCodes.RowCount - 1
            GridEX_CM_GoodCodes.GetRow(i).BeginEdit()
            GridEX_CM_GoodCodes.GetRow(i).Cells("Barcode").Value = ""
            GridEX_CM_GoodCodes.GetRow(i).EndEdit()
        Next i


        txtRowName.Focus()
    End Sub

#End Region

#Region "Grid CM_GoodCodes"
    ''' <summary>
    ''' Saves the current coding-system ID, reloads the codes of good RowID_, then searches for that
    ''' ID to put the cursor back. The match is on CM_CodingSystems_ID rather than RowID, so the
    ''' position holds by coding system.
    ''' </summary>
    Public Sub Fill_Grid_CM_GoodCodes()
        Set_current_RowID_CM_GoodCodes()

        Dim obj As New CM_GoodCodes
        Dim dt As DataTable = obj.Select_All(RowID_, "")
        GridEX_CM_GoodCodes.DataSource = dt
        GridEX_CM_GoodCodes.Find(GridEX_CM_GoodCodes.CurrentTable.Columns("CM_CodingSystems_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID_CM_GoodCodes, -1, 1)
    End Sub

    ''' <summary>
    ''' Leaves the key at -1 when there is no current row or its index is negative. Otherwise the
    ''' key is taken from the cell, with -1 if the value is not numeric.
    ''' </summary>
    Private Sub Set_current_RowID_CM_GoodCodes()
        current_RowID_CM_GoodCodes = -1


        If GridEX_CM_GoodCodes.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX_CM_GoodCodes.CurrentRow) Then Exit Sub
        If GridEX_CM_GoodCodes.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID_CM_GoodCodes = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodCodes.CurrentRow.Cells("CM_CodingSystems_ID").Value, -1), Int64)
    End Sub

#End Region

#Region "Grid CM_GoodComponents"
    ''' <summary>
    ''' Same save, reload and re-find cycle as the codes grid, keyed on the component's RowID.
    ''' </summary>
    Public Sub Fill_Grid_CM_GoodComponents()
        Set_current_RowID_CM_GoodComponents()

        Dim obj As New CM_GoodComponents
        Dim dt As DataTable = obj.Select_All(RowID_, "")
        GridEX_CM_GoodComponents.DataSource = dt

        GridEX_CM_GoodComponents.Find(GridEX_CM_GoodComponents.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID_CM_GoodComponents, -1, 1)
    End Sub

    ''' <summary>
    ''' Yields -1 under the same conditions as the codes key, reading the RowID cell.
    ''' </summary>
    Private Sub Set_current_RowID_CM_GoodComponents()
        current_RowID_CM_GoodComponents = -1

        If GridEX_CM_GoodComponents.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX_CM_GoodComponents.CurrentRow) Then Exit Sub
        If GridEX_CM_GoodComponents.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID_CM_GoodComponents = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodComponents.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    ''' <summary>
    ''' Passes RowID_ as the parent good and this form as CalledForm_. ShowDialog blocks until the
    ''' dialog closes. Fill_Grid_CM_GoodComponents is Public, so the dialog can reach it through
    ''' CalledForm_.
    ''' </summary>
    Private Sub ShowNewForm_CM_GoodComponents()
        With New CM_FrmNewGoodComponents
            .CM_Good_ID_ = RowID_
            .CalledForm_ = Me
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Needs a real current row. The record key comes from its RowID cell, or -1 if that is not
    ''' numeric. Edit mode is set explicitly, while the new form keeps the dialog's default mode.
    ''' </summary>
    Private Sub ShowEditForm_CM_GoodComponents()
        If GridEX_CM_GoodComponents.RowCount = 0 Then Exit Sub
        If GridEX_CM_GoodComponents.CurrentRow Is Nothing Then Exit Sub
        If GridEX_CM_GoodComponents.CurrentRow.RowIndex < 0 Then Exit Sub


        With New CM_FrmNewGoodComponents
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ModeEdit

            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodComponents.CurrentRow.Cells("RowID").Value, -1), Int64)

            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Same guards as edit, but the dialog opens in view mode for the same row.
    ''' </summary>
    Private Sub ShowViewForm_CM_GoodComponents()
        If GridEX_CM_GoodComponents.RowCount = 0 Then Exit Sub
        If GridEX_CM_GoodComponents.CurrentRow Is Nothing Then Exit Sub
        If GridEX_CM_GoodComponents.CurrentRow.RowIndex < 0 Then Exit Sub

        With New CM_FrmNewGoodComponents

            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ModeView

            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodComponents.CurrentRow.Cells("RowID").Value, -1), Int64)


            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Deletes every selected component in one SqlTransaction. When the first Delete_ returns
    ''' False, the grid moves to that row and Exit Try skips Commit, so ExecuteDelete stays False
    ''' and Err_.MsgErr runs. Any exception's message is kept in Err_ and takes the same path.
    ''' </summary>
    Private Sub DeleteRecord_CM_GoodComponents()
        ' The selection count sizes the progress bar. An empty selection quits before the
        ' confirmation prompt.
        Dim Total_Count As Int32 = GridEX_CM_GoodComponents.SelectedItems.Count
        If Total_Count = 0 Then Exit Sub

        ' Only an explicit No cancels; any other answer goes on to delete.
        Dim msgAns As MsgBoxResult = Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        If msgAns = MsgBoxResult.No Then Exit Sub

        Dim ExecuteDelete As Boolean = False
        Err_.ClearErr()


        Dim cn As New Data.SqlClient.SqlConnection(CnString)

        Dim Tx_Count As Int32 = 0

        With ProgressBarItem1
            .Visible = True

            .Maximum = Total_Count
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()

            Dim Tx As Data.SqlClient.SqlTransaction
            Tx = cn.BeginTransaction

            ' The data object is built on this Tx and cn, so every Delete_ call joins the one
            ' transaction.
            Dim obj As New CM_GoodComponents(Tx, cn)

            For Each Row_GridEX As Janus.Windows.GridEX.GridEXSelectedItem In GridEX_CM_GoodComponents.SelectedItems
                Dim RowID As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row_GridEX.GetRow.Cells("RowID").Value, -1), Int64)

                If obj.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1), Int64)) Then
                    Tx_Count += 1
                Else
                    ' Example: with three rows selected and the second failing, Tx_Count is 1 but
                    ' nothing is committed and the grid is not refilled.
                    GridEX_CM_GoodComponents.MoveTo(Row_GridEX.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint between deletions.
                My.Application.DoEvents()
            Next
            Tx.Commit()
            ExecuteDelete = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' The connection is closed whether or not Commit ran.
        If cn.State = ConnectionState.Open Then cn.Close()

        If ExecuteDelete Then
            ' The grid is refilled and the count reported only after a commit that removed at
            ' least one row.
            If Tx_Count > 0 Then
                Fill_Grid_CM_GoodComponents()

                Msg.Info("تعداد " & Tx_Count.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    Private Sub btnAdd_CM_GoodComponents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd_CM_GoodComponents.Click
        ShowNewForm_CM_GoodComponents()
    End Sub

    Private Sub btnEdit_CM_GoodComponents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit_CM_GoodComponents.Click
        ShowEditForm_CM_GoodComponents()
    End Sub

    Private Sub btnView_CM_GoodComponents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnView_CM_GoodComponents.Click
        ShowViewForm_CM_GoodComponents()
    End Sub

    Private Sub btnDelete_CM_GoodComponents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete_CM_GoodComponents.Click
        DeleteRecord_CM_GoodComponents()
    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last row only when the grid has rows. Other keys are left
    ''' to the grid.
    ''' </summary>
    Private Sub GridEX_CM_GoodComponents_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX_CM_GoodComponents.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX_CM_GoodComponents.RowCount > 0 Then
                    GridEX_CM_GoodComponents.MoveFirst()
                End If
            Case Keys.End
                If GridEX_CM_GoodComponents.RowCount > 0 Then
                    GridEX_CM_GoodComponents.MoveLast()
                End If

        End Select
    End Sub
    ''' <summary>
    ''' A double-click opens the edit form, or the view form when this form is in view mode.
    ''' </summary>
    Private Sub GridEX_CM_GoodComponents_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX_CM_GoodComponents.RowDoubleClick
        If FormMode_ = FrmNewEditModes.ModeView Then
            ShowViewForm_CM_GoodComponents()
        Else
            ShowEditForm_CM_GoodComponents()
        End If
    End Sub


#End Region

#Region "Grid CM_GoodMeasureUnits"

    ''' <summary>
    ''' Same save, reload and re-find cycle as the other grids, keyed on the measure-unit row's
    ''' RowID.
    ''' </summary>
    Public Sub Fill_Grid_CM_GoodMeasureUnits()
        Set_current_RowID_CM_GoodMeasureUnits()

        Dim obj As New CM_GoodMeasureUnits
        Dim dt As DataTable = obj.Select_All(RowID_, "")
        GridEX_CM_GoodMeasureUnits.DataSource = dt

        GridEX_CM_GoodMeasureUnits.Find(GridEX_CM_GoodMeasureUnits.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID_CM_GoodMeasureUnits, -1, 1)
    End Sub

    ''' <summary>
    ''' Yields -1 when there is no current row or its index is negative, and otherwise the RowID
    ''' cell value, or -1 if that is not numeric.
    ''' </summary>
    Private Sub Set_current_RowID_CM_GoodMeasureUnits()
        current_RowID_CM_GoodMeasureUnits = -1

        If GridEX_CM_GoodMeasureUnits.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX_CM_GoodMeasureUnits.CurrentRow) Then Exit Sub
        If GridEX_CM_GoodMeasureUnits.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID_CM_GoodMeasureUnits = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodMeasureUnits.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    ''' <summary>
    ''' Opens a modal dialog for a new measure unit under good RowID_, with this form as
    ''' CalledForm_. Fill_Grid_CM_GoodMeasureUnits is Public, so the dialog can reach it through
    ''' that reference.
    ''' </summary>
    Private Sub ShowNewForm_CM_GoodMeasureUnits()
        With New CM_FrmNewGoodMeasureUnits
            .CM_Good_ID_ = RowID_
            .CalledForm_ = Me
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Requires a current row with a non-negative index. The dialog edits that row's RowID, or -1
    ''' if the cell is not numeric.
    ''' </summary>
    Private Sub ShowEditForm_CM_GoodMeasureUnits()
        If GridEX_CM_GoodMeasureUnits.RowCount = 0 Then Exit Sub
        If GridEX_CM_GoodMeasureUnits.CurrentRow Is Nothing Then Exit Sub
        If GridEX_CM_GoodMeasureUnits.CurrentRow.RowIndex < 0 Then Exit Sub


        With New CM_FrmNewGoodMeasureUnits
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ModeEdit

            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodMeasureUnits.CurrentRow.Cells("RowID").Value, -1), Int64)

            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Same guards as edit, but the dialog opens in view mode.
    ''' </summary>
    Private Sub ShowViewForm_CM_GoodMeasureUnits()
        If GridEX_CM_GoodMeasureUnits.RowCount = 0 Then Exit Sub
        If GridEX_CM_GoodMeasureUnits.CurrentRow Is Nothing Then Exit Sub
        If GridEX_CM_GoodMeasureUnits.CurrentRow.RowIndex < 0 Then Exit Sub

        With New CM_FrmNewGoodMeasureUnits

            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ModeView

            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodMeasureUnits.CurrentRow.Cells("RowID").Value, -1), Int64)


            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Same flow as the components delete. All selected measure units are deleted in one
    ''' SqlTransaction. The first Delete_ that returns False moves the cursor to that row and leaves
    ''' by Exit Try before Commit. Any exception's message is stored in Err_.ErrDesc. Both paths end
    ''' in Err_.MsgErr.
    ''' </summary>
    Private Sub DeleteRecord_CM_GoodMeasureUnits()
        Dim Total_Count As Int32 = GridEX_CM_GoodMeasureUnits.SelectedItems.Count
        If Total_Count = 0 Then Exit Sub

        Dim msgAns As MsgBoxResult = Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        If msgAns = MsgBoxResult.No Then Exit Sub

        Dim ExecuteDelete As Boolean = False
        Err_.ClearErr()


        Dim cn As New Data.SqlClient.SqlConnection(CnString)

        Dim Tx_Count As Int32 = 0

        With ProgressBarItem1
            .Visible = True

            .Maximum = Total_Count
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()

            Dim Tx As Data.SqlClient.SqlTransaction
            Tx = cn.BeginTransaction

            ' Built on the shared Tx and cn, so every deletion in the loop belongs to one
            ' transaction.
            Dim obj As New CM_GoodMeasureUnits(Tx, cn)

            For Each Row_GridEX As Janus.Windows.GridEX.GridEXSelectedItem In GridEX_CM_GoodMeasureUnits.SelectedItems
                Dim RowID As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row_GridEX.GetRow.Cells("RowID").Value, -1), Int64)

                ' The key is passed through GetNumericValue with -1 as the fallback before Delete_
                ' gets it.
                If obj.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1), Int64)) Then
                    Tx_Count += 1
                Else
                    GridEX_CM_GoodMeasureUnits.MoveTo(Row_GridEX.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                My.Application.DoEvents()
            Next
            ' Commit is reached only when every selected row was deleted. After that,
            ' ExecuteDelete marks success for the reporting step below.
            Tx.Commit()
            ExecuteDelete = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' The connection is closed on both the success and the failure path.
        If cn.State = ConnectionState.Open Then cn.Close()

        If ExecuteDelete Then
            ' With five rows selected and all deleted, Tx_Count is 5. The grid is refilled and the
            ' count is shown in the message.
            If Tx_Count > 0 Then
                Fill_Grid_CM_GoodMeasureUnits()

                Msg.Info("تعداد " & Tx_Count.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        ' The progress bar is hidden on every path that got past the confirmation prompt.
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub btnAdd_CM_GoodMeasureUnits_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd_CM_GoodMeasureUnits.Click
        ShowNewForm_CM_GoodMeasureUnits()
    End Sub

    Private Sub btnEdit_CM_GoodMeasureUnits_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit_CM_GoodMeasureUnits.Click
        ShowEditForm_CM_GoodMeasureUnits()
    End Sub

    Private Sub btnView_CM_GoodMeasureUnits_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnView_CM_GoodMeasureUnits.Click
        ShowViewForm_CM_GoodMeasureUnits()
    End Sub

    Private Sub btnDelete_CM_GoodMeasureUnits_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete_CM_GoodMeasureUnits.Click
        DeleteRecord_CM_GoodMeasureUnits()
    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last row only when rows exist. Other keys pass through
    ''' unchanged.
    ''' </summary>
    Private Sub GridEX_CM_GoodMeasureUnits_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX_CM_GoodMeasureUnits.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX_CM_GoodMeasureUnits.RowCount > 0 Then
                    GridEX_CM_GoodMeasureUnits.MoveFirst()
                End If
            Case Keys.End
                If GridEX_CM_GoodMeasureUnits.RowCount > 0 Then
                    GridEX_CM_GoodMeasureUnits.MoveLast()
                End If

        End Select
    End Sub

#End Region

End Class
