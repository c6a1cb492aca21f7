' Edits a single paid-cheque operation row. On load it reads that row plus its linked header,
' cheque book page, cheque book, bank account, coffer, person and lookup names, and shows them
' read-only; only the row's date and description can change. FormLoadEvents must call SHOW_INFO_
' before anything else, because the action ID it loads picks the automatic accounting document
' kind used by the embedded auto-doc control and by the save path. Saving updates the row and then
' either regenerates the accounting document or stores the control's hand-edited rows, all in one
' SQL transaction. A global application setting, read at load, at validation and at save, chooses
' between those two accounting paths.
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports System.Data.SqlClient

''' <summary>
''' Callers set FormMode_, RowID_ and, if needed, CalledForm_ and the TR_RecPayH fields before the
''' form loads. Every other value is derived from RowID_ through database lookups.
''' </summary>
Public Class TR_FrmEditChequePayD

#Region " Init Var "

    ''' <summary>
    ''' EditMode allows saving. ViewMode disables the save button and makes the date and description
    ''' read-only.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.EditMode
    ''' <summary>
    ''' Key of the cheque-pay detail row being edited. SHOW_INFO_, UPDATE_,
    ''' PreferAccountTreesBySystem and the caller's grid search all start from it, and -1 means no
    ''' row was given.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Only a TR_FrmSelectChequePayH caller gets special treatment: after a successful save its
    ''' second grid is refilled and positioned on this row.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing

    ''' <summary>
    ''' Filled by SHOW_INFO_ from the detail row. If the row is missing it stays -1, no branch of
    ''' the Select Case in FormLoadEvents matches, and AC_Fix_AutoDoc_ID_ keeps its default value.
    ''' </summary>
    Private TR_Fix_ChequePayAction_ID_ As Integer = -1
    ''' <summary>
    ''' Header key read from the detail row; it drives the header, cheque book page, cheque book and
    ''' bank account lookups in SHOW_INFO_.
    ''' </summary>
    Private _TR_ChequePayH_ID As Int64 = -1

    ''' <summary>
    ''' When TR_RecPayH_Mode is True, UPDATE_ builds the accounting document for this RecPayH
    ''' header, using the header's own date and document kind instead of this row's. If a caller
    ''' leaves the mode False, UPDATE_ looks the header up itself and, when it finds one, switches
    ''' the mode to True for the rest of this form instance.
    ''' </summary>
    Public TR_RecPayH_ID_ As Int64 = -1
    Public TR_RecPayH_Mode As Boolean = False

    ''' <summary>
    ''' Chosen from the cheque-pay action ID in FormLoadEvents. It is handed to the auto-doc control
    ''' and to Create_AutoDoc when the row is not tied to a RecPayH header.
    ''' </summary>
    Private AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc

#End Region


#Region " Events & Methods & Functions "

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        Call SaveData(True)
    End Sub

    ''' <summary>
    ''' This handler also runs when SaveData closes the form after saving, so SaveSettings is called
    ''' on every close path.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub

    ''' <summary>
    ''' Keys go through PerformClick so the keyboard uses the same handlers as the buttons.
    ''' PerformClick does nothing on a disabled button, so F3 in view mode does not save.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2
            Case Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter in the description box moves focus to the next control like Tab. Suppressing the key
    ''' press prevents the Enter from reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc_D.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Lets the auto-doc control's button fill its rows with account trees derived from this
    ''' cheque.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        Call PreferAccountTreesBySystem()
    End Sub

    ''' <summary>
    ''' Validation runs first, and the shared error object is cleared only once validation passes,
    ''' so a failed save shows the error text set inside UPDATE_.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then
            Exit Sub
        Else
            ERP_Common.PublicVariables.Err_.ClearErr()
        End If

        If Not UPDATE_() Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        Else
            If IsCloseAfterSave_ Then
                Me.Close()
            Else
                Call CLEAR_DATA_()
            End If
            ' The caller is refreshed only after a successful save, and also when the form has
            ' just closed; the refresh uses only RowID_ and the caller form.
            If Not IsNothing(CalledForm_) Then
                If TypeOf CalledForm_ Is TR_FrmSelectChequePayH Then
                    Dim Frm1 As TR_FrmSelectChequePayH = CalledForm_
                    If Frm1.Visible Then
                        Frm1.Fill_Grid_2()
                        ' Searches the refreshed grid for the row whose RowID column equals
                        ' RowID_, so the caller's selection lands on the row just edited.
                        Frm1.GridEX2.Find(Frm1.GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Order matters: the description is normalized first, so the text that is saved is the cleaned
    ''' text even when a later check fails. Then the edit permission, the date and the manual
    ''' accounting rows are checked, and the first failing check ends validation.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TR_ChequePayH_ As New TR_ChequePayH()
        Dim TR_ChequePayD_ As New TR_ChequePayD()
        Dim GN_AppSetting_ As New GN_AppSetting()
        Dim IsAC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()

        ' Trims the description and removes extra blanks, then applies the library's Farsi
        ' normalization to the result.
        txtRowDesc_D.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc_D.Text.Trim())
        txtRowDesc_D.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc_D.Text)

        If Not General.GN_Validation.CanEdit(True) Then
            Return False
        End If

        ' Test_Date returns text describing what is wrong with the date. Any non-empty result is
        ' shown as the error and focus moves back to the date control.
        If Not FarsiDate.Test_Date(ucFDate.Value) = "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' The manual accounting rows are checked only when the control is shown and automatic
        ' documents are off, which are the only cases in which UPDATE_ saves them.
        If AC_ucAutoDoc1.Visible And Not IsAC_AutoDoc_TR_ Then
            If Not AC_ucAutoDoc1.IsValid_DocData Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True only when the detail update and the accounting step both succeed and the
    ''' transaction commits. Any failed step or exception skips Commit, leaving Success False, and
    ''' an exception's message is copied into the shared error object for SaveData to display.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Success As Boolean = False
        Dim Cn_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Tr_ As SqlTransaction
        Try
            Cn_.Open()
            ' The data-layer objects below take this transaction and connection, so the row update
            ' and the accounting document are committed together or not at all.
            Tr_ = Cn_.BeginTransaction()

            Dim TR_ChequePayD_ As New TR_ChequePayD(Tr_, Cn_)
            ' Only the date and description are written; every other field of the row keeps its
            ' stored value.
            If Not TR_ChequePayD_.Update_(RowID_, txtRowDesc_D.Text, ucFDate.Value) Then Exit Try

            Dim GN_AppSetting_ As New GN_AppSetting()
            Dim IsAC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()

            ' With automatic documents on, the accounting document is regenerated from stored
            ' data; with them off, the rows the user edited in the control are saved instead.
            If IsAC_AutoDoc_TR_ Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr_, Cn_)
                ' Get_TR_RecPayH returns -1 when the detail row has no RecPayH header. Any other
                ' value switches the form to RecPayH mode, and the mode stays on for later saves
                ' on this instance.
                If Not TR_RecPayH_Mode Then
                    TR_RecPayH_ID_ = TR_ChequePayD_.Get_TR_RecPayH(RowID_)
                    If TR_RecPayH_ID_ <> -1 Then
                        TR_RecPayH_Mode = True
                    End If
                End If
                ' In RecPayH mode the document belongs to the header, so the header's date and
                ' document kind are read and used instead of this row's date and
                ' AC_Fix_AutoDoc_ID_.
                If TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ As New TR_RecPayH()
                    Dim TR_RecPayH_FDate As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                    Dim TR_RecPayH_AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                    If Not AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, TR_RecPayH_FDate, TR_RecPayH_AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.TR) Then Exit Try
                Else
                    ' Without a header, the document is keyed by this row's ID, the date just
                    ' entered, and the kind chosen from the action ID at load.
                    If Not AC_AutoDoc_.Create_AutoDoc(RowID_, ucFDate.Value, AC_Fix_AutoDoc_ID_, ERP_Common.Enums.GN_Fix_Systems.TR) Then Exit Try
                End If
            Else
                If Not AC_ucAutoDoc1.Save_Data(Cn_, Tr_) Then Exit Try
            End If

            ' Reached only when no earlier Exit Try or exception occurred.
            Tr_.Commit()
            Success = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' The connection is closed here, outside Try, so it is closed whether or not the save
        ' succeeded.
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        Tr_ = Nothing
        Cn_ = Nothing
        Return Success
    End Function

    ''' <summary>
    ''' Fills the display fields by following foreign keys: detail row, then header, then cheque
    ''' book page, then cheque book, then bank account, plus the coffer, person and three lookup
    ''' names. Each ID starts at -1 and keeps that value when its source row is missing, in which
    ''' case the next lookup searches for -1 and its text boxes are left as they were.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try
            Dim TR_ChequePayD_ As New TR_ChequePayD()
            Dim DT_ChequePayD_ As DataTable = TR_ChequePayD_.Select_By_RowID(RowID_)

            Dim TR_Fix_ChequeType_ID As Int64 = -1
            Dim TR_GuarantyType_ID As Int64 = -1
            Dim TR_GuarantyTypeObverse_ID As Int64 = -1
            Dim GN_Person_ID As Int64 = -1

            ' Besides the visible fields, this fills the form-level header ID and action ID that
            ' FormLoadEvents and UPDATE_ depend on.
            If DT_ChequePayD_.Rows.Count > 0 Then

                ucFDate.Value = WelmeviaValidation.Validating.GetStringValue(DT_ChequePayD_.Rows(0)("FDate"), "")
                txtRowDesc_D.Text = WelmeviaValidation.Validating.GetStringValue(DT_ChequePayD_.Rows(0)("RowDesc"), "")
                _TR_ChequePayH_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_ChequePayH_ID"), -1), Int64)
                TR_Fix_ChequePayAction_ID_ = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_Fix_ChequePayAction_ID"), -1), Int32)
                TR_Fix_ChequeType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_Fix_ChequeType_ID"), -1), Int64)
                TR_GuarantyType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_GuarantyType_ID"), -1), Int64)
                TR_GuarantyTypeObverse_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_GuarantyTypeObverse_ID"), -1), Int64)
                ' The amount is shown with thousands separators and no decimals; for example
                ' 1234567 is displayed as 1,234,567.
                txtTot.Text = WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("Tot"), 0).ToString("#,##0")
                GN_Person_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("GN_Person_ID"), -1), Int64)
                txtFDate2.Text = WelmeviaValidation.Validating.GetStringValue(DT_ChequePayD_.Rows(0)("FDate2"), "")

            End If

            Dim TR_Fix_ChequeType_ As New TR_Fix_ChequeType()
            Dim DT_Fix_ChequeType_ As DataTable = TR_Fix_ChequeType_.Select_By_RowID(TR_Fix_ChequeType_ID)
            If DT_Fix_ChequeType_.Rows.Count > 0 Then
                txtTR_Fix_ChequeType_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_Fix_ChequeType_.Rows(0)("RowName"), "")
            End If

            Dim TR_GuarantyType_ As New TR_GuarantyType()
            Dim DT_GuarantyType_ As DataTable = TR_GuarantyType_.Select_By_RowID(TR_GuarantyType_ID)
            If DT_GuarantyType_.Rows.Count > 0 Then
                txtTR_GuarantyType_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_GuarantyType_.Rows(0)("RowName"), "")
            End If

            Dim TR_GuarantyTypeObverse_ As New TR_GuarantyTypeObverse()
            Dim DT_GuarantyTypeObverse_ As DataTable = TR_GuarantyTypeObverse_.Select_By_RowID(TR_GuarantyTypeObverse_ID)
            If DT_GuarantyTypeObverse_.Rows.Count > 0 Then
                txtTR_GuarantyTypeObverse_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_GuarantyTypeObverse_.Rows(0)("RowName"), "")
            End If

            Dim TR_Fix_ChequePayAction_ As New TR_Fix_ChequePayAction()
            Dim DT_ChequePayAction_ As DataTable = TR_Fix_ChequePayAction_.Select_By_RowID(TR_Fix_ChequePayAction_ID_)
            If DT_ChequePayAction_.Rows.Count > 0 Then
                txtTR_Fix_ChequePayAction_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_ChequePayAction_.Rows(0)("RowName"), "")
            End If

            ' The header gives the cheque book page and coffer keys as well as its own
            ' description, date and today-cheque flag.
            Dim TR_ChequePayH_ As New TR_ChequePayH()
            Dim DT_ChequePayH_ As DataTable
            Dim TR_ChequeBookPage_ID As Int64 = -1
            Dim TR_Coffer_ID As Int64 = -1

            DT_ChequePayH_ = New DataTable
            DT_ChequePayH_ = TR_ChequePayH_.Select_By_RowID(_TR_ChequePayH_ID)
            If DT_ChequePayH_.Rows.Count > 0 Then
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(DT_ChequePayH_.Rows(0)("RowDesc"), "")
                txtBabat.Text = WelmeviaValidation.Validating.GetStringValue(DT_ChequePayH_.Rows(0)("Babat"), "")
                TR_ChequeBookPage_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayH_.Rows(0)("TR_ChequeBookPage_ID"), -1), Int64)
                TR_Coffer_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayH_.Rows(0)("TR_Coffer_ID"), -1), Int64)
                txtFDate1.Text = WelmeviaValidation.Validating.GetStringValue(DT_ChequePayH_.Rows(0)("FDate1"), "")
                chkIsTodayCheque.Checked = WelmeviaValidation.Validating.GetBooleanValue(DT_ChequePayH_.Rows(0)("IsTodayCheque"), False)
            End If
            DT_ChequePayH_ = Nothing

            ' The bank account is reached through two hops: the cheque book page gives the cheque
            ' book, and the cheque book gives the bank account.
            Dim TR_ChequeBook_ID As Int64 = -1
            Dim TR_ChequeBookPage_ As New TR_ChequeBookPage()
            Dim DT_ChequeBookPage_ As DataTable
            DT_ChequeBookPage_ = TR_ChequeBookPage_.Select_By_RowID(TR_ChequeBookPage_ID)
            If DT_ChequeBookPage_.Rows.Count > 0 Then
                TR_ChequeBook_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequeBookPage_.Rows(0)("TR_ChequeBook_ID"), -1), Int64)
                txtSerial.Text = WelmeviaValidation.Validating.GetStringValue(DT_ChequeBookPage_.Rows(0)("Serial"), "")
            End If
            DT_ChequeBookPage_ = Nothing

            Dim TR_BankAccount_ID As Int64 = -1
            Dim TR_ChequeBook_ As New TR_ChequeBook()
            Dim DT_ChequeBook_ As DataTable
            DT_ChequeBook_ = TR_ChequeBook_.Select_By_RowID(TR_ChequeBook_ID)
            If DT_ChequeBook_.Rows.Count > 0 Then
                TR_BankAccount_ID = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ChequeBook_.Rows(0)("TR_BankAccount_ID"), -1), Int64)
            End If
            DT_ChequeBook_ = Nothing

            Dim TR_BankAccount_ As New TR_BankAccount()
            Dim DT_BankAccount_ As DataTable
            DT_BankAccount_ = TR_BankAccount_.Select_By_RowID(TR_BankAccount_ID)
            If DT_BankAccount_.Rows.Count > 0 Then
                txtTR_BankAccount_C.Text = WelmeviaValidation.Validating.GetStringValue(DT_BankAccount_.Rows(0)("RowCode"), "")
                txtTR_BankAccount_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_BankAccount_.Rows(0)("RowName"), "")
            End If
            DT_BankAccount_ = Nothing

            Dim TR_Coffer_ As New TR_Coffer()
            Dim DT_Coffer_ As DataTable
            DT_Coffer_ = TR_Coffer_.Select_By_RowID(TR_Coffer_ID)
            If DT_Coffer_.Rows.Count > 0 Then
                txtTR_Coffer_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_Coffer_.Rows(0)("RowName"), "")
            End If
            DT_Coffer_ = Nothing

            ' The person's code and name come from the GN_Person_ID read from the detail row.
            Dim GN_Person_ As New GN_Person()
            Dim DT_GN_Person_ As DataTable
            DT_GN_Person_ = GN_Person_.Select_By_RowID(GN_Person_ID)
            If DT_GN_Person_.Rows.Count > 0 Then
                txtGN_Person_C.Text = WelmeviaValidation.Validating.GetStringValue(DT_GN_Person_.Rows(0)("RowCode"), "")
                txtGN_Person_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_GN_Person_.Rows(0)("RowName"), "")
            End If
            DT_GN_Person_ = Nothing

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.MsgErr()
            btnSaveAndClose.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Loads the data, picks the accounting document kind, and then configures the form for its
    ''' mode. Access and settings are applied last.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc_D.MaxLength = 500
        ' Must run before the Select Case below, because it sets TR_Fix_ChequePayAction_ID_.
        Call SHOW_INFO_()

        ' Maps the action ID to an automatic document kind: 1 and 3 share TR_ChequePayD_New, 6
        ' maps to AC_AutoDoc_Undefined, and any other value leaves the field unchanged.
        Select Case TR_Fix_ChequePayAction_ID_
            Case 1, 3
                AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_New
            Case 2
                AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_VosoolCheque
            Case 4
                AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_OkalatBankGarar
            Case 5
                AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_EbtalCheque
            Case 6
                AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.AC_AutoDoc_Undefined
        End Select

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش عملیات چک پرداختی"

                Dim GN_AppSetting_ As New GN_AppSetting()
                Dim IsAC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                ' In manual accounting mode the control loads the document for this row and may be
                ' edited, except for the debit and credit totals. If no document header exists
                ' (AC_DocH_ID = -1), the control is hidden and the form shrinks by the control's
                ' height.
                If Not IsAC_AutoDoc_TR_ Then
                    With AC_ucAutoDoc1
                        .AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                        .AutoDocID = RowID_
                        .AllowEditAC_AccountFloat_ID = True
                        .AllowEditAC_AccountTree_ID = True
                        .AllowEditAC_ExpenseCenter_ID = True
                        .AllowEditAC_Project_ID = True
                        .AllowEditRowDesc = True
                        .AllowEditBedTot = False
                        .AllowEditBesTot = False
                        .AllowEditInGrid = True
                        .UserControl_Load()
                        If .AC_DocH_ID = -1 Then
                            .Visible = False
                            Me.Height = Me.Height - .Height
                        End If
                    End With
                Else
                    ' With automatic documents on, the user never edits accounting rows here, so
                    ' the control is always hidden and its height is removed from the form.
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If
            ' View mode locks the date and description, disables saving, and loads the accounting
            ' rows read-only without the prefer-by-system button.
            Case ERP_Common.Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده عملیات چک پرداختی"
                btnSaveAndClose.Enabled = False

                ucFDate.ButtonEnabled = False

                txtRowDesc_D.ReadOnly = True
                txtRowDesc_D.TabStop = False
                txtRowDesc_D.BackColor = SystemColors.Info

                Dim GN_AppSetting_ As New GN_AppSetting()
                Dim IsAC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                If Not IsAC_AutoDoc_TR_ Then
                    With AC_ucAutoDoc1
                        .btnPreferAccountTreesBySystem_Visible = False
                        .AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                        .AutoDocID = RowID_
                        .AllowEditInGrid = False
                        .UserControl_Load()
                        If .AC_DocH_ID = -1 Then
                            .Visible = False
                            Me.Height = Me.Height - .Height
                        End If
                    End With
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If
        End Select

        ' Set after any height reduction, so the minimum size matches the final layout and the
        ' user cannot shrink the form below it.
        Me.MinimumSize = Me.Size

        Call SetUserAccess()
        Call LoadSettings()
    End Sub


    Private Sub CLEAR_DATA_()

    End Sub


    ''' <summary>
    ''' Gathers the bank account, person and guaranty type keys for this row, turns each into an
    ''' account tree ID, and writes those IDs into numbered rows of the auto-doc control. The rows
    ''' chosen depend on the action ID and the cheque type. It re-reads the row from the database,
    ''' using a local action ID that hides the form field of the same name.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        Dim Success As Boolean = False
        Try
            ERP_Common.PublicVariables.Err_.ClearErr()

            Dim AC_AccountFloat_ID_, AC_AccountTree_ID_beAZ As Int64
            Dim AC_AccountTree_ID_beBE, AC_AccountTree_ID_bsBE, AC_AccountTree_ID_beBR, AC_AccountTree_ID_bsBR As Int64
            Dim DT As DataTable
            Dim IsTodayCheque As Boolean
            Dim GN_Person_ID As Int64

            Dim TR_Fix_ChequePayAction_ID_ As Integer = -1
            Dim TR_ChequePayH_ID_ As Int64 = -1
            Dim TR_Fix_ChequeType_ID As Integer = -1
            Dim TR_GuarantyType_ID As Int64 = -1
            Dim TR_GuarantyTypeObverse_ID As Int64 = -1
            Dim TR_ChequeBookPage_ID As Int64 = -1
            Dim TR_ChequeBook_ID As Int64 = -1
            Dim TR_BankAccount_ID As Int64 = -1
            GN_Person_ID = -1
            Dim TR_ChequePayD_ As New TR_ChequePayD()
            Dim DT_ChequePayD_ As DataTable = TR_ChequePayD_.Select_By_RowID(RowID_)


            If DT_ChequePayD_.Rows.Count > 0 Then
                TR_ChequePayH_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_ChequePayH_ID"), -1))
                TR_Fix_ChequePayAction_ID_ = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_Fix_ChequePayAction_ID"), -1))
                TR_Fix_ChequeType_ID = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_Fix_ChequeType_ID"), -1))
                TR_GuarantyType_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_GuarantyType_ID"), -1))
                TR_GuarantyTypeObverse_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("TR_GuarantyTypeObverse_ID"), -1))
                GN_Person_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_ChequePayD_.Rows(0)("GN_Person_ID"), -1))
            End If

            ' Defaults to True when the header row is missing. When the header exists but its flag
            ' is null, GetBooleanValue makes it False.
            IsTodayCheque = True

            Dim TR_ChequePayH_ As New TR_ChequePayH()
            DT = TR_ChequePayH_.Select_By_RowID(TR_ChequePayH_ID_)
            If DT.Rows.Count > 0 Then
                IsTodayCheque = WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0)("IsTodayCheque"), False)
                TR_ChequeBookPage_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0)("TR_ChequeBookPage_ID"), -1))
            End If

            Dim TR_ChequeBookPage_ As New TR_ChequeBookPage()
            DT = TR_ChequeBookPage_.Select_By_RowID(TR_ChequeBookPage_ID)
            If DT.Rows.Count > 0 Then
                TR_ChequeBook_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0)("TR_ChequeBook_ID"), -1))
            End If

            Dim TR_ChequeBook_ As New TR_ChequeBook()
            DT = TR_ChequeBook_.Select_By_RowID(TR_ChequeBook_ID)
            If DT.Rows.Count > 0 Then
                TR_BankAccount_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0)("TR_BankAccount_ID"), -1))
            End If

            ' Each account tree ID is looked up with a different numeric kind code paired with the
            ' bank account, person or guaranty type key. A key left at -1 is passed through
            ' unchanged.
            Dim AC_AccountTree_ForOtherParts_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts()
            AC_AccountTree_ID_beBR = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(2, TR_BankAccount_ID)
            AC_AccountTree_ID_bsBR = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(1, TR_BankAccount_ID)
            AC_AccountTree_ID_beBE = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(4, GN_Person_ID)
            AC_AccountTree_ID_bsBE = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
            AC_AccountTree_ID_beAZ = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
            AC_AccountFloat_ID_ = -1

            ' The person's float account is written alongside the person-based tree in the
            ' branches below that set a float account.
            Dim GN_Person_ As New GN_Person()
            Dim DT_GN_Person_ As DataTable = GN_Person_.Select_By_RowID(GN_Person_ID)
            If DT_GN_Person_.Rows.Count > 0 Then
                AC_AccountFloat_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_GN_Person_.Rows(0)("AC_AccountFloat_ID"), -1))
            End If

            ' Example: action 1, cheque type 1 and a non-today cheque put the person-based tree
            ' (beBE) into row 1 and the bank-account tree from code 2 (beBR) into row 2. For a
            ' today cheque, row 2 gets the code 1 tree (bsBR) instead.
            Select Case TR_Fix_ChequePayAction_ID_
                Case 1, 3

                    ' Both start at -1, so for actions 1 and 3 with a cheque type other than 1 or
                    ' 2, rows 1 and 2 are still written, with -1.
                    Dim AC_AccountTree_ID_bes, AC_AccountTree_ID_bedes As Int64
                    AC_AccountTree_ID_bes = -1
                    AC_AccountTree_ID_bedes = -1
                    Select Case TR_Fix_ChequeType_ID
                        Case 1
                            AC_AccountTree_ID_bes = AC_AccountTree_ID_beBE
                            If Not IsTodayCheque Then
                                AC_AccountTree_ID_bedes = AC_AccountTree_ID_beBR
                            Else
                                AC_AccountTree_ID_bedes = AC_AccountTree_ID_bsBR
                            End If
                        Case 2
                            AC_AccountTree_ID_bes = AC_AccountTree_ID_beAZ
                            AC_AccountTree_ID_bedes = AC_AccountTree_ID_bsBE
                    End Select

                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_bes)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_bedes)

                ' Cheque type 2 under action 2 fills six rows and writes the float account to rows
                ' 2 and 3; cheque type 1 fills only two rows.
                Case 2
                    Select Case TR_Fix_ChequeType_ID
                        Case 1
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_beBR)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_bsBR)
                        Case 2
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_bsBE)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_beAZ)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(3, AC_AccountTree_ID_beBE)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(3, AC_AccountFloat_ID_)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(4, AC_AccountTree_ID_beBR)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(5, AC_AccountTree_ID_beBR)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(6, AC_AccountTree_ID_bsBR)
                    End Select

                ' For action 4 the float account always goes with row 2. For action 5 it always
                ' goes with row 1.
                Case 4
                    Select Case TR_Fix_ChequeType_ID
                        Case 1
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_beBR)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_beBE)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_)
                        Case 2
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_bsBE)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_beAZ)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_)
                    End Select

                Case 5
                    Select Case TR_Fix_ChequeType_ID
                        Case 1
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_beBE)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_beBR)
                        Case 2
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_beAZ)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_bsBE)
                    End Select

                ' Action 6 matches its own case but changes no rows; it shares the
                ' AC_AutoDoc_Undefined kind set at load.
                Case 6
            End Select

            Success = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' Errors are shown only after the Try block, so any exception from the lookups or row
        ' updates reaches the user through the shared error object.
        If Not Success Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Sub

    Private Sub LoadSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()


    End Sub

#End Region
End Class
