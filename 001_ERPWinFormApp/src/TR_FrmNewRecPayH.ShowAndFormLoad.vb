' Loads a treasury receipt or payment header and its detail rows into this form and sets up the
' form's controls for Add, Edit or View mode. FormLoadEvents drives the setup. It first fixes
' TR_Fix_RecPayType_ID_, which sets the captions, the two combos and the auto-document kind. It
' then configures the lookup controls, fills the header-type combo, and only after that calls
' SHOW_INFO_ to copy the header row into the controls. SHOW_INFO_ ends with Fill_Grid, which
' rebinds GridEX1 to the detail rows and keeps the current row selected. RowID_ and
' TR_Fix_RecPayType_ID_ are shared state that most methods read.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation

Partial Public Class TR_FrmNewRecPayH
    Inherits System.Windows.Forms.Form

    '========================================================
    Private Sub SHOW_INFO_()

        ' Copies the header row with RowID_ into the header controls and then reloads the detail
        ' grid. If no row matches, the controls keep their values, but Fill_Grid still runs.
        Dim DT_ As New DataTable
        Dim id As Long = -1
        Dim TR_RECPAYH_OBJ_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH

        ' Null columns fall back to -1 for lookup IDs and to an empty string for text, so a
        ' missing bank account or coffer leaves its lookup showing no selection.
        DT_ = TR_RECPAYH_OBJ_.Select_By_RowID(RowID_:=RowID_)
        If (DT_.Rows.Count > 0) Then
            ' This assignment only selects an item because Fill_Combo_TR_Fix_RecPayHType has
            ' already bound the combo during FormLoadEvents.
            cboTR_Fix_RecPayHType.SelectedValue = GetNumericValue(DT_.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
            ucfTR_BankAccount_ID_From.ID = GetNumericValue(DT_.Rows(0)("TR_BankAccount_ID_From"), -1)
            ucfTR_BankAccount_ID_To.ID = GetNumericValue(DT_.Rows(0)("TR_BankAccount_ID_To"), -1)
            ucfTR_Coffer_ID_To.ID = GetNumericValue(DT_.Rows(0)("TR_Coffer_ID_To"), -1)
            txtRowDesc.Text = GetStringValue(DT_.Rows(0)("RowDesc"), "")
            txtBabat.Text = GetStringValue(DT_.Rows(0)("Babat"), "")
            txtPersonName.Text = GetStringValue(DT_.Rows(0)("PersonName"), "")
            ucfGN_Person_ID_To.ID = GetNumericValue(DT_.Rows(0)("GN_Person_ID_To"), -1)
            ucfTR_Coffer_ID_From.ID = GetNumericValue(DT_.Rows(0)("TR_Coffer_ID_From"), -1)
            ucFDate.Value = GetStringValue(DT_.Rows(0)("FDate"), "")
            txtDocNo.Text = GetStringValue(DT_.Rows(0)("DocNo"), "")

        End If
        DT_ = Nothing
        TR_RECPAYH_OBJ_ = Nothing
        Fill_Grid()

    End Sub
    '=================================================================
    Public Sub Fill_Grid()
        ' Rebinds the detail grid to the rows of header RowID_ and keeps the same detail row
        ' selected afterwards.
        Dim DT_ As New DataTable

        ' The RowID under the cursor must be captured before DataSource is replaced, because
        ' rebinding resets the current row.
        Set_current_RowID()

        '''''''''''''''''''
        Dim TR_RECPAYD_OBJ_ As New ERP_DatabaseLayer.Treasury.TR_RecPayD

        DT_ = TR_RECPAYD_OBJ_.Select_All(TR_RecPayH_ID_:=RowID_, Where_:="")

        GridEX1.DataSource = DT_
        ' Searches the new data for the row captured earlier. When current_RowID is -1, because
        ' there was no current row, no real RowID equals it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    '=================================================================
    Private Sub Set_current_RowID()
        ' Starts at -1 and stays -1 whenever the grid has no usable current row. Fill_Grid treats
        ' -1 as nothing to reselect.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub

        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A null or non-numeric RowID cell also gives -1.
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub
    '=================================================================
    Private Sub FormLoadEvents()


        ' These limits cap what the user can type in each header text box.
        txtBabat.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtDocNo.MaxLength = 20
        txtPersonName.MaxLength = 200

        ' In Edit and View the record type is read from the saved header, replacing the value the
        ' form was opened with. In Add the value passed in is used as it is.
        If FormMode_ = Enums.FrmNewEditModes.Edit Or FormMode_ = Enums.FrmNewEditModes.View Then
            Dim t As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            TR_Fix_RecPayType_ID_ = CType(t.Get_TR_Fix_RecPayType_ID(RowID_), Enums.TR_Fix_RecPayType)
        End If
        Dim caption As String = ""
        ' Stays 0 and caption stays empty when the type is neither 1 nor 2.
        Dim fix_AutoDoc_ID As Enums.AC_Fix_AutoDoc = 0
        '-------------------------------------------------------
        Select Case TR_Fix_RecPayType_ID_
            ' Types 1 and 2 each set their own title word, field labels and auto-document kind.
            ' The kind is passed to AC_ucAutoDoc1 in Edit and View.
            Case 1
                caption = "رسید دریافت"

                lblTR_Fix_RecPayHType.Text = "نوع دریافت"
                lblucFDate1.Text = "تاریخ دریافت"
                lblPersonName.Text = "تحویل دهنده"
                fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.RecPay_Doc_Edit
            Case 2
                caption = "اعلامیه پرداخت"
                lblTR_Fix_RecPayHType.Text = "نوع پرداخت"
                lblucFDate1.Text = "تاریخ پرداخت"
                lblPersonName.Text = "تحویل گیرنده"
                fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.PayDoc_Edit
        End Select
        '-------------------------------------------------------

        Set_ucf_Properties_ucfGN_Person_ID_To()
        Set_ucf_Properties_ucfTR_Coffer_ID_From()
        Set_ucf_Properties_ucfTR_Coffer_ID_To()
        Set_ucf_Properties_ucfTR_BankAccount_ID_From()
        Set_ucf_Properties_ucfTR_BankAccount_ID_To()
        ' Depends on TR_Fix_RecPayType_ID_ being final, because it filters the header types by it.
        Fill_Combo_TR_Fix_RecPayHType()

        '-------------------------------------------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                Me.Text = "افزودن " & caption
                ' In Add mode there is no saved record to show an auto-document for. The panel is
                ' hidden and the detail panel grows by its height to take the space, and the
                ' detail area starts disabled.
                Me.AC_ucAutoDoc1.Visible = False
                Me.PanelDetail.Height += Me.AC_ucAutoDoc1.Height
                Me.PanelDetail.Enabled = False
                Me.btnNewHeader.Enabled = True
                Me.btnEditHeader.Enabled = False
                Me.btnSaveHeader.Enabled = False

                ' The header fields start locked, and only btnNewHeader is enabled.
                Set_FormMode_Header(Enums.FrmNewEditModes.View)
                ''''''''''''
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & caption

                Me.btnSaveHeader.Enabled = False

                ' The record is loaded before the auto-document control is set up, and the header
                ' stays read-only until btnEditHeader is used.
                Me.SHOW_INFO_()
                Me.AC_ucAutoDoc1.btnReCreateAutoDoc_Visible = True
                Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False

                ' AC_Fix_AutoDoc_ID and AutoDocID must be set before UserControl_Load, which uses
                ' them to find the linked accounting document.
                Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = fix_AutoDoc_ID
                Me.AC_ucAutoDoc1.AutoDocID = RowID_
                Me.AC_ucAutoDoc1.AllowEditInGrid = False

                Me.AC_ucAutoDoc1.UserControl_Load()
                ' AC_DocH_ID of -1 after loading means no linked document was found. The control
                ' is hidden and its height is given to the detail panel.
                If Me.AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                    Me.AC_ucAutoDoc1.Visible = False
                    Me.PanelDetail.Height += Me.AC_ucAutoDoc1.Height
                End If
                Me.PanelDetail.Enabled = True

                Me.btnNewHeader.Enabled = False
                Me.btnNewHeader.Visible = False
                Me.btnEditHeader.Enabled = True
                Me.btnSaveHeader.Enabled = False

                Set_FormMode_Header(Enums.FrmNewEditModes.View)


                ''''''''''
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & caption
                Me.btnSaveHeader.Enabled = False
                Me.btnEditHeader.Enabled = False

                ' Only these three header controls are locked here. Set_FormMode_Header(View)
                ' further down locks the rest of the lookups and the combo.
                Me.ucfTR_Coffer_ID_From.ButtonEnabled = False
                Me.ucfGN_Person_ID_To.ButtonEnabled = False
                Me.ucFDate.ButtonEnabled = False

                Me.txtBabat.ReadOnly = True : Me.txtBabat.BackColor = System.Drawing.SystemColors.Info : Me.txtBabat.TabStop = False
                Me.txtRowDesc.ReadOnly = True : Me.txtRowDesc.TabStop = False : Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                Me.txtDocNo.ReadOnly = True : Me.txtDocNo.TabStop = False : Me.txtDocNo.BackColor = System.Drawing.SystemColors.Info

                Me.txtPersonName.ReadOnly = True : Me.txtPersonName.TabStop = False : Me.txtPersonName.BackColor = System.Drawing.SystemColors.Info

                Me.SHOW_INFO_()
                Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False

                AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = fix_AutoDoc_ID
                AC_ucAutoDoc1.AutoDocID = RowID_
                AC_ucAutoDoc1.UserControl_Load()
                ' The same rule as in Edit mode: with no linked document (-1), the auto-document
                ' panel is hidden and its space goes to the details.
                If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                    AC_ucAutoDoc1.Visible = False
                    PanelDetail.Height += AC_ucAutoDoc1.Height
                End If


                PanelDetail.Enabled = True

                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Visible = False
                btnSaveHeader.Visible = False


                btnEditHeader.Enabled = False

                btnSaveHeader.Enabled = False

                Set_FormMode_Header(Enums.FrmNewEditModes.View)




                ' View also blocks changes to the detail rows, which Add and Edit leave to later
                ' handlers.
                btnAdd.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False
                cboTR_Fix_RecPayDType.Enabled = False

        End Select


        ' Taken after all the height changes above, so the window cannot be shrunk below its final
        ' layout.
        Me.MinimumSize = Me.Size
        Me.SetUserAccess()
        LoadSettings()

        ' Workflow adjustments run last, after access rights and saved settings have been applied.
        If WorkflowMode = True Then
            Set_WorkflowMode()
        End If

    End Sub
    '=================================================================
    Private Sub Set_ucf_Properties_ucfGN_Person_ID_To()

        ' Limits the person lookup to the current company's active rows. The row already stored on
        ' this header is also allowed, so an inactive but previously chosen person still shows.
        With Me.ucfGN_Person_ID_To
            .ConnectionString = PublicVariables.CnString
            Dim ___WHERECLAUSE__ As String = ""
            ' For example, company 3 and a stored person 58 give "(GN_Company_ID = 3) AND
            ' ((IsActive=1) OR (RowID = 58))".
            ___WHERECLAUSE__ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '------------------------------------------
            Dim id As Long = -1
            Dim TR_RECPAYH_OBJ_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim DT_ As New DataTable

            ' When no header matches RowID_, as in Add mode, id stays -1 and only active rows pass
            ' the filter.
            DT_ = TR_RECPAYH_OBJ_.Select_By_RowID(RowID_:=RowID_)
            If (DT_.Rows.Count > 0) Then
                id = GetNumericValue(DT_.Rows(0)("GN_Person_ID_To"), -1)
            End If
            ___WHERECLAUSE__ &= "AND ((IsActive=1) OR (RowID = " & id & "))" & vbCrLf
            '------------------------------------------
            .WhereClause = ___WHERECLAUSE__

        End With

    End Sub
    '=================================================================
    Private Sub Set_ucf_Properties_ucfTR_Coffer_ID_From()

        ' The same company-and-active filter as the person lookup, keeping the header's current
        ' TR_Coffer_ID_From selectable even when it is inactive.
        With Me.ucfTR_Coffer_ID_From
            .ConnectionString = PublicVariables.CnString
            Dim ___WHERECLAUSE__ As String = ""
            ___WHERECLAUSE__ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '------------------------------------------
            Dim id As Long = -1
            Dim TR_RECPAYH_OBJ_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim DT_ As New DataTable

            ' Reads the header again on its own instead of reusing the row loaded by SHOW_INFO_,
            ' which runs later in FormLoadEvents.
            DT_ = TR_RECPAYH_OBJ_.Select_By_RowID(RowID_:=RowID_)
            If (DT_.Rows.Count > 0) Then
                id = GetNumericValue(DT_.Rows(0)("TR_Coffer_ID_From"), -1)
            End If
            ___WHERECLAUSE__ &= "AND ((IsActive=1) OR (RowID = " & id & "))" & vbCrLf
            '------------------------------------------
            .WhereClause = ___WHERECLAUSE__

        End With

    End Sub
    '=================================================================
    Private Sub Set_ucf_Properties_ucfTR_Coffer_ID_To()

        ' The same filter for the destination coffer, built from the stored TR_Coffer_ID_To.
        With Me.ucfTR_Coffer_ID_To
            .ConnectionString = PublicVariables.CnString
            Dim ___WHERECLAUSE__ As String = ""
            ___WHERECLAUSE__ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '------------------------------------------
            Dim id As Long = -1
            Dim TR_RECPAYH_OBJ_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim DT_ As New DataTable

            DT_ = TR_RECPAYH_OBJ_.Select_By_RowID(RowID_:=RowID_)
            If (DT_.Rows.Count > 0) Then
                id = GetNumericValue(DT_.Rows(0)("TR_Coffer_ID_To"), -1)
            End If
            ___WHERECLAUSE__ &= "AND ((IsActive=1) OR (RowID = " & id & "))" & vbCrLf
            '------------------------------------------
            .WhereClause = ___WHERECLAUSE__

        End With

    End Sub
    '=================================================================
    Private Sub Set_ucf_Properties_ucfTR_BankAccount_ID_From()

        ' The same filter for the source bank account, built from the stored
        ' TR_BankAccount_ID_From.
        With Me.ucfTR_BankAccount_ID_From
            .ConnectionString = PublicVariables.CnString
            Dim ___WHERECLAUSE__ As String = ""
            ___WHERECLAUSE__ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '------------------------------------------
            Dim id As Long = -1
            Dim TR_RECPAYH_OBJ_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim DT_ As New DataTable

            DT_ = TR_RECPAYH_OBJ_.Select_By_RowID(RowID_:=RowID_)
            If (DT_.Rows.Count > 0) Then
                id = GetNumericValue(DT_.Rows(0)("TR_BankAccount_ID_From"), -1)
            End If
            ___WHERECLAUSE__ &= "AND ((IsActive=1) OR (RowID = " & id & "))" & vbCrLf
            '------------------------------------------
            .WhereClause = ___WHERECLAUSE__


        End With

    End Sub
    '=================================================================
    Private Sub Set_ucf_Properties_ucfTR_BankAccount_ID_To()

        ' The same filter for the destination bank account, built from the stored
        ' TR_BankAccount_ID_To.
        With Me.ucfTR_BankAccount_ID_To
            .ConnectionString = PublicVariables.CnString
            Dim ___WHERECLAUSE__ As String = ""
            ___WHERECLAUSE__ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '------------------------------------------
            Dim id As Long = -1
            Dim TR_RECPAYH_OBJ_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim DT_ As New DataTable

            DT_ = TR_RECPAYH_OBJ_.Select_By_RowID(RowID_:=RowID_)
            If (DT_.Rows.Count > 0) Then
                id = GetNumericValue(DT_.Rows(0)("TR_BankAccount_ID_To"), -1)
            End If
            ___WHERECLAUSE__ &= "AND ((IsActive=1) OR (RowID = " & id & "))" & vbCrLf
            '------------------------------------------
            .WhereClause = ___WHERECLAUSE__

        End With

    End Sub
    '=================================================================
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As Enums.FrmNewEditModes)

        ' Add and Edit make all header inputs editable with the normal window colour. View makes
        ' them read-only, uses the Info colour as a visual cue and removes them from tab order.
        ' Other values change nothing.
        Select Case _FormModeHeader
            Case Enums.FrmNewEditModes.Add
                Me.ucFDate.ButtonEnabled = True
                Me.ucfGN_Person_ID_To.ButtonEnabled = True
                Me.ucfTR_Coffer_ID_From.ButtonEnabled = True
                Me.ucfTR_BankAccount_ID_From.ButtonEnabled = True
                Me.ucfTR_BankAccount_ID_To.ButtonEnabled = True
                Me.ucfTR_Coffer_ID_To.ButtonEnabled = True

                Me.txtBabat.ReadOnly = False : Me.txtBabat.BackColor = System.Drawing.SystemColors.Window : Me.txtBabat.TabStop = True
                Me.txtRowDesc.ReadOnly = False : Me.txtRowDesc.TabStop = True : Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                Me.txtDocNo.ReadOnly = False : Me.txtDocNo.TabStop = True : Me.txtDocNo.BackColor = System.Drawing.SystemColors.Window

                Me.txtPersonName.ReadOnly = False : Me.txtPersonName.TabStop = True : Me.txtPersonName.BackColor = System.Drawing.SystemColors.Window

                Me.cboTR_Fix_RecPayHType.Enabled = True

            Case Enums.FrmNewEditModes.Edit

                Me.ucFDate.ButtonEnabled = True
                Me.ucfGN_Person_ID_To.ButtonEnabled = True
                Me.ucfTR_Coffer_ID_From.ButtonEnabled = True
                Me.ucfTR_BankAccount_ID_From.ButtonEnabled = True
                Me.ucfTR_BankAccount_ID_To.ButtonEnabled = True
                Me.ucfTR_Coffer_ID_To.ButtonEnabled = True

                Me.txtBabat.ReadOnly = False : Me.txtBabat.BackColor = System.Drawing.SystemColors.Window : Me.txtBabat.TabStop = True
                Me.txtRowDesc.ReadOnly = False : Me.txtRowDesc.TabStop = True : Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Window
                Me.txtDocNo.ReadOnly = False : Me.txtDocNo.TabStop = True : Me.txtDocNo.BackColor = System.Drawing.SystemColors.Window

                Me.txtPersonName.ReadOnly = False : Me.txtPersonName.TabStop = True : Me.txtPersonName.BackColor = System.Drawing.SystemColors.Window
                Me.cboTR_Fix_RecPayHType.Enabled = True

            Case Enums.FrmNewEditModes.View
                Me.ucFDate.ButtonEnabled = False
                Me.ucfGN_Person_ID_To.ButtonEnabled = False
                Me.ucfTR_Coffer_ID_From.ButtonEnabled = False
                Me.ucfTR_BankAccount_ID_From.ButtonEnabled = False
                Me.ucfTR_BankAccount_ID_To.ButtonEnabled = False
                Me.ucfTR_Coffer_ID_To.ButtonEnabled = False

                Me.txtBabat.ReadOnly = True : Me.txtBabat.BackColor = System.Drawing.SystemColors.Info : Me.txtBabat.TabStop = False
                Me.txtRowDesc.ReadOnly = True : Me.txtRowDesc.TabStop = False : Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                Me.txtDocNo.ReadOnly = True : Me.txtDocNo.TabStop = False : Me.txtDocNo.BackColor = System.Drawing.SystemColors.Info

                Me.txtPersonName.ReadOnly = True : Me.txtPersonName.TabStop = False : Me.txtPersonName.BackColor = System.Drawing.SystemColors.Info

                Me.cboTR_Fix_RecPayHType.Enabled = False


        End Select

    End Sub
    '=================================================================
    Private Sub Fill_Combo_TR_Fix_RecPayHType()

        ' Lists the header types for the current record type. RowID is the stored value and
        ' Caption is the displayed text.
        Dim DT_ As New DataTable

        Dim TR_Fix_RecPayHType_OBJ As New ERP_DatabaseLayer.Treasury.TR_Fix_RecPayHType

        ' TR_Fix_RecPayType_ID_ must already hold the final type, so this runs after
        ' FormLoadEvents reads it.
        DT_ = TR_Fix_RecPayHType_OBJ.Select_All(TR_Fix_RecPayType_ID_, "")
        With Me.cboTR_Fix_RecPayHType
            .ValueMember = "RowID"
            .DisplayMember = "Caption"
            .DataSource = DT_
        End With

    End Sub
    '=================================================================
    Private Sub Fill_Combo_TR_Fix_RecPayDType()

        ' Narrows the detail-type combo to a fixed list of RowIDs chosen by the selected header
        ' type.
        Dim CustomWhereClause As String = ""

        ' For example, Fix_Const_RecPayHType_EstankBarg leaves only RowID 30. A header type not
        ' listed leaves the clause empty, so the detail types are limited only by
        ' TR_Fix_RecPayType_ID_.
        Select Case cboTR_Fix_RecPayHType.SelectedValue
            Case Enums.TR_Fix_RecPayHType.Fix_Const_RecPayHType_Kala
                CustomWhereClause = "AND (RowID IN(20,21,22,23,24,25,26))"
            Case Enums.TR_Fix_RecPayHType.Fix_Const_RecPayHType_Mosaferat
                CustomWhereClause = "AND (RowID IN(1,2,3,4,5,6))"
            Case Enums.TR_Fix_RecPayHType.Fix_Const_RecPayHType_EstankBarg
                CustomWhereClause = "AND (RowID IN(30))"
            Case Enums.TR_Fix_RecPayHType.Fix_Const_RecPayHType_Vosool_EstankKhede
                CustomWhereClause = "AND (RowID IN(29))"
            Case Enums.TR_Fix_RecPayHType.Fix_Const_RecPayHType_Vaam_Daryafti
                CustomWhereClause = "AND (RowID IN(27,28))"
            Case Enums.TR_Fix_RecPayHType.Fix_Const_RecPayHType_Vam_Pardakhti
                CustomWhereClause = "AND (RowID IN(31))"
        End Select

        Dim DT_ As New DataTable

        Dim TR_Fix_RecPayDType_OBJ As New ERP_DatabaseLayer.Treasury.TR_Fix_RecPayDType

        ' The narrowing clause is passed with the record type, so both conditions apply.
        DT_ = TR_Fix_RecPayDType_OBJ.Select_All(TR_Fix_RecPayType_ID_, CustomWhereClause)
        With Me.cboTR_Fix_RecPayDType
            .ValueMember = "RowID"
            .DisplayMember = "Caption"
            .DataSource = DT_
        End With

    End Sub
    '=================================================================
    Private Sub CLEAR_DATA_()

        ' Resets the header text and the lookups to -1, the same "no selection" value SHOW_INFO_
        ' uses for nulls. txtDocNo, ucFDate and the type combo keep their values.
        Me.txtBabat.Text = ""
        Me.txtRowDesc.Text = ""
        Me.txtPersonName.Text = ""
        Me.ucfGN_Person_ID_To.ID = -1
        Me.ucfTR_Coffer_ID_From.ID = -1
        Me.ucfTR_Coffer_ID_To.ID = -1
        Me.ucfTR_BankAccount_ID_From.ID = -1

        Me.ucfTR_BankAccount_ID_To.ID = -1

    End Sub
    '=================================================================
    Private Sub Change_RowDesc_Articles()
        Try
            ' Only rewrites the auto-document articles when the auto-document panel is shown and
            ' the form is in Edit mode.
            If Me.AC_ucAutoDoc1.Visible = True And FormMode_ = Enums.FrmNewEditModes.Edit Then
                Dim RowDesc_txt As String = ""
                ' The article description is a fixed prefix plus the current document number, so
                ' changing txtDocNo changes every article's text. A type other than these two
                ' leaves RowDesc_txt empty, and every article gets an empty description.
                Select Case TR_Fix_RecPayType_ID_
                    Case Enums.TR_Fix_RecPayType.Fix_Const_RecPayType_Daryafti
                        RowDesc_txt = "رسید دریافت به شماره " & Me.txtDocNo.Text
                    Case Enums.TR_Fix_RecPayType.Fix_Const_RecPayType_Pardakhti
                        RowDesc_txt = "اعلامیه پرداخت به شماره " & Me.txtDocNo.Text

                End Select

                ' Each row is edited through BeginEdit and EndEdit so the grid commits the new
                ' RowDesc value.
                For i As Integer = 0 To Me.AC_ucAutoDoc1.GridEX1.RowCount - 1
                    Me.AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                    Me.AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("RowDesc").Value = RowDesc_txt
                    Me.AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub
    '=================================================================
    Private Sub Show_New_DocNo()
        Try
            ' Asks the database layer for the next document number for the current record type.
            Dim t As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            ' On any error the document number is cleared and the error is shown.
            Me.txtDocNo.Text = t.Get_New_DocNo(TR_Fix_RecPayType_ID_).ToString
        Catch ex As Exception
            Me.txtDocNo.Text = ""
            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.MsgErr()
        End Try
    End Sub
    '=================================================================
    Private Sub PreferAccountTreesBySystem()
        ' res marks success. It is set only when the Try block finishes without an exception.
        Dim res As Boolean = False

        Try
            PublicVariables.Err_.ClearErr()
            '-------------------
            res = True
            '-------------------

        Catch ex As Exception
            ' The caught message is stored, and the check below then shows it to the user and
            ' leaves the method.
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If res = False Then
            PublicVariables.Err_.MsgErr()
            Exit Sub
        End If

    End Sub
    '=================================================================

End Class
