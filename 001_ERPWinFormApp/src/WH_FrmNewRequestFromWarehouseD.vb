' Collects a single item line (a good, an optional technical number, a measure unit, a quantity
' and a description) for a warehouse request header, and inserts or updates it in the database.
' When the form loads, FormMode_ decides between new, edit and show modes; edit and show modes
' read the row named by RowID_ through SHOW_INFO_. Choosing a good by dialog or by barcode sets
' CM_Good_ID_ and rebuilds the lookup filters, which embed that ID. Saving runs Validating_, then
' INSERT_ or UPDATE_ in its own transaction, and then refreshes the calling header form's grid.
Imports ERP_Common
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.Warehouse
Imports WelmeviaLibrary

Public Class WH_FrmNewRequestFromWarehouseD

    ''' <summary>
    ''' Chosen by the caller before the form is shown; FormLoadEvents, SaveData and the settings
    ''' code all branch on it.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.FrmNewMode
    ''' <summary>
    ''' Row key of the item line in edit and show modes; stays -1 for new lines.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' After a save, the grid is refreshed only when this is a visible
    ''' WH_FrmNewRequestFromWarehouseH.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    '=================================== Form Variables
    Public WH_RequestFromWarehouseH_ID_ As Int64 = -1
    ''' <summary>
    ''' Selected good, -1 meaning none; the lookup filters, the barcode display and validation all
    ''' read it.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1

    '--------------------------------------------------------------------Handles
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
            Case Keys.Escape
                ' Escape closes the form, F2 saves and starts a new line, F3 saves and closes,
                ' each by raising the matching button.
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

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQuantity.KeyDown, txtRowDesc.KeyDown
        ' Enter moves to the next control like Tab; suppressing the key press keeps the Enter from
        ' also reaching the text box.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub btnSelect_CM_Good_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using Frm As New CM_FrmReturnGood
            With Frm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                ' A cancelled dialog leaves the current good untouched.
                If .IsSelected Then
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()

                    ' Focus goes to the technical-number lookup when it can be used; otherwise it
                    ' skips straight to quantity.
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

    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        ShowSelectedGood_Info()

        ' CM_Good_ID_ of -1 means the barcode matched no good, so focus returns to the manual
        ' select button.
        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()

        ElseIf ucfCM_GoodTechnicalNoH.ButtonEnabled Then
            ucfCM_GoodTechnicalNoH.Focus()
        Else
            txtQuantity.Focus()
        End If
    End Sub

    Private Sub ShowBarcode()
        Try
            Dim Good_BarCodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = Good_BarCodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        ' Only new mode follows the check boxes; edit and show modes keep the button states set at
        ' load.
        If FormMode_ = Enums.FrmNewEditModes.FrmNewMode Then
            ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
        End If
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = Enums.FrmNewEditModes.FrmNewMode Then
            ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
        End If
    End Sub

    '--------------------------------------------------------------------Methods

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' Validation also writes normalised text back into the text boxes, so the saved values are
        ' the cleaned ones.
        If Me.Validating_ = False Then
            Exit Sub
        End If


        ' Show mode matches neither case, so nothing is written; its save buttons are disabled at
        ' load anyway.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.FrmNewMode
                If Not Me.INSERT_ Then Exit Sub
            Case Enums.FrmNewEditModes.FrmEditMode
                If Not Me.UPDATE_ Then Exit Sub
        End Select

        ' The grid refresh below runs after either branch; RowID_ and FormMode_ are untouched by
        ' closing or clearing, so the refresh still has them.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If (Not IsNothing(CalledForm_)) AndAlso (TypeOf CalledForm_ Is WH_FrmNewRequestFromWarehouseH) Then
            Dim Frm As WH_FrmNewRequestFromWarehouseH
            Frm = CalledForm_
            If Frm.Visible Then
                Frm.Fill_Grid()

                ' A new line is located by moving to the grid's last row; an edited line is found
                ' by matching its RowID column against RowID_.
                If FormMode_ = Enums.FrmNewEditModes.FrmNewMode Then
                    If Frm.GridEX1.RowCount > 0 Then
                        Frm.GridEX1.MoveLast()
                    End If

                ElseIf FormMode_ = Enums.FrmNewEditModes.FrmEditMode Then
                    Frm.GridEX1.Find(Frm.GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If
    End Sub

    Private Function Validating_() As Boolean
        Dim DBWRequestFromWarehouseD As New WH_RequestFromWarehouseD

        ' Extra blanks are removed from the description and it is passed through the validation
        ' helper, and the quantity is trimmed, before any check reads them.
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtQuantity.Text = txtQuantity.Text.Trim
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)


        '-------------------------------------------------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.FrmNewMode
                ' The general permission check comes before the field checks, so a user without
                ' rights sees no field errors.
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.FrmEditMode
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select


        ' Each failed check shows an error, focuses the offending control and stops at the first
        ' failure.
        If CM_Good_ID_ = -1 Then
            Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If


        ' The quantity must be numeric and positive: "abc" and "0" are rejected, "2.5" passes.
        If Not IsNumeric(txtQuantity.Text) Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        Else
            If CType(txtQuantity.Text, Decimal) <= 0 Then
                Msg.Err("مقدار صحیح نمی باشد", "خطا")
                txtQuantity.Focus()
                Return False
            End If
        End If

        If ucfCM_MeasureUnit.ReturnId = -1 Then
            Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        ' In edit mode the data layer has the final say on whether this row may still be changed.
        If FormMode_ = Enums.FrmNewEditModes.FrmEditMode Then
            If Not DBWRequestFromWarehouseD.CanEdit(RowID_, True) Then Return False
        End If

        Return True
    End Function

    Private Function INSERT_() As Boolean
        Dim Success As Boolean = False
        ' Err_ is cleared so that only a failure from this call is reported.
        PublicVariables.Err_.ClearErr()

        Dim con As New SqlConnection(PublicVariables.CnString)
        Try
            con.Open()
            Dim Tr As SqlTransaction = con.BeginTransaction

            ' The data object is built on the open transaction so the insert runs inside it.
            Dim DBWRequestFromWarehouseD As New WH_RequestFromWarehouseD(Tr, con)

            Dim MainUniqueID As String
            ' Each inserted line gets a fresh unique identifier string.
            MainUniqueID = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            ' A False result skips the commit and leaves Success False, so the error is shown
            ' below.
            If DBWRequestFromWarehouseD.Insert_(WH_RequestFromWarehouseH_ID_, _
                        CM_Good_ID_, _
                        ucfCM_GoodTechnicalNoH.ReturnId, _
                        CLng(ucfCM_MeasureUnit.ReturnId), _
                        -1, _
                        CDec(txtQuantity.Text), _
                        txtRowDesc.Text, _
                        MainUniqueID) = False Then Exit Try

            Tr.Commit()

            Success = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If con.State = ConnectionState.Open Then con.Close()

        ' An exception's message is recorded in Err_, which was cleared at the start, and shown
        ' here with Success = False.
        If Success = False Then PublicVariables.Err_.MsgErr()

        Return Success
    End Function

    Private Function UPDATE_() As Boolean
        Dim Success As Boolean = False
        ' Same pattern as INSERT_: clear Err_, commit only when Update_ succeeds, report
        ' otherwise.
        PublicVariables.Err_.ClearErr()

        Dim con As New SqlConnection(PublicVariables.CnString)
        Try
            con.Open()
            Dim Tr As SqlTransaction = con.BeginTransaction

            Dim DBWRequestFromWarehouseD As New WH_RequestFromWarehouseD(Tr, con)

            ' Updates the row named by RowID_; the header ID is not sent.
            If DBWRequestFromWarehouseD.Update_(RowID_, _
                        CM_Good_ID_, _
                        ucfCM_GoodTechnicalNoH.ReturnId, _
                        CLng(ucfCM_MeasureUnit.ReturnId), _
                        CDec(txtQuantity.Text), _
                        txtRowDesc.Text) = False Then Exit Try

            Tr.Commit()

            Success = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If (con.State = ConnectionState.Open) Then con.Close()

        If Success = False Then PublicVariables.Err_.MsgErr()

        Return Success
    End Function

    Private Sub SHOW_INFO_()
        Dim Success As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim DBWRequestFromWarehouseD As New WH_RequestFromWarehouseD
            Dim DT_ As New DataTable
            DT_ = DBWRequestFromWarehouseD.Select_By_RowID(RowID_)
            ' With no matching row the fields keep their defaults, but the good-name lookup below
            ' still runs.
            If DT_.Rows.Count > 0 Then
                WH_RequestFromWarehouseH_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("WH_RequestFromWarehouseH_ID"), -1))
                CM_Good_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("CM_Good_ID"), -1))
                ' The filters are rebuilt only after CM_Good_ID_ is loaded, because both embed it;
                ' the lookup IDs are set afterwards so they are read against the loaded good.
                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()
                ucfCM_GoodTechnicalNoH.ID = Convert.ToDouble(WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1))
                ucfCM_MeasureUnit.ID = Convert.ToDouble(WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("CM_MeasureUnit_ID"), -1))
                txtQuantity.Text = WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0).Item("Quantity"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0).Item("RowDesc"), "")
            End If


            Dim dt_good As New DataTable
            Dim cm_good As New ERP_DatabaseLayer.CommodityManagement.CM_Good

            ' The good's name is looked up separately by its ID and shown read-only.
            dt_good = cm_good.Select_By_RowID(CM_Good_ID_)
            If dt_good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt_good.Rows(0).Item("RowName"), "")
            End If

            Success = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Success = False Then PublicVariables.Err_.MsgErr()
    End Sub

    Private Sub FormLoadEvents()
        ' Limits on typed length: quantity up to 30 characters, description up to 500.
        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        ' The filters are built here with CM_Good_ID_ still -1; they are rebuilt once a good is
        ' chosen or loaded.
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim HeaderText As String = "اقلام درخواست کالا از انبار"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.FrmNewMode
                Me.Text = "افزودن " & HeaderText
            Case Enums.FrmNewEditModes.FrmEditMode
                Me.Text = "ویرایش " & HeaderText
                ' Save-and-new is disabled in edit mode because the form edits only one existing
                ' row.
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.FrmShowMode
                Me.Text = "مشاهده " & HeaderText
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                ' Show mode disables every input and loads the row for display only.
                ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False

                chkCM_GoodTechnicalNoH.Enabled = False
                chkCM_MeasureUnit.Enabled = False

                txtQuantity.ReadOnly = True
                txtQuantity.BackColor = System.Drawing.SystemColors.Info
                txtQuantity.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False

                btnSelect_CM_Good.Enabled = False
                txtSearchBarcode.Visible = False
                SHOW_INFO_()
        End Select

        ' The size after setup becomes the minimum, so the window can grow but not shrink below
        ' its designed layout.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        ' Settings load last so that, in new mode, the saved check states set the lookup buttons.
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause_ As String
            WhereClause_ = ""
            ' Limits technical numbers to the current company and to the selected good.
            WhereClause_ = WhereClause_ + "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " & vbNewLine
            WhereClause_ = WhereClause_ + "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbNewLine

            .WhereClause = WhereClause_
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause_ As String
            WhereClause_ = ""
            WhereClause_ = WhereClause_ + "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " & vbNewLine
            ' Offers only the good's main unit, its default unit and its extra units; for example,
            ' with CM_Good_ID_ = 42 the list is the union of those three sources for good 42, and
            ' UNION drops repeated units.
            WhereClause_ = WhereClause_ + "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbNewLine
            WhereClause_ = WhereClause_ + " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbNewLine
            WhereClause_ = WhereClause_ + " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbNewLine
            WhereClause_ = WhereClause_ + ")) " & vbNewLine

            .WhereClause = WhereClause_
        End With
    End Sub

    Private Sub CLEAR_DATA_()
        ' Resets for the next line while keeping the header ID, so save-and-new adds further lines
        ' to the same header.
        CM_Good_ID_ = -1
        txtCM_Good_ID_N.Text = ""
        txtSearchBarcode.Text = ""
        txtBarcode.Text = ""
        txtQuantity.Text = ""
        txtRowDesc.Text = ""
        ucfCM_MeasureUnit.ID = -1
        ucfCM_GoodTechnicalNoH.ID = -1

        ' Focus goes to the barcode search for quick entry of the next good.
        txtSearchBarcode.Focus()
    End Sub

    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()

            ' Both lookup IDs are cleared before their filters are rebuilt, so a value picked for
            ' the previous good is not carried over.
            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()

            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()


            txtCM_Good_ID_N.Text = ""
            Dim dt_good As DataTable
            Dim cm_good As New ERP_DatabaseLayer.CommodityManagement.CM_Good

            dt_good = cm_good.Select_By_RowID(CM_Good_ID_)
            If dt_good.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt_good.Rows(0).Item("RowName"), "")
                ' Only new lines get the good's default unit preset; in edit mode changing the
                ' good leaves the unit empty, and validation then requires one to be picked.
                If FormMode_ = Enums.FrmNewEditModes.FrmNewMode Then
                    ucfCM_MeasureUnit.ID = Convert.ToDouble(WelmeviaValidation.Validating.GetNumericValue(dt_good.Rows(0).Item("CM_MeasureUnit_ID_Default"), -1))
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            ' The check-box states are kept only for new mode and restored on the next new entry.
            If FormMode_ = Enums.FrmNewEditModes.FrmNewMode Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit

                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Saved on every close in new mode, so the last check-box choices carry over to the
            ' next session.
            If FormMode_ = Enums.FrmNewEditModes.FrmNewMode Then
                My.Settings.chkCM_GoodTechnicalNoH = chkCM_GoodTechnicalNoH.Checked
                My.Settings.chkCM_MeasureUnit = chkCM_MeasureUnit.Checked
                My.Settings.Save()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

End Class
