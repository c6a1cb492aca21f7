' Provides the dialog for adding, editing or viewing one line item of a warehouse output document:
' a good, an optional technical number, a measure unit, a quantity, a unit price, a total and a
' description. On load it sets up the two lookup controls with WHERE clauses built from the
' current company and the selected good, and in edit or read-only mode it fills the fields from
' the stored row. Picking a good through the picker dialog or the barcode search sets CM_Good_ID_,
' which the lookup filters, the barcode box and the name box all read. Saving validates the
' fields, inserts or updates the row in its own transaction, then closes or clears the form and
' refreshes the grid of the header form that opened it. In new mode the two check boxes that
' enable the lookups keep their state between sessions in user settings.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_WinFormApp.General
Imports System.Data.SqlClient


Public Class WH_FrmNewOutputDocD

    ''' <summary>
    ''' The caller sets this before showing the form. It decides the title, which controls are
    ''' locked, and whether saving inserts or updates.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Key of the detail row to load and update in edit or read-only mode. After an edit is saved,
    ''' the caller's grid is searched for this value.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' The form that opened this dialog. It is refreshed after a save only when it is a
    ''' WH_FrmNewOutputDocH that is still visible.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Header the new row is attached to on insert. In edit and read-only mode SHOW_INFO_
    ''' overwrites it with the value from the stored row.
    ''' </summary>
    Public WH_OutputDocH_ID_ As Int64 = -1
    ''' <summary>
    ''' The selected good, where -1 means none and validation rejects it. Both lookup filters embed
    ''' this value, so they are rebuilt whenever it changes.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1

    '#########################################################################################
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' The form sees keys pressed inside child controls only when its KeyPreview property is on.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()

            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()

            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Makes Enter act like Tab in these boxes. SuppressKeyPress stops the Enter key itself from
    ''' reaching the text box before SendKeys moves focus on.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQuantity.KeyDown, txtRowDesc.KeyDown, txtTotalPrice.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub

    '#########################################################################################
    Private Sub btnSelect_CM_Good_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using FrmReturnGood_ As New CM_FrmReturnGood

            With FrmReturnGood_
                .FilterGoods_ = CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                If .IsSelected Then

                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()

                    If Me.ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                        Me.ucfCM_GoodTechnicalNoH.Focus()
                    Else
                        Me.txtQuantity.Focus()
                    End If

                End If
            End With
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reformats the value with thousands separators and no decimals. For example, 1234567.8
    ''' becomes "1,234,568", which IsNumeric still accepts.
    ''' </summary>
    Private Sub txtTotalPrice_TextChanged(sender As Object, e As System.EventArgs) Handles txtTotalPrice.TextChanged
        If IsNumeric(sender.Text) Then
            sender.Text = CDec(sender.Text).ToString("#,##0")
        End If
    End Sub

    ''' <summary>
    ''' Any change to the quantity or the unit price recomputes the total.
    ''' </summary>
    Private Sub txtQuantity_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtQuantity.TextChanged
        CalcAndShowTotalPrice()
    End Sub

    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub

    ''' <summary>
    ''' A result of -1 means the barcode matched no good, so focus goes back to the picker button.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        Me.ShowSelectedGood_Info()

        If CM_Good_ID_ = (-1) Then
            Me.btnSelect_CM_Good.Focus()
        Else

            If Me.ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                Me.ucfCM_GoodTechnicalNoH.Focus()
            Else
                Me.txtQuantity.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' If the lookup throws, the barcode box keeps its previous text.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_ As New CM_GoodCodes()

            Me.txtBarcode.Text = CM_GoodCodes_.Get_Barcode(Me.CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only in new mode does this check box control the lookup button. In edit and read-only mode
    ''' the state set on load stays.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If Me.FormMode_ = Enums.FrmNewEditModes.NewMode Then
            Me.ucfCM_GoodTechnicalNoH.ButtonEnabled = Me.chkCM_GoodTechnicalNoH.Checked
        End If
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If Me.FormMode_ = Enums.FrmNewEditModes.NewMode Then
            Me.ucfCM_MeasureUnit.ButtonEnabled = Me.chkCM_MeasureUnit.Checked
        End If
    End Sub

    '#########################################################################################
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Me.Validating_() = False Then
            Exit Sub
        End If

        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.NewMode
                If Me.INSERT_() = False Then
                    Exit Sub
                End If
            Case Enums.FrmNewEditModes.EditMode
                If Me.UPDATE_() = False Then
                    Exit Sub
                End If
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Me.CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) AndAlso TypeOf (CalledForm_) Is WH_FrmNewOutputDocH Then
            Dim Cf_ As WH_FrmNewOutputDocH
            Cf_ = CalledForm_

            If Cf_.Visible Then
                Cf_.Fill_Grid()

                If Me.FormMode_ = Enums.FrmNewEditModes.NewMode Then
                    ' In new mode the last grid row is selected. In edit mode the edited row is
                    ' found by its RowID column.
                    If Cf_.GridEX1.RowCount > 0 Then
                        Cf_.GridEX1.MoveLast()
                    End If
                ElseIf Me.FormMode_ = Enums.FrmNewEditModes.EditMode Then
                    Cf_.GridEX1.Find(Cf_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Text is normalised before anything is checked: the description is trimmed, extra blanks are
    ''' collapsed and GetFarsi is applied, and a non-numeric total is forced to "0". Next comes the
    ''' permission check for the current mode, then the field checks in order. The first failing
    ''' check shows an error, focuses its control and returns False. For example, a quantity of "0"
    ''' passes IsNumeric but fails the "&gt; 0" test. The technical number is not checked, so -1 can
    ''' reach the insert.
    ''' </summary>
    Private Function Validating_() As Boolean

        Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Me.txtQuantity.Text = Me.txtQuantity.Text.Trim
        Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)

        If Not IsNumeric(Me.txtTotalPrice.Text) Then
            Me.txtTotalPrice.Text = "0"
        End If

        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ' The True argument is passed to the permission checks; what it controls is not
                ' visible here.
                If Not General.GN_Validation.CanInsert(True) Then
                    Return False
                End If
            Case Enums.FrmNewEditModes.EditMode
                If Not General.GN_Validation.CanEdit(True) Then
                    Return False
                End If
        End Select

        If Me.CM_Good_ID_ = (-1) Then
            Msg.Err("کالا را انتخاب کنید", "خطا")
            Me.btnSelect_CM_Good.Focus()
            Return False
        End If

        If Not IsNumeric(Me.txtQuantity.Text) Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            Me.txtQuantity.Focus()
            Return False
        End If

        If CDec(Me.txtQuantity.Text) <= 0 Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            Me.txtQuantity.Focus()
            Return False
        End If

        If Me.ucfCM_MeasureUnit.ReturnId = (-1) Then
            Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            Me.ucfCM_MeasureUnit.Focus()
            Return False
        End If

        If Me.ucmUnitPrice.Value < 0 Then
            Msg.Err("بهای واحد صحیح نمی باشد", "خطا")
            Me.ucmUnitPrice.Focus()
            Return False
        End If

        Return True
    End Function

    '#########################################################################################
    Private Function INSERT_() As Boolean
        Dim Success_ As Boolean = False
        Err_.ClearErr()

        Dim Connection_ As New SqlConnection(CnString)
        Dim Transaction_ As SqlTransaction
        Dim WH_OutputDocD_ As WH_OutputDocD

        Try
            Connection_.Open()
            Transaction_ = Connection_.BeginTransaction

            WH_OutputDocD_ = New WH_OutputDocD(Transaction_, Connection_)

            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
            If (WH_OutputDocD_.Insert_(Me.WH_OutputDocH_ID_, Me.CM_Good_ID_, Me.ucfCM_GoodTechnicalNoH.ReturnId, _
                                       Me.ucfCM_MeasureUnit.ReturnId, -1, -1, _
                                       Me.txtQuantity.Text, Me.ucmUnitPrice.Value, -1, _
                                       Me.txtRowDesc.Text, UniqueIdentifier_)) = False Then

                GoTo Line1
            End If

            Transaction_.Commit()
            Success_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
Line1:

        ' Both the normal path and the jump to Line1 close the connection here before any error is
        ' shown.
        If Connection_.State = ConnectionState.Open Then
            Connection_.Close()
        End If

        If Not Success_ Then
            Err_.MsgErr()
        End If

        Return Success_
    End Function

    ''' <summary>
    ''' Follows the same transaction pattern as INSERT_, keyed by RowID_. The header ID is not
    ''' passed, so the row stays under its current header.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Success_ As Boolean = False
        Err_.ClearErr()

        Dim Connection_ As New SqlConnection(CnString)

        Try
            Connection_.Open()

            Dim Transaction_ As SqlTransaction = Connection_.BeginTransaction
            Dim WH_OutputDocD_ As New WH_OutputDocD(Transaction_, Connection_)

            If WH_OutputDocD_.Update_(Me.RowID_, Me.CM_Good_ID_, Me.ucfCM_GoodTechnicalNoH.ReturnId, _
                                      Me.ucfCM_MeasureUnit.ReturnId, _
                                      Me.txtQuantity.Text, Me.ucmUnitPrice.Value, Me.txtRowDesc.Text) = False Then
                GoTo Line1
            End If


            Transaction_.Commit()
            Success_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
Line1:

        If Connection_.State = ConnectionState.Open Then
            Connection_.Close()
        End If

        If Not Success_ Then
            Err_.MsgErr()
        End If

        Return Success_
    End Function

    ''' <summary>
    ''' Order matters here. CM_Good_ID_ is set and both lookup filters are rebuilt before the stored
    ''' technical-number and unit IDs are assigned, so those IDs are resolved against the right
    ''' good. A null unit price loads as -1. The good's name is read in a separate query that runs
    ''' even when no detail row was found; in that case CM_Good_ID_ is unchanged.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Success_ As Boolean = False
        Err_.ClearErr()

        Try
            Dim WH_OutputDocD_ As New WH_OutputDocD()
            Dim tbl_ As New DataTable

            tbl_ = WH_OutputDocD_.Select_By_RowID(Me.RowID_)
            If tbl_.Rows.Count > 0 Then

                Me.WH_OutputDocH_ID_ = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("WH_OutputDocH_ID"), -1)
                Me.CM_Good_ID_ = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("CM_Good_ID"), -1)
                Me.Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Me.Set_ucf_Properties_ucfCM_MeasureUnit()
                Me.ShowBarcode()

                ucfCM_GoodTechnicalNoH.ID = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("CM_GoodTechnicalNoH_ID"), -1)
                ucfCM_MeasureUnit.ID = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("CM_MeasureUnit_ID"), -1)

                Me.ucmUnitPrice.Value = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("UnitPrice"), -1)
                Me.txtQuantity.Text = WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0)("Quantity"), "")
                Me.txtTotalPrice.Text = WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0)("TotalPrice"), "")
                Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0)("RowDesc"), "")

                Dim WH_RequestFromWarehouseD_ID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(tbl_.Rows(0)("WH_RequestFromWarehouseD_ID"), -1)
                ' In edit mode, a row linked to a warehouse request (a request ID other than -1)
                ' gets its good, technical number and measure unit locked. The quantity, price and
                ' description stay editable.
                If Not (WH_RequestFromWarehouseD_ID_ = -1) And FormMode_ = Enums.FrmNewEditModes.EditMode Then
                    Me.chkCM_GoodTechnicalNoH.Checked = False
                    Me.chkCM_GoodTechnicalNoH.Enabled = False

                    Me.chkCM_MeasureUnit.Checked = False
                    Me.chkCM_MeasureUnit.Enabled = False

                    Me.ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                    Me.ucfCM_MeasureUnit.Enabled = False
                    Me.btnSelect_CM_Good.Enabled = False
                    Me.txtSearchBarcode.Enabled = False

                    Me.lblAlarm.Text = "این قلم از روی درخواست کالا از انبار ایجاد شده است امکان ویرایش برخی مقادیر وجود ندارد"

                End If

            End If

            Dim CM_Good_ As New CM_Good()
            Dim tblCM_Good_ As New DataTable()

            tblCM_Good_ = CM_Good_.Select_By_RowID(Me.CM_Good_ID_)
            If tblCM_Good_.Rows.Count > 0 Then
                Me.txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(tblCM_Good_.Rows(0)("RowName"), "")
            End If

            Success_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If Not Success_ Then
            Err_.MsgErr()
        End If
    End Sub

    '#########################################################################################
    Private Sub FormLoadEvents()
        ' The quantity box accepts at most 30 characters.
        Me.txtQuantity.MaxLength = 30
        Me.txtRowDesc.MaxLength = DbFieldsMaxLen.RowDesc_500


        ' The filters are built here from the current good, which is -1 in new mode. They are
        ' rebuilt once a good is chosen.
        Me.Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Me.Set_ucf_Properties_ucfCM_MeasureUnit()


        Dim FormTitle_ As String = "اقلام حواله انبار"
        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.NewMode
                Me.Text = "افزودن " & FormTitle_
            Case Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش " & FormTitle_
                ' Save-and-new is disabled in edit mode. CLEAR_DATA_ resets neither RowID_ nor
                ' FormMode_, so a second save would update the same row again.
                Me.btnSaveAndNew.Enabled = False
                Me.SHOW_INFO_()
            ' Read-only mode locks every input and disables both save buttons, then loads the row
            ' for display.
            Case Enums.FrmNewEditModes.ReadOnlyMode
                Me.Text = "مشاهده " & FormTitle_
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                Me.ucfCM_MeasureUnit.ButtonEnabled = False
                Me.chkCM_GoodTechnicalNoH.Enabled = False
                Me.chkCM_MeasureUnit.Enabled = False
                Me.txtQuantity.ReadOnly = True
                Me.txtQuantity.BackColor = SystemColors.Info
                Me.txtQuantity.TabStop = False
                Me.ucmUnitPrice.txtMoneyReadOnly = True
                Me.ucmUnitPrice.txtMoneyBackColor = SystemColors.Info
                Me.ucmUnitPrice.txtMoneyTabStop = False
                Me.ucmUnitPrice.TabStop = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtRowDesc.TabStop = False
                Me.btnSelect_CM_Good.Enabled = False
                Me.txtSearchBarcode.Visible = False

                Me.SHOW_INFO_()
        End Select

        ' Set after the mode-specific setup, so the window cannot shrink below its loaded size.
        Me.MinimumSize = Me.Size

        ' LoadSettings runs last, so in new mode the saved check-box states set the final
        ' ButtonEnabled values.
        Me.SetUserAccess()
        Me.LoadSettings()
    End Sub

    '#########################################################################################
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With Me.ucfCM_GoodTechnicalNoH
            .ConnectionString = CnString
            Dim whereClause_ As String = ""

            whereClause_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & ControlChars.NewLine
            whereClause_ &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbNewLine

            .WhereClause = whereClause_

        End With
    End Sub

    ''' <summary>
    ''' Limits the units offered to the good's main unit, its default unit and any extra units in
    ''' CM_GoodMeasureUnits. UNION removes a unit that appears in more than one of these.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With Me.ucfCM_MeasureUnit
            .ConnectionString = CnString
            Dim whereClause_ As String = ""

            whereClause_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & ControlChars.NewLine
            whereClause_ &= "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbNewLine
            whereClause_ &= " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbNewLine
            whereClause_ &= " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbNewLine
            whereClause_ &= ")) " & vbNewLine

            .WhereClause = whereClause_

        End With
    End Sub

    '#########################################################################################
    Private Sub CLEAR_DATA_()
        Me.CM_Good_ID_ = -1
        Me.txtCM_Good_ID_N.Text = ""

        Me.txtSearchBarcode.Text = ""
        Me.txtBarcode.Text = ""

        Me.txtQuantity.Text = ""
        Me.txtRowDesc.Text = ""

        Me.ucfCM_MeasureUnit.ID = -1
        Me.ucfCM_GoodTechnicalNoH.ID = -1
        Me.ucmUnitPrice.Value = 0

        Me.txtTotalPrice.Text = "0"
        Me.txtSearchBarcode.Focus()

    End Sub

    ''' <summary>
    ''' A non-numeric or empty quantity counts as 0. For example, 2.5 × 1000 gives 2500, which the
    ''' total box's TextChanged handler then shows as "2,500".
    ''' </summary>
    Private Sub CalcAndShowTotalPrice()
        Dim Quantity_ As Decimal = 0
        Dim UnitPrice_ As Decimal = Me.ucmUnitPrice.Value
        Dim TotalPrice_ As Decimal = 0

        If IsNumeric(Me.txtQuantity.Text) Then
            Quantity_ = CDec(Me.txtQuantity.Text)
        End If

        TotalPrice_ = Quantity_ * UnitPrice_

        Me.txtTotalPrice.Text = TotalPrice_
    End Sub

    ''' <summary>
    ''' Both lookup IDs are cleared before their filters are rebuilt, so no unit or technical number
    ''' from the previous good stays selected. Only in new mode is the good's default unit
    ''' preselected. After a good change in edit mode the unit must be picked by hand, or validation
    ''' fails.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()

            Me.ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()
            Me.ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Me.txtCM_Good_ID_N.Text = ""
            Dim CM_Good_ As New CM_Good()
            Dim tblCM_Good_ As DataTable

            tblCM_Good_ = CM_Good_.Select_By_RowID(Me.CM_Good_ID_)
            If tblCM_Good_.Rows.Count > 0 Then
                Me.txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(tblCM_Good_.Rows(0)("RowName"), "")

                If Me.FormMode_ = Enums.FrmNewEditModes.NewMode Then
                    ' A null default unit yields -1, which validation later rejects until a unit
                    ' is picked.
                    Me.ucfCM_MeasureUnit.ID = WelmeviaValidation.Validating.GetNumericValue(tblCM_Good_.Rows(0)("CM_MeasureUnit_ID_Default"), -1)
                End If


            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' In new mode, restores the check-box states saved by SaveSettings and applies them to the
    ''' lookup buttons. Errors are ignored, so the designer defaults remain.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If Me.FormMode_ = Enums.FrmNewEditModes.NewMode Then
                Me.chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                Me.chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit

                Me.ucfCM_GoodTechnicalNoH.ButtonEnabled = Me.chkCM_GoodTechnicalNoH.Checked
                Me.ucfCM_MeasureUnit.ButtonEnabled = Me.chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close but writes settings only in new mode, so edit and read-only sessions
    ''' never change the stored states.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If Me.FormMode_ = Enums.FrmNewEditModes.NewMode Then
                My.Settings.chkCM_GoodTechnicalNoH = Me.chkCM_GoodTechnicalNoH.Checked
                My.Settings.chkCM_MeasureUnit = Me.chkCM_MeasureUnit.Checked
                My.Settings.Save()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub
End Class
