' Runs the form that adds, edits or shows one detail row of a sale price list: a good, an optional
' technical number, a measure unit, a quantity range and a unit price. On load, FormMode_ decides
' which buttons and fields are active, and in update and show modes SHOW_INFO_ fills the fields
' from RowID_. Choosing a good, through the selection dialog or the barcode search, sets
' CM_Good_ID_, and the measure-unit and technical-number lookups then rebuild their filters from
' that id. Saving validates first, then inserts or updates inside its own transaction. After that
' it closes or clears the form and refreshes the calling header form's grid. The two checkbox
' states are remembered in the user's settings, but only in insert mode.
#Region "Option Statements"

Option Strict On
Option Explicit On

#End Region

Public Class SL_FrmNewPriceListD

#Region "Public_ Variables Of Form"

    ''' <summary>
    ''' Read once by FormLoadEvents, and again by saving, the checkbox handlers and the settings
    ''' code, so it must be set before the form is shown.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.INSERT_
    ''' <summary>
    ''' In update and show modes this chooses the row that SHOW_INFO_ loads and UPDATE_ writes. It
    ''' is also passed to the duplicate-range check and used to find the row again in the caller's
    ''' grid.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only a caller of type SL_FrmNewPriceListH is refreshed after a save; any other caller is
    ''' left untouched.
    ''' </summary>
    Public CalledForm_ As Form = Nothing 'This  Form Is Called By Which Form

    ''' <summary>
    ''' The header that INSERT_ attaches the new row to. SHOW_INFO_ overwrites it from the loaded
    ''' row.
    ''' </summary>
    Public SL_PriceListH_ID_ As Long = -1
    ''' <summary>
    ''' -1 means no good is chosen. Validating_ rejects -1, and both lookup filters are built from
    ''' this value.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1

#End Region 'Public_ Variables Of Form

#Region "Form(s)  Events"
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

    ''' <summary>
    ''' Shortcuts go through PerformClick so the same handlers run. PerformClick does nothing on a
    ''' disabled button, so for example F2 in update mode has no effect.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab in these boxes. Marking the key handled and suppressed keeps the Enter
    ''' keystroke itself from reaching the box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtQuantityFrom.KeyDown, txtQuantityTo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region 'Form(s)  Events

#Region "Control(s)  Events"
    ''' <summary>
    ''' The dialog offers only goods that can be sold. After a pick, focus moves to the
    ''' technical-number lookup if its button is enabled, otherwise to the first quantity. Any error
    ''' is ignored and leaves the form as it was.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using CM_FrmReturnGood As New CM_FrmReturnGood
            With CM_FrmReturnGood
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .CanSale = ERP_Common.Enums.BolThreeState.IsTrue
                .ShowDialog()
                If .IsSelected Then
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                    If ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                        ucfCM_GoodTechnicalNoH.Focus()
                    Else
                        txtQuantityFrom.Focus()
                    End If

                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The barcode control reports -1 when no good matches, and focus then returns to the select
    ''' button. ShowSelectedGood_Info runs in both cases, so a failed search also clears the
    ''' previous unit and technical number.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID

        ShowSelectedGood_Info()

        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        Else
            If ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                ucfCM_GoodTechnicalNoH.Focus()
            Else
                txtQuantityFrom.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the read-only barcode box for the current good. An error leaves the previous text in
    ''' place.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_DB As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes

            txtBarcode.Text = CM_GoodCodes_DB.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The checkbox enables the lookup button only in insert mode. In show mode FormLoadEvents
    ''' disables both the checkbox and the button.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.INSERT_ Then
            ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
        End If
    End Sub
    Private Sub chkCM_MeasureUnit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.INSERT_ Then
            ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
        End If
    End Sub

#End Region 'Control(s)  Events

#Region "User Defined Functions"
    'UDFs
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' Nothing is written unless every check passes. In show mode neither the insert branch nor
        ' the update branch matches, and both save buttons are disabled anyway.
        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.INSERT_
                If Not INSERT_() Then Exit Sub
            Case ERP_Common.Enums.FrmNewEditModes.UPDATE_
                If Not UPDATE_() Then Exit Sub
        End Select 'Form_Mode_

        ' Closing or clearing happens before the caller is refreshed. CLEAR_DATA_ does not reset
        ' FormMode_ or RowID_, so the refresh below still sees the values used for the save.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SL_FrmNewPriceListH Then
                Dim frm As SL_FrmNewPriceListH = CType(CalledForm_, SL_FrmNewPriceListH)
                If frm.Visible Then
                    frm.Fill_Grid()
                    ' After an insert the caller's grid moves to its last row. After an update it
                    ' finds the edited row by its RowID column.
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.INSERT_ Then
                        If frm.GridEX1.RowCount > 0 Then frm.GridEX1.MoveLast()
                    ElseIf FormMode_ = ERP_Common.Enums.FrmNewEditModes.UPDATE_ Then
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_)
                    End If
                End If
            End If 'CalledForm_
        End If 'Nothing(CalledForm_)
    End Sub

    ''' <summary>
    ''' Text fields are normalised in place before any check, so what gets saved is exactly what the
    ''' user sees. Checks run in a fixed order; the first failure shows a message, focuses the
    ''' control at fault and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim SL_PriceListD_DB As New ERP_DatabaseLayer.Sale.SL_PriceListD

        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtQuantityFrom.Text = txtQuantityFrom.Text.Trim
        txtQuantityTo.Text = txtQuantityTo.Text.Trim

        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If CM_Good_ID_ = -1 Then
            WelmeviaLibrary.Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If

        ' Each quantity must be numeric and greater than zero. For example "0" and "abc" fail,
        ' while "2.5" passes.
        If Not IsNumeric(txtQuantityFrom.Text) Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantityFrom.Focus()
            Return False
        ElseIf CDec(txtQuantityFrom.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantityFrom.Focus()
            Return False
        End If

        If Not IsNumeric(txtQuantityTo.Text) Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantityTo.Focus()
            Return False
        ElseIf CDec(txtQuantityTo.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantityTo.Focus()
            Return False
        End If
        ' The range may be a single value: From 10 To 10 passes, but From 10 To 5 is rejected.
        If CDec(txtQuantityTo.Text) < CDec(txtQuantityFrom.Text) Then
            WelmeviaLibrary.Msg.Err("مقدار دوم نمی تواند از مقدار اول کوچکتر باشد", "خطا")
            txtQuantityTo.Focus()
            Return False
        End If

        If ucfCM_MeasureUnit.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        ' A unit price of zero is allowed; only negative prices are refused.
        If ucmUnitPrice.Value < 0 Then
            WelmeviaLibrary.Msg.Err("بهای واحد صحیح نمی باشد", "خطا")
            ucmUnitPrice.Focus()
            Return False
        End If

        ' Checks whether the header already has an overlapping or repeated range for the same
        ' good, technical number and unit. The fixed -1 argument matches the -1 passed in the same
        ' position to Insert_ and Update_.
        If SL_PriceListD_DB.IsExist_CM_Good_ID(RowID_, SL_PriceListH_ID_, CM_Good_ID_, CLng(ucfCM_GoodTechnicalNoH.ReturnId), CLng(ucfCM_MeasureUnit.ReturnId), -1, CDec(txtQuantityFrom.Text), CDec(txtQuantityTo.Text)) Then
            WelmeviaLibrary.Msg.Err("محدوده مقداری تکراری می باشد", "خطا")
            txtQuantityFrom.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens its own connection and transaction; the transaction is committed only when Insert_
    ''' returns True. Each insert gets a fresh unique identifier as its group id.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim RetVal_ As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        ' Any exception is shown with its message and the call returns False. Otherwise the user
        ' sees only what Err_ holds, which is why Err_ is cleared at the start.
        Try

            cn.Open()

            Dim tr As SqlClient.SqlTransaction


            Dim SL_PriceListD_DB As ERP_DatabaseLayer.Sale.SL_PriceListD

            tr = cn.BeginTransaction
            SL_PriceListD_DB = New ERP_DatabaseLayer.Sale.SL_PriceListD(tr, cn)

            Dim GroupID_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()

            If Not SL_PriceListD_DB.Insert_(SL_PriceListH_ID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, -1, CLng(ucfCM_MeasureUnit.ReturnId), CDec(txtQuantityFrom.Text), CDec(txtQuantityTo.Text), ucmUnitPrice.Value, txtRowDesc.Text, GroupID_) Then Exit Try
            tr.Commit()
            RetVal_ = True

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            If cn.State = ConnectionState.Open Then cn.Close()
            Return False
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        ' When Insert_ returns False without throwing, the user sees the message held in Err_.
        If Not RetVal_ Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return RetVal_
    End Function

    ''' <summary>
    ''' Follows the same pattern as INSERT_, but targets the row by RowID_, does not pass the header
    ''' id and creates no group id. Errors are reported the same way as in INSERT_.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim RetVal_ As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try

            cn.Open()

            Dim tr As SqlClient.SqlTransaction


            Dim SL_PriceListD_DB As ERP_DatabaseLayer.Sale.SL_PriceListD

            tr = cn.BeginTransaction
            SL_PriceListD_DB = New ERP_DatabaseLayer.Sale.SL_PriceListD(tr, cn)


            If Not SL_PriceListD_DB.Update_(RowID_, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, -1, CLng(ucfCM_MeasureUnit.ReturnId), CDec(txtQuantityFrom.Text), CDec(txtQuantityTo.Text), ucmUnitPrice.Value, txtRowDesc.Text) Then Exit Try
            tr.Commit()
            RetVal_ = True

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            If cn.State = ConnectionState.Open Then cn.Close()
            Return False
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        If Not RetVal_ Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return RetVal_
    End Function

    ''' <summary>
    ''' CM_Good_ID_ is taken from the row first, and the lookup filters are rebuilt before the
    ''' lookup IDs are assigned, so the stored unit and technical number fall inside the filtered
    ''' lists. Exceptions are stored in Err_.ErrDesc and shown at the end.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim RetVal_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try

            'Show Properties
            Dim SL_PriceListD_DB As New ERP_DatabaseLayer.Sale.SL_PriceListD

            Dim dTbl_SL_PriceListD As New DataTable

            dTbl_SL_PriceListD = SL_PriceListD_DB.Select_By_RowID(RowID_)

            If dTbl_SL_PriceListD.Rows.Count > 0 Then
                ' Missing or null values fall back to -1, or to an empty string for text fields.
                SL_PriceListH_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dTbl_SL_PriceListD.Rows(0)("SL_PriceListH_ID"), -1))
                CM_Good_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dTbl_SL_PriceListD.Rows(0)("CM_Good_ID"), -1))
                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()
                ucfCM_GoodTechnicalNoH.ID = CDbl(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dTbl_SL_PriceListD.Rows(0)("CM_GoodTechnicalNoH_ID"), -1))
                ucfCM_MeasureUnit.ID = CDbl(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dTbl_SL_PriceListD.Rows(0)("CM_MeasureUnit_ID"), -1))
                ucmUnitPrice.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dTbl_SL_PriceListD.Rows(0)("UnitPrice"), -1)
                txtQuantityFrom.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dTbl_SL_PriceListD.Rows(0)("QuantityFrom"), "")
                txtQuantityTo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dTbl_SL_PriceListD.Rows(0)("QuantityTo"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dTbl_SL_PriceListD.Rows(0)("RowDesc"), "")
            End If 'dTbl_SL_PriceListD.Rows.Count > 0

            ' The good's name is read even when no detail row was found; in that case CM_Good_ID_
            ' is still -1 here.
            Dim CM_Good_DB As New ERP_DatabaseLayer.CommodityManagement.CM_Good

            Dim dTbl_CM_Good As New DataTable
            dTbl_CM_Good = CM_Good_DB.Select_By_RowID(CM_Good_ID_)
            If dTbl_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dTbl_CM_Good.Rows(0)("RowName"), "")
            End If

            RetVal_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Not RetVal_ Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

    Private Sub FormLoadEvents()

        ' These lengths limit what the user can type; Validating_ checks the content separately.
        txtQuantityFrom.MaxLength = 30
        txtQuantityTo.MaxLength = 30
        txtRowDesc.MaxLength = 500

        ' In insert mode the filters are first built with CM_Good_ID_ = -1, so the lookups are
        ' tied to no chosen good until one is selected.
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()


        Dim Txt_ As String = "اقلام اعلامیه قیمت فروش"
        Select Case Me.FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.INSERT_
                Me.Text = "افزودن " & Txt_
            Case ERP_Common.Enums.FrmNewEditModes.UPDATE_
                Me.Text = "ویرایش " & Txt_

                ' Update mode edits exactly one row, so "save and new" is disabled.
                btnSaveAndNew.Enabled = False

                SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.SHOW_
                Me.Text = "مشاهده " & Txt_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False
                chkCM_GoodTechnicalNoH.Enabled = False
                chkCM_MeasureUnit.Enabled = False

                txtQuantityFrom.ReadOnly = True
                txtQuantityFrom.BackColor = SystemColors.Info
                txtQuantityFrom.TabStop = False

                txtQuantityTo.ReadOnly = True
                txtQuantityTo.BackColor = SystemColors.Info
                txtQuantityTo.TabStop = False

                ucmUnitPrice.txtMoneyReadOnly = True
                ucmUnitPrice.txtMoneyBackColor = SystemColors.Info
                ucmUnitPrice.txtMoneyTabStop = False
                ucmUnitPrice.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                btnSelect_CM_Good.Enabled = False

                txtSearchBarcode.Visible = False

                SHOW_INFO_()
        End Select 'Form_Mode_


        ' The size the form has at this point becomes its smallest allowed size.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        ' Settings are applied last, after the mode branch, so in insert mode the saved checkbox
        ' states decide which lookup buttons are enabled.
        LoadSettings()

    End Sub

    ''' <summary>
    ''' The filter is text built from the company id and CM_Good_ID_. It must be rebuilt whenever
    ''' the good changes, which SHOW_INFO_ and ShowSelectedGood_Info do.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString

            Dim strWhere_ As String = ""
            strWhere_ = strWhere_ & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            strWhere_ = strWhere_ & "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbNewLine

            .WhereClause = strWhere_
        End With
    End Sub
    ''' <summary>
    ''' Allowed units are the good's main unit, its default unit and any extra units listed for it
    ''' in CM_GoodMeasureUnits. The UNION removes duplicates, for example when the main and default
    ''' units are the same.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = ERP_Common.PublicVariables.CnString

            Dim strWhere_ As String = ""
            strWhere_ = strWhere_ & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            strWhere_ = strWhere_ & "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbNewLine
            strWhere_ = strWhere_ & " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbNewLine
            strWhere_ = strWhere_ & " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbNewLine
            strWhere_ = strWhere_ & ")) " & vbNewLine


            .WhereClause = strWhere_
        End With
    End Sub

    ''' <summary>
    ''' Prepares the form for the next entry after "save and new". The header id, mode and checkbox
    ''' states stay as they are, and focus goes to the barcode search. The lookup filters still
    ''' describe the previous good until a new one is selected.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        CM_Good_ID_ = -1
        txtCM_Good_ID_N.Text = ""
        txtSearchBarcode.Text = ""
        txtBarcode.Text = ""
        txtQuantityFrom.Text = ""
        txtQuantityTo.Text = ""
        txtRowDesc.Text = ""
        ucfCM_MeasureUnit.ID = -1
        ucfCM_GoodTechnicalNoH.ID = -1
        ucmUnitPrice.Value = 0

        txtSearchBarcode.Focus()
    End Sub
    ''' <summary>
    ''' The previous unit and technical number are cleared before the filters are rebuilt, so a
    ''' value belonging to the old good cannot remain. In insert mode the good's default unit is
    ''' then preselected; for example, a good whose default unit id is 3 shows unit 3 straight away.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try

            ShowBarcode()
            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Dim dTbl_CM_Good As DataTable
            Dim CM_Good_DB As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            txtCM_Good_ID_N.Text = ""
            dTbl_CM_Good = CM_Good_DB.Select_By_RowID(CM_Good_ID_)
            If dTbl_CM_Good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dTbl_CM_Good.Rows(0)("RowName"), "")

                If FormMode_ = ERP_Common.Enums.FrmNewEditModes.INSERT_ Then
                    ucfCM_MeasureUnit.ID = CDbl(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dTbl_CM_Good.Rows(0)("CM_MeasureUnit_ID_Default"), -1))
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs only in insert mode. The lookup buttons are set directly from the restored states
    ''' because CheckedChanged does not fire when the value does not change.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.INSERT_ Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit

                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called from FormClosing, so the checkbox states are stored each time an insert-mode form
    ''' closes, whether it was saved or not.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.INSERT_ Then
                My.Settings.chkCM_GoodTechnicalNoH = chkCM_GoodTechnicalNoH.Checked
                My.Settings.chkCM_MeasureUnit = chkCM_MeasureUnit.Checked
                My.Settings.Save()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called at the end of FormLoadEvents, before LoadSettings; it currently changes nothing.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub
#End Region 'User Defined Functions

End Class
