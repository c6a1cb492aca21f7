' Provides the dialog for adding, editing or viewing one line item of a purchase order whose
' header is identified by PR_PurchaseOrderH_ID_. The caller sets FormMode_, RowID_, the header ID
' and CalledForm_ before showing it; loading then configures the two lookup controls and, in edit
' or view mode, fills the fields from the stored row. Choosing a good, either through the picker
' dialog or the barcode search, sets CM_Good_ID_ and rebuilds both lookup filters around it.
' Saving validates, writes the row inside its own connection and transaction, then closes or
' clears the form and refreshes the calling header form's grid.
Imports ERP_Common.PublicVariables
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary
Imports ERP_WinFormApp.General

Public Class PR_FrmNewPurchaseOrderD
    ''' <summary>
    ''' Controls insert versus update in SaveData, the setup branch in FormLoadEvents, and whether
    ''' checkbox settings are loaded and saved, so it must be set before the form loads.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.NEW_
    ''' <summary>
    ''' Key of the line being edited or viewed; UPDATE_, SHOW_INFO_ and the grid search after an
    ''' edit all use it.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' After each save, if this is a visible PR_FrmNewPurchaseOrderH, its grid is refilled.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Passed to Insert_ as the owning header; in edit or view mode SHOW_INFO_ replaces it with the
    ''' stored value.
    ''' </summary>
    Public PR_PurchaseOrderH_ID_ As Int64 = -1

    ''' <summary>
    ''' The chosen good; -1 means none, which Validating_ rejects. Both lookup WHERE clauses embed
    ''' this value, so whenever it changes the Set_ucf_Properties methods must run again.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1
#Region "Buttons"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

#End Region

#Region "KeyDown"

    ''' <summary>
    ''' Shortcuts go through PerformClick so they follow the same path as the buttons, and a
    ''' disabled button ignores them.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
                Exit Select
            Case Keys.F2
                btnSaveAndNew.PerformClick()
                Exit Select
            Case Keys.F3
                btnSaveAndClose.PerformClick()
                Exit Select
        End Select
    End Sub

#End Region

#Region "Form Events"

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub

#End Region

#Region "Select KeyDown"

    ''' <summary>
    ''' Enter acts like Tab here; suppressing the key press keeps the character out of the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtQuantity.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
                Exit Select
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Offers only goods that can be purchased; after a selection, focus goes to the technical
    ''' number lookup when its button is enabled, otherwise to quantity.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using _Frm As New CM_FrmReturnGood
            With _Frm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.ReturnAllGoods
                .CanPurchase = Enums.BolThreeState.YES

                .ShowDialog()
                If .IsSelected = True Then
                    CM_Good_ID_ = .ReturnRowID
                    Call ShowSelectedGood_Info()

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
    ''' The barcode search reports -1 when nothing matches; focus then returns to the select button
    ''' so the user can pick manually.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        Call ShowSelectedGood_Info()
        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        Else
            If ucfCM_GoodTechnicalNoH.ButtonEnabled Then
                ucfCM_GoodTechnicalNoH.Focus()
            Else
                txtQuantity.Focus()
            End If
        End If
    End Sub

    Private Sub ShowBarcode()
        Try
            Dim _Cls As New CommodityManagement.CM_GoodCodes
            txtBarcode.Text = _Cls.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only in new mode do the checkboxes switch the lookup buttons on and off; in edit and view
    ''' mode other code sets the buttons.
    ''' </summary>
    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        If FormMode_ = Enums.FrmNewEditModes.NEW_ Then
            ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
        End If
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = Enums.FrmNewEditModes.NEW_ Then
            ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
        End If
    End Sub

#Region "SaveData"

    ''' <summary>
    ''' Steps run in order: validate, persist, close or clear, then refresh the caller. A failed
    ''' check or write exits early, so the user's input stays on the form.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Validating_() = False Then Exit Sub

        ' VIEW matches neither case; both save buttons are disabled in that mode.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                If INSERT_() = False Then Exit Sub
                Exit Select
            Case Enums.FrmNewEditModes.EDIT_
                If UPDATE_() = False Then Exit Sub
                Exit Select
        End Select

        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            Call CLEAR_DATA_()
        End If

        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is PR_FrmNewPurchaseOrderH Then
                Dim _Frm As PR_FrmNewPurchaseOrderH = CalledForm_
                If _Frm.Visible = True Then
                    Call _Frm.Fill_Grid()
                    ' A new row is expected at the end of the refilled grid, so the cursor moves
                    ' to the last row; after an edit, the grid instead finds the row whose RowID
                    ' equals RowID_.
                    If FormMode_ = Enums.FrmNewEditModes.NEW_ Then
                        If _Frm.GridEX1.RowCount > 0 Then
                            _Frm.GridEX1.MoveLast()
                        End If
                    ElseIf FormMode_ = Enums.FrmNewEditModes.EDIT_ Then
                        _Frm.GridEX1.Find(_Frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalises the text fields first, then runs the permission check for the current mode, then
    ''' field checks in screen order. The first failure shows a message, focuses the offending
    ''' control and returns False. Example: "abc" fails the numeric test and "0" passes it but fails
    ''' the greater-than-zero test.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim _cls As New Purchase.PR_PurchaseOrderD

        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtQuantity.Text = txtQuantity.Text.Trim
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                If GN_Validation.CanInsert(True) = False Then Return False
                Exit Select
            Case Enums.FrmNewEditModes.EDIT_
                If GN_Validation.CanEdit(True) = False Then Return False
                Exit Select
        End Select

        ' Without a good there is nothing to filter the measure units by.
        If CM_Good_ID_ = -1 Then
            Msg.Err("کالا را انتخاب کنید", "خطا")
            btnSelect_CM_Good.Focus()
            Return False
        End If

        If IsNumeric(txtQuantity.Text) = False Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        If CType(txtQuantity.Text, Decimal) <= 0 Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantity.Focus()
            Return False
        End If

        ' A measure unit is required; the technical number lookup is not checked and is saved as
        ' whatever ReturnId gives.
        If ucfCM_MeasureUnit.ReturnId = -1 Then
            Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        Return True
    End Function

#Region "Insert Update"

    ''' <summary>
    ''' Opens a connection, begins a transaction and commits only when Insert_ returns True. A False
    ''' result jumps past the commit, and an exception fills Err_; either way Err_.MsgErr shows the
    ''' error and False is returned, which stops SaveData.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsInsertComplete_ As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Trans As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim _cls As New Purchase.PR_PurchaseOrderD(Trans, Cn)
            ' A fresh identifier is generated for every inserted line.
            Dim _UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            If _cls.Insert_(PR_PurchaseOrderH_ID_, _
                            CM_Good_ID_, _
                            ucfCM_GoodTechnicalNoH.ReturnId, _
                            ucfCM_MeasureUnit.ReturnId, _
                            -1, _
                            CType(txtQuantity.Text, Decimal), _
                            txtRowDesc.Text, _
                            _UniqueIdentifier) = False Then GoTo Line_Exit
            Trans.Commit()
            IsInsertComplete_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Both the normal path and the GoTo arrive here, so the connection is closed on success and on
' failure.
Line_Exit:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If IsInsertComplete_ = False Then
            Err_.MsgErr()
        End If
        Return IsInsertComplete_
    End Function

    ''' <summary>
    ''' Same flow as INSERT_, but keyed by RowID_; the header ID and unique identifier are not
    ''' passed.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsUpdateComplete_ As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Trans As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim _cls As New Purchase.PR_PurchaseOrderD(Trans, Cn)

            If _cls.Update_(RowID_, _
                            CM_Good_ID_, _
                            ucfCM_GoodTechnicalNoH.ReturnId, _
                            ucfCM_MeasureUnit.ReturnId, _
                            CType(txtQuantity.Text, Decimal), _
                            txtRowDesc.Text) = False Then GoTo Line_Exit

            Trans.Commit()
            IsUpdateComplete_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
Line_Exit:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If IsUpdateComplete_ = False Then
            Err_.MsgErr()
        End If
        Return IsUpdateComplete_
    End Function

#End Region

#End Region

#Region "Select"

    ''' <summary>
    ''' Loads the stored line into the form. Missing or null columns fall back to -1 for IDs and an
    ''' empty string for text. The good ID must be read before the lookup filters are rebuilt, and
    ''' the filters must be rebuilt before the lookup IDs are assigned, so each ID resolves against
    ''' this good's options.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim IsSelectComplete_ As Boolean = False
        Err_.ClearErr()
        Try
            Dim _cls As New Purchase.PR_PurchaseOrderD
            Dim _tbl As New DataTable
            _tbl = _cls.Select_By_RowID(RowID_)
            If _tbl.Rows.Count > 0 Then

                PR_PurchaseOrderH_ID_ = CType(WelmeviaValidation.Validating.GetNumericValue(_tbl.Rows(0)("PR_PurchaseOrderH_ID"), -1), Int64)
                CM_Good_ID_ = CType(WelmeviaValidation.Validating.GetNumericValue(_tbl.Rows(0)("CM_Good_ID"), -1), Int64)

                ' Rebuilds the filters with the good just read from the row.
                Call Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Call Set_ucf_Properties_ucfCM_MeasureUnit()

                ShowBarcode()
                ucfCM_GoodTechnicalNoH.ID = CType(WelmeviaValidation.Validating.GetNumericValue(_tbl.Rows(0)("CM_GoodTechnicalNoH_ID"), -1), Double)
                ucfCM_MeasureUnit.ID = CType(WelmeviaValidation.Validating.GetNumericValue(_tbl.Rows(0)("CM_MeasureUnit_ID"), -1), Double)

                txtQuantity.Text = WelmeviaValidation.Validating.GetStringValue(_tbl.Rows(0)("Quantity"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(_tbl.Rows(0)("RowDesc"), "")
            End If

            ' Runs even when no line row was found; CM_Good_ID_ is then still the value it had
            ' before the call.
            Dim _cls_G As New CommodityManagement.CM_Good
            Dim _tbl_G As New DataTable
            _tbl_G = _cls_G.Select_By_RowID(CM_Good_ID_)
            If _tbl_G.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(_tbl_G.Rows(0)("RowName"), "")
            End If


            ' A line linked to purchase request items has its good, technical number and unit
            ' locked; quantity and description stay editable.
            If Me.FormMode_ = Enums.FrmNewEditModes.EDIT_ Then
                Dim _cls_PO_RFP As New Purchase.PR_POD_PR_RFPD()
                If _cls_PO_RFP.IsExist_PR_PurchaseOrderD_ID(RowID_) Then
                    chkCM_GoodTechnicalNoH.Checked = False
                    chkCM_GoodTechnicalNoH.Enabled = False
                    chkCM_MeasureUnit.Checked = False
                    chkCM_MeasureUnit.Enabled = False
                    ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                    ucfCM_MeasureUnit.Enabled = False
                    btnSelect_CM_Good.Enabled = False
                    txtSearchBarcode.Enabled = False
                    lblAlarm.Text = "این قلم از روی درخواستهای خرید ایجاد شده است امکان ویرایش برخی مقادیر وجود ندارد"
                End If
            End If


            IsSelectComplete_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If IsSelectComplete_ = False Then
            Err_.MsgErr()
        End If
    End Sub

#End Region

#Region "FormLoadEvents"

    Private Sub FormLoadEvents()

        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        ' Filters are set up here with the current CM_Good_ID_ and rebuilt later whenever a good
        ' is chosen or loaded.
        Call Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Call Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim _GroupName As String = "اقلام سفارش خرید"
        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.NEW_
                Me.Text = "افزودن " & _GroupName
                Exit Select
            Case Enums.FrmNewEditModes.EDIT_
                Me.Text = "ویرایش " & _GroupName
                ' CLEAR_DATA_ does not reset RowID_, so Save and New in edit mode would overwrite
                ' the same row again.
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
                Exit Select
            Case Enums.FrmNewEditModes.VIEW_
                Me.Text = "مشاهده " & _GroupName
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False
                chkCM_GoodTechnicalNoH.Enabled = False
                chkCM_MeasureUnit.Enabled = False

                txtQuantity.ReadOnly = True
                txtQuantity.BackColor = SystemColors.Info
                txtQuantity.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                btnSelect_CM_Good.Enabled = False
                txtSearchBarcode.Visible = False

                Call SHOW_INFO_()
                Exit Select
        End Select

        ' Stops the form from shrinking below its designed size.
        Me.MinimumSize = Me.Size

        Call SetUserAccess()

        ' Runs after the mode setup; it only changes anything in new mode.
        LoadSettings()
    End Sub


    ''' <summary>
    ''' Limits technical numbers to the current company and the chosen good, built as SQL text with
    ''' the IDs inserted directly.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With Me.ucfCM_GoodTechnicalNoH
            .ConnectionString = PublicVariables.CnString

            Dim WhereClause_ As String = ""
            WhereClause_ = WhereClause_ & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            WhereClause_ = WhereClause_ & "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbNewLine
            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Allows the good's main unit, its default unit and any extra units listed in
    ''' CM_GoodMeasureUnits. UNION removes duplicates; for example, main 3, default 5 and extras 5
    ''' and 7 give units 3, 5 and 7.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With Me.ucfCM_MeasureUnit
            .ConnectionString = PublicVariables.CnString

            Dim WhereClause_ As String = ""
            WhereClause_ = WhereClause_ & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            WhereClause_ = WhereClause_ & "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbNewLine
            WhereClause_ = WhereClause_ & " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbNewLine
            WhereClause_ = WhereClause_ & " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbNewLine
            WhereClause_ = WhereClause_ & ")) " & vbNewLine
            .WhereClause = WhereClause_
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Prepares the form for another entry after Save and New. The header ID, mode and checkbox
    ''' states are kept, and focus goes to the barcode search for quick entry.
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
        txtSearchBarcode.Focus()
    End Sub

    ''' <summary>
    ''' Clears both lookup IDs before re-filtering so that a choice made for the previous good is
    ''' not kept. In new mode it then preselects the good's default measure unit.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            Call ShowBarcode()
            ucfCM_MeasureUnit.ID = -1
            Call Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_GoodTechnicalNoH.ID = -1
            Call Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Dim _cls_G As New CommodityManagement.CM_Good
            Dim _tbl_G As DataTable
            txtCM_Good_ID_N.Text = ""
            _tbl_G = _cls_G.Select_By_RowID(CM_Good_ID_)
            If _tbl_G.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(_tbl_G.Rows(0)("RowName"), "")
                If FormMode_ = Enums.FrmNewEditModes.NEW_ Then
                    ucfCM_MeasureUnit.ID = CType(WelmeviaValidation.Validating.GetNumericValue(_tbl_G.Rows(0)("CM_MeasureUnit_ID_Default"), -1), Double)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Restores the user's last checkbox choices from application settings; only new mode uses
    ''' them.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If FormMode_ = Enums.FrmNewEditModes.NEW_ Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit

                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the checkbox states on closing so that the next new entry starts the same way.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If FormMode_ = Enums.FrmNewEditModes.NEW_ Then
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
