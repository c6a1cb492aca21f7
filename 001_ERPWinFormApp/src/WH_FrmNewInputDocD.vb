' Lets the user add, edit or view one item row of a warehouse input document, whose header key the
' caller puts in WH_InputDocH_ID_. The caller sets FormMode_, RowID_ and CalledForm_ before
' showing the form. FormLoadEvents reads them once, and in Edit and Show_ modes it loads the
' stored row through SHOW_INFO_. Picking a good, by dialog or by barcode search, sets CM_Good_ID_;
' ShowSelectedGood_Info then rebuilds the filters of the technical number and measure unit lookups
' around that good. SaveData validates, inserts or updates inside a SqlTransaction, then closes or
' clears the form and refreshes the header form's grid.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_WinFormApp.General

Public Class WH_FrmNewInputDocD

    ''' <summary>
    ''' Decides whether SaveData inserts or updates, which caption is shown and which controls are
    ''' locked; FormLoadEvents reads it only at load, so it must be set before the form is shown.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Key of the detail row that SHOW_INFO_ reads and UPDATE_ writes; after an edit it is also
    ''' used to find the same row in the calling form's grid; it stays -1 in Insert mode.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Only acted on when it is a WH_FrmNewInputDocH, whose grid is then refreshed after each
    ''' successful save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' Header key passed to Insert_; in Edit and Show_ modes SHOW_INFO_ overwrites it with the
    ''' value stored on the row.
    ''' </summary>
    Public WH_InputDocH_ID_ As Int64 = -1
    ''' <summary>
    ''' Currently chosen good, with -1 meaning none, which Validating_ rejects; it is concatenated
    ''' into both lookup WHERE clauses, so those clauses must be rebuilt whenever it changes.
    ''' </summary>
    Dim CM_Good_ID_ As Int64 = -1

#Region "Form's Buttons & TextBox KeyDown & Form Load Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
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

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape '-----------------------------------------------------ESC
                '-----------------------------------------------------------------
                btnExit.PerformClick()
            Case Keys.F2 '---------------------------------------------------------F2
                '-----------------------------------------------------------------
                btnSaveAndNew.PerformClick()
            Case Keys.F3 '---------------------------------------------------------F3
                '-----------------------------------------------------------------
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Makes Enter act like Tab; setting Handled and SuppressKeyPress keeps the text box itself
    ''' from processing the Enter key.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQuantity.KeyDown, txtTotalPrice.KeyDown, txtRowDesc.KeyDown
        '-----------------------------------------------------ENTER KEY
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' The picker is modal; if the user closes it without selecting, the current good and fields
    ''' are left unchanged.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using Frm As New CM_FrmReturnGood
            With Frm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                If .IsSelected = True Then
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()

                    ' After a good is chosen, focus goes to the technical number lookup if its
                    ' button is enabled, otherwise straight to the quantity.
                    If ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                        ucfCM_GoodTechnicalNoH.Focus()
                    Else
                        txtQuantity.Focus()
                    End If
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reformats a numeric total with thousands separators and no decimals, e.g. 1234567 becomes
    ''' "1,234,567"; the reformatted text is still numeric and formats to the same string.
    ''' </summary>
    Private Sub txtTotalPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalPrice.TextChanged
        If IsNumeric(sender.Text) Then sender.Text = CDec(sender.Text).ToString("#,##0")
    End Sub

    Private Sub txtQuantity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.TextChanged
        CalcAndShowTotalPrice()
    End Sub

    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()
    End Sub

    ''' <summary>
    ''' The barcode search reports -1 when no good matches, and focus then goes back to the picker
    ''' button so the user can choose by hand.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        ShowSelectedGood_Info()

        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        Else
            If ucfCM_GoodTechnicalNoH.ButtonEnabled = True Then
                Me.ucfCM_GoodTechnicalNoH.Focus()
            Else
                txtQuantity.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only in Insert mode does this checkbox turn the lookup button on or off; LoadSettings and
    ''' SaveSettings keep the choice between sessions.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If Me.FormMode_ = Enums.FrmNewEditModes.Insert Then ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If Me.FormMode_ = Enums.FrmNewEditModes.Insert Then ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
    End Sub

#Region "Save Data"
    ''' <summary>
    ''' Steps run in order: validate, write, then close or clear, then refresh the caller; any
    ''' failure before the write is committed exits early, so nothing is cleared and the caller is
    ''' not refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is WH_FrmNewInputDocH Then '-----اگر فرم فراخوان همینی بود
                Dim TmpFrm As WH_FrmNewInputDocH = CalledForm_

                If TmpFrm.Visible = True Then
                    TmpFrm.Fill_Grid()

                    ' A newly inserted row is selected by moving to the last grid row, while an
                    ' edited row is found again by its RowID column.
                    If FormMode_ = Enums.FrmNewEditModes.Insert Then
                        If TmpFrm.GridEX1.RowCount > 0 Then TmpFrm.GridEX1.MoveLast()
                    ElseIf FormMode_ = Enums.FrmNewEditModes.Edit Then
                        TmpFrm.GridEX1.Find(TmpFrm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' First normalizes the inputs: it trims them, collapses extra blanks in the description and
    ''' passes it through GetFarsi, and sets a non-numeric total to "0". It then checks permissions
    ''' and the required fields in order; the first failure shows an error, focuses that field and
    ''' returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtQuantity.Text = txtQuantity.Text.Trim
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If IsNumeric(txtTotalPrice.Text) = False Then txtTotalPrice.Text = "0"

        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.Insert
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.Edit
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        If CM_Good_ID_ = -1 Then
            Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If

        ' Quantity must be numeric and above zero, so "0", "-2" or "abc" are rejected while "0.5"
        ' passes.
        If IsNumeric(txtQuantity.Text) = False OrElse CDec(txtQuantity.Text) <= 0 Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        If ucfCM_MeasureUnit.ReturnId = -1 Then
            Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        ' A unit price of zero is allowed; only negative values are refused.
        If ucmUnitPrice.Value < 0 Then
            Msg.Err("بهای واحد صحیح نمی باشد", "خطا")
            ucmUnitPrice.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens its own connection and transaction and writes the row with a freshly generated unique
    ''' identifier. The transaction is committed only when Insert_ returns True, and only then is
    ''' RowEff set.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim RowEff As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)

        Try
            Cn.Open()
            Dim Tran As SqlTransaction = Cn.BeginTransaction
            Dim TmpClass As New ERP_DatabaseLayer.Warehouse.WH_InputDocD(Tran, Cn)
            Dim UniqueRowID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            '---------------------------------------------Insert Into ...

            If TmpClass.Insert_(Me.WH_InputDocH_ID_, Me.CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId _
                                , -1, CDec(txtQuantity.Text), ucmUnitPrice.Value, -1 _
                                , txtRowDesc.Text, UniqueRowID) = False Then Exit Try
            '------------------------------------------------------------------------------

            Tran.Commit()
            RowEff = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed whether the write succeeded, returned False or threw.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        ' Any failure, whether a False result or an exception, is reported through Err_.
        If RowEff = False Then Err_.MsgErr()
        Return RowEff
    End Function

    ''' <summary>
    ''' Follows the same pattern as INSERT_, but it updates row RowID_ and does not pass the header
    ''' key or a unique identifier.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim RowEff As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)

        Try
            Cn.Open()
            Dim Tran As SqlTransaction = Cn.BeginTransaction
            Dim TmpClass As New ERP_DatabaseLayer.Warehouse.WH_InputDocD(Tran, Cn)

            '---------------------------------------------Update Into ...

            If TmpClass.Update_(RowID_, Me.CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, ucfCM_MeasureUnit.ReturnId _
                                , CDec(txtQuantity.Text), ucmUnitPrice.Value, txtRowDesc.Text) = False Then Exit Try
            '------------------------------------------------------------------------------

            Tran.Commit()
            RowEff = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If RowEff = False Then Err_.MsgErr()
        Return RowEff
    End Function
#End Region

#Region "Show Data Infomations"
    ''' <summary>
    ''' Loads the row given by RowID_, then looks up the good's name in a second query.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim RowEff As Boolean = False
        Err_.ClearErr()

        Try
            Dim TmpClass As New ERP_DatabaseLayer.Warehouse.WH_InputDocD        '------------------------------------CurrentDetailTable_Name
            Dim dt As New DataTable
            dt = TmpClass.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                WH_InputDocH_ID_ = GetNumericValue(dt.Rows(0).Item("WH_InputDocH_ID"), -1)
                ' CM_Good_ID_ must be set and the lookup filters rebuilt before the lookup IDs are
                ' assigned below, so that the lookups filter by the stored good.
                CM_Good_ID_ = GetNumericValue(dt.Rows(0).Item("CM_Good_ID"), -1)
                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()

                ucfCM_GoodTechnicalNoH.ID = GetNumericValue(dt.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1)
                ucfCM_MeasureUnit.ID = GetNumericValue(dt.Rows(0).Item("CM_MeasureUnit_ID"), -1)

                ' A missing unit price becomes -1, which Validating_ would refuse on save.
                ucmUnitPrice.Value = GetNumericValue(dt.Rows(0).Item("UnitPrice"), -1)
                ' Setting the quantity raises TextChanged, which recomputes the total; the stored
                ' TotalPrice assigned on the next line then replaces that computed value.
                txtQuantity.Text = GetStringValue(dt.Rows(0).Item("Quantity"), "")
                txtTotalPrice.Text = GetStringValue(dt.Rows(0).Item("TotalPrice"), "")
                txtRowDesc.Text = GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            End If

            '----------------Select Good Name From [CM_Good]

            Dim TmpGoodClass As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dtGood As New DataTable
            dtGood = TmpGoodClass.Select_By_RowID(CM_Good_ID_)
            ' If the detail row was not found, CM_Good_ID_ is still -1 here, and the name box is
            ' only filled when this query returns a row.
            If dtGood.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(dtGood.Rows(0).Item("RowName"), "")
            End If
            RowEff = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If RowEff = False Then Err_.MsgErr()
    End Sub
#End Region

#Region "Form Level Functions"
    ''' <summary>
    ''' In Insert mode the lookups are first set up with CM_Good_ID_ still -1. Edit mode disables
    ''' Save-and-New because only one existing row is edited. Show_ mode locks every input and shows
    ''' the stored row read-only.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()
        Dim CaptionText As String = "اقلام رسید انبار"

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                Me.Text = "افزودن " & CaptionText
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & CaptionText

                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.Show_
                Me.Text = "مشاهده " & CaptionText

                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False
                chkCM_GoodTechnicalNoH.Enabled = False
                chkCM_MeasureUnit.Enabled = False

                txtQuantity.ReadOnly = True
                txtQuantity.BackColor = System.Drawing.SystemColors.Info
                txtQuantity.TabStop = False

                ucmUnitPrice.txtMoneyReadOnly = True
                ucmUnitPrice.txtMoneyBackColor = System.Drawing.SystemColors.Info
                ucmUnitPrice.txtMoneyTabStop = False
                ucmUnitPrice.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False

                btnSelect_CM_Good.Enabled = False
                txtSearchBarcode.Visible = False

                SHOW_INFO_()
        End Select
        Me.MinimumSize = Me.Size 'Set MinimumSize To MaximumSize(OriginalSize) And When Maximize Button Click ,Form View Maximized
        SetUserAccess()
        ' LoadSettings runs last so that the restored checkbox states take effect on the lookups
        ' after the mode-specific setup.
        LoadSettings()
    End Sub

    ''' <summary>
    ''' The filter limits the lookup to the current company and good; for example, company 3 and
    ''' good 15 give "(GN_Company_ID = 3) AND (CM_Good_ID = 15)".
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString

            Dim TmpWhere As String = ""
            TmpWhere &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            TmpWhere &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = TmpWhere
        End With
    End Sub

    ''' <summary>
    ''' Allows only measure units tied to the chosen good: its main unit, its default unit and any
    ''' unit listed for it in CM_GoodMeasureUnits, all limited to the current company; UNION merges
    ''' duplicates, such as when the main and default units are the same.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = ERP_Common.PublicVariables.CnString

            Dim TmpWhere As String = ""
            TmpWhere &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            TmpWhere &= "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbCrLf
            TmpWhere &= " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbCrLf
            TmpWhere &= " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbCrLf
            TmpWhere &= ")) " & vbCrLf
            .WhereClause = TmpWhere
        End With
    End Sub

    ''' <summary>
    ''' Resets the entry fields for the next row after Save-and-New; WH_InputDocH_ID_ and FormMode_
    ''' are kept, so the following saves go to the same document. The lookup filters are rebuilt
    ''' when the next good is chosen.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        CM_Good_ID_ = -1
        txtCM_Good_ID_N.Text = ""
        txtSearchBarcode.Text = ""
        txtBarcode.Text = ""
        txtQuantity.Text = ""
        txtRowDesc.Text = ""

        ucfCM_MeasureUnit.ID = -1
        ucfCM_GoodTechnicalNoH.ID = -1

        ucmUnitPrice.Value = 0
        txtTotalPrice.Text = "0"

        txtSearchBarcode.Focus()
    End Sub

    ''' <summary>
    ''' A non-numeric quantity counts as zero; for example, 2.5 × 4000 gives 10000, and assigning it
    ''' raises txtTotalPrice's TextChanged, which shows "10,000".
    ''' </summary>
    Private Sub CalcAndShowTotalPrice()
        Dim Qty_ As Decimal = 0
        Dim UnitPrice_ As Decimal = ucmUnitPrice.Value
        Dim Total_ As Decimal = 0

        If IsNumeric(txtQuantity.Text) Then Qty_ = CDec(txtQuantity.Text)

        Total_ = Qty_ * UnitPrice_
        txtTotalPrice.Text = Total_
    End Sub

    ''' <summary>
    ''' If the lookup throws, the barcode box keeps whatever it showed before.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim TmpClass As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = TmpClass.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears both lookup selections before rebuilding their filters for the new good, so no value
    ''' belonging to the previous good is kept. It then shows the good's name.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()

            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()

            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            txtCM_Good_ID_N.Text = ""
            Dim TmpClass As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim DT_CM_Good As DataTable = TmpClass.Select_By_RowID(CM_Good_ID_)
            If DT_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(DT_CM_Good.Rows(0).Item("RowName"), "")

                ' Only Insert mode preselects the good's default measure unit; in other modes the
                ' unit is left empty after clearing above.
                If Me.FormMode_ = Enums.FrmNewEditModes.Insert Then
                    ucfCM_MeasureUnit.ID = GetNumericValue(DT_CM_Good.Rows(0).Item("CM_MeasureUnit_ID_Default"), -1) '------------------واحد اندازه گیری پیش فرض کالا
                End If
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

#Region "Save & Load Form Settings"
    ''' <summary>
    ''' Only in Insert mode, restores the two checkbox states from user settings and applies them to
    ''' the lookup buttons directly, because assigning Checked raises CheckedChanged only when the
    ''' value actually changes.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If Me.FormMode_ = Enums.FrmNewEditModes.Insert Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit

                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called on FormClosing; only Insert mode writes the checkbox states back to user settings,
    ''' matching LoadSettings.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If Me.FormMode_ = Enums.FrmNewEditModes.Insert Then
                My.Settings.chkCM_GoodTechnicalNoH = chkCM_GoodTechnicalNoH.Checked
                My.Settings.chkCM_MeasureUnit = chkCM_MeasureUnit.Checked

                My.Settings.Save()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
