' Edits one received-cheque operation row. It loads the row, its cheque header and the names of
' related lookups into read-only fields, and lets the user change only the operation date and the
' row description. FormLoadEvents calls SHOW_INFO_ first, because the action ID and header ID that
' SHOW_INFO_ reads decide which auto-document type and source ID the accounting user control gets.
' Saving runs SaveData, then Validating_, then UPDATE_, where the row update and the accounting
' document work share one SQL transaction. A global setting chooses between rebuilding the
' document automatically and saving the user control's hand-edited document.
' PreferAccountTreesBySystem fills that control's accounts from the cheque's parties when the
' control asks for it.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting

Public Class TR_FrmEditChequeRecD
    ''' <summary>
    ''' Edit allows saving. Show disables the save button, locks the date and description, and hides
    ''' the system-account button on the accounting control.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.Edit
    ''' <summary>
    ''' ID of the cheque detail row being edited. The caller must set it before the form loads,
    ''' because every lookup and the update are keyed on it. At -1 no row is found and the fields
    ''' stay empty.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Form to refresh after a successful save. Only a TR_FrmSelectChequeRecH that is still visible
    ''' is refreshed; any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' Filled by SHOW_INFO_ from the detail row. FormLoadEvents maps it to the auto-document type,
    ''' so it must be loaded before that mapping runs.
    ''' </summary>
    Private TR_Fix_ChequeRecAction_ID_ As Integer = -1
    ''' <summary>
    ''' Header ID read from the detail row. It becomes the auto-document source ID only when the
    ''' action is 1.
    ''' </summary>
    Private _TR_ChequeRecH_ID As Int64 = -1
    ''' <summary>
    ''' Linked receipt/payment header. The caller can set it together with TR_RecPayH_Mode, or
    ''' UPDATE_ looks it up when the mode is False.
    ''' </summary>
    Public TR_RecPayH_ID_ As Int64 = -1
    ''' <summary>
    ''' When True, UPDATE_ rebuilds the document of the linked header instead of this row's own
    ''' document. Once set to True it stays True for later saves on this form.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False

    ''' <summary>
    ''' Auto-document type for this row's own document, chosen in FormLoadEvents from the action ID.
    ''' </summary>
    Private AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc
    ''' <summary>
    ''' Source record of the row's own document: the header ID for action 1, and the detail row ID
    ''' for actions 2 to 10.
    ''' </summary>
    Private AutoDocID As Int64 = -1

#Region "Form Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Form-level shortcuts work only if the form receives key events before its controls. Escape
    ''' and F3 are routed through the buttons' PerformClick, so they follow the same path as a mouse
    ''' click.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter in the description box moves focus as Tab would. Handled and SuppressKeyPress stop the
    ''' key from reaching the textbox itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc_D.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Raised by the accounting user control's button. The account filling is done here because
    ''' only this form knows the cheque's parties.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        PreferAccountTreesBySystem()
    End Sub

#End Region
    ''' <summary>
    ''' The refresh of CalledForm_ runs even after Me.Close, because Close returns before the
    ''' refresh code is reached. If validation or the update fails, the method stops, so the form
    ''' stays open and the caller is not refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        If Not UPDATE_() Then
            ' UPDATE_ leaves the exception text in Err_.ErrDesc, and MsgErr shows it here.
            Err_.MsgErr()
            Exit Sub
        End If
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' Reached only when IsCloseAfterSave_ is False. btnSaveAndClose always passes True.
            CLEAR_DATA_()
        End If
        'Now,Refresh MainForm
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is TR_FrmSelectChequeRecH Then
                Dim CalledForm2_ As TR_FrmSelectChequeRecH = CalledForm_
                If CalledForm2_.Visible Then
                    ' The grid is reloaded and the cursor is placed back on the saved row by
                    ' matching RowID against RowID_.
                    CalledForm2_.Fill_Grid_2()
                    CalledForm2_.GridEX2.Find(CalledForm2_.GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Normalizes the description before any check, so the text shown and later saved is the
    ''' cleaned form even when validation then fails. Returns False at the first failing rule, and
    ''' each failing rule reports to the user itself.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TR_ChequePayH As New TR_ChequePayH, GN_AppSetting As GN_AppSetting, TR_ChequePayD As New TR_ChequePayD
        GN_AppSetting = New GN_AppSetting
        ' Read once here. UPDATE_ and FormLoadEvents read the same setting again on their own.
        Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()

        ' Trims the description and collapses repeated blanks, then converts its characters with
        ' GetFarsi, before the text is saved.
        Me.txtRowDesc_D.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc_D.Text.Trim)
        Me.txtRowDesc_D.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc_D.Text)

        'IF This User Proviledge Can Edit...
        If Not General.GN_Validation.CanEdit(True) Then Return False

        ' Test_Date returns an empty string for a valid date. Any other text is the error message,
        ' which is shown before focus moves back to the date box.
        If WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate.Value) <> "" Then WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate.Value), "خطا") : Me.ucFDate.Focus() : Return False

        ' The hand-edited document is checked only when the control is visible and the automatic
        ' mode is off. A hidden control, which has no document, skips the check.
        If AC_ucAutoDoc1.Visible And (Not IsAC_AutoDoc_TR) Then
            If Not AC_ucAutoDoc1.IsValid_DocData Then Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Returns True only after Commit. Every failure path, whether a False result from the row
    ''' update, a False result from the document work, or an exception, leaves Res False. An
    ''' exception message is kept in Err_.ErrDesc for SaveData to show.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Con As New SqlClient.SqlConnection(CnString)
        Dim Tr As SqlClient.SqlTransaction
        Dim Res As Boolean = False

        Try
            Con.Open()
            Tr = Con.BeginTransaction
            ' The detail object gets the shared transaction and connection, so its update and the
            ' document work below commit together.
            Dim TR_ChequeRecD As New TR_ChequeRecD(Tr, Con)
            ' Writes the description and date. A False result skips all document work and the
            ' commit.
            If TR_ChequeRecD.Update_(Me.RowID_, Me.txtRowDesc_D.Text, Me.ucFDate.Value) Then

                Dim GN_AppSetting As New GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()

                ' Automatic mode rebuilds the accounting document from the saved data. Manual mode
                ' saves the document the user edited in the control.
                If IsAC_AutoDoc_TR = True Then

                    Dim AC_AutoDoc As New AC_AutoDoc(Tr, Con)

                    ' The linked header is looked up only when the caller did not already set the
                    ' mode. A lookup result of -1 means no link. For example, a result of 57 sets
                    ' the mode to True, and the document for header 57 is rebuilt.
                    If Not Me.TR_RecPayH_Mode Then
                        Me.TR_RecPayH_ID_ = TR_ChequeRecD.Get_TR_RecPayH(Me.RowID_)
                        If Me.TR_RecPayH_ID_ = -1 Then
                            Me.TR_RecPayH_Mode = False
                        Else
                            Me.TR_RecPayH_Mode = True
                        End If
                    End If

                    If Me.TR_RecPayH_Mode Then
                        ' In header mode the document date and document type come from the linked
                        ' header, not from this form's date box or from AC_Fix_AutoDoc_ID_.
                        Dim TR_RecPayH As New TR_RecPayH, FDate_ As String = TR_RecPayH.Get_FDate(Me.TR_RecPayH_ID_)

                        Dim AC_Fix_AutoDoc_ID_ As Integer = TR_RecPayH.Get_AC_Fix_AutoDoc(Me.TR_RecPayH_ID_)

                        'ایجاد سند حسابداری
                        If Not AC_AutoDoc.Create_AutoDoc(Me.TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_ID_, ERP_Common.Enums.GN_Fix_Systems.Treasury) Then Exit Try

                    Else
                        ' Without a link, the row's own document is rebuilt from the source ID and
                        ' type chosen in FormLoadEvents, dated with the form's date.
                        If Not AC_AutoDoc.Create_AutoDoc(Me.AutoDocID, Me.ucFDate.Value, Me.AC_Fix_AutoDoc_ID_, ERP_Common.Enums.GN_Fix_Systems.Treasury) Then Exit Try
                    End If
                Else
                    ' The control saves on the same connection and transaction, so its changes and
                    ' the row update are committed together or not at all.
                    If Not AC_ucAutoDoc1.Save_Data(Con, Tr) Then Exit Try
                End If
                Tr.Commit()
                Res = True
            End If
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' The connection is closed on every path, including after an exception, before the result
        ' is returned.
        If Con.State = ConnectionState.Open Then Con.Close()
        Tr = Nothing : Con = Nothing
        Return Res

    End Function

    ''' <summary>
    ''' Fills the read-only display from the detail row, then from each lookup table, then from the
    ''' header, and then from the header's coffer and person. Each lookup uses -1 when the earlier
    ''' read found nothing, and a field is written only when its query returns a row. Any exception
    ''' disables saving, so a partly loaded form cannot be saved.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try
            Dim TR_ChequeRecD As New TR_ChequeRecD, Dtbl, Dtbl_TR_Fix_ChequeRecAction, Dtbl_TR_Fix_ChequeType, _
                Dtbl_TR_GuarantyType, Dtbl_TR_GuarantyTypeObverse As DataTable

            Dtbl = TR_ChequeRecD.Select_By_RowID(Me.RowID_)

            ' These stay at -1 when the detail row is missing, so the lookups below are run with
            ' -1.
            Dim TR_Fix_ChequeType_ID As Int64 = -1, TR_GuarantyType_ID As Int64 = -1, TR_GuarantyTypeObverse_ID As Int64 = -1
            If Dtbl.Rows.Count > 0 Then
                Me.ucFDate.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("FDate"), "")
                Me.txtRowDesc_D.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("RowDesc"), "")
                ' Kept in the field because FormLoadEvents needs it for action 1.
                Me._TR_ChequeRecH_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_ChequeRecH_ID"), -1)

                ' Stored in the form field rather than a local. FormLoadEvents reads it right
                ' after this method returns.
                TR_Fix_ChequeRecAction_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1)
                TR_Fix_ChequeType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                TR_GuarantyType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_GuarantyType_ID"), -1)
                TR_GuarantyTypeObverse_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)

            End If

            Dim TR_Fix_ChequeRecAction As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeRecAction
            Dtbl_TR_Fix_ChequeRecAction = TR_Fix_ChequeRecAction.Select_By_RowID(Me.TR_Fix_ChequeRecAction_ID_)
            If Dtbl_TR_Fix_ChequeRecAction.Rows.Count > 0 Then
                Me.txtTR_Fix_ChequeRecAction_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl_TR_Fix_ChequeRecAction.Rows(0).Item("RowName"), "")
            End If

            Dim TR_Fix_ChequeType As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
            Dtbl_TR_Fix_ChequeType = TR_Fix_ChequeType.Select_By_RowID(TR_Fix_ChequeType_ID)
            If Dtbl_TR_Fix_ChequeType.Rows.Count > 0 Then
                Me.txtTR_Fix_ChequeType_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl_TR_Fix_ChequeType.Rows(0).Item("RowName"), "")
            End If

            Dim TR_GuarantyType As New TR_GuarantyType
            Dtbl_TR_GuarantyType = TR_GuarantyType.Select_By_RowID(TR_GuarantyType_ID)
            If Dtbl_TR_GuarantyType.Rows.Count > 0 Then
                Me.txtTR_GuarantyType_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl_TR_GuarantyType.Rows(0).Item("RowName"), "")
            End If

            Dim TR_GuarantyTypeObverse As New TR_GuarantyTypeObverse
            Dtbl_TR_GuarantyTypeObverse = TR_GuarantyTypeObverse.Select_By_RowID(TR_GuarantyTypeObverse_ID)
            If Dtbl_TR_GuarantyTypeObverse.Rows.Count > 0 Then
                Me.txtTR_GuarantyTypeObverse_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl_TR_GuarantyTypeObverse.Rows(0).Item("RowName"), "")
            End If

            Dim TR_ChequeRecH As New TR_ChequeRecH, GN_Person_ID As Int64 = -1, TR_Coffer_ID As Int64 = -1
            ' Dtbl is reused for the header, coffer and person queries in turn. Each query
            ' replaces the table it holds.
            Dtbl = New DataTable
            Dtbl = TR_ChequeRecH.Select_By_RowID(Me._TR_ChequeRecH_ID)
            If Dtbl.Rows.Count > 0 Then
                Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("RowDesc"), "")
                Me.txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("Babat"), "")
                Me.txtBankName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("BankName"), "")
                Me.txtShobeName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("ShobeName"), "")
                Me.txtBankAccountNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("BankAccountNo"), "")
                Me.txtSerial.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("Serial"), "")
                ' Tot is formatted with thousands separators, for example 1234567 becomes
                ' "1,234,567". It shows 0 when the value is null.
                Me.txtTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("Tot"), 0).ToString("#,##0")
                ' The person and coffer shown come from the header row, not from the detail row.
                GN_Person_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("GN_Person_ID"), -1)
                TR_Coffer_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_Coffer_ID"), -1)

                Me.txtFDate1.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("FDate1"), "")
                Me.txtFDate2.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("FDate2"), "")
            End If

            Dtbl = Nothing

            Dim TR_Coffer As New TR_Coffer

            Dtbl = TR_Coffer.Select_By_RowID(TR_Coffer_ID)
            If Dtbl.Rows.Count > 0 Then
                Me.txtTR_Coffer_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("RowName"), "")
            End If

            Dtbl = Nothing

            Dim GN_Person As New GN_Person
            Dtbl = GN_Person.Select_By_RowID(GN_Person_ID)
            If Dtbl.Rows.Count > 0 Then
                Me.txtGN_Person_C.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("RowCode"), "")
                Me.txtGN_Person_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dtbl.Rows(0).Item("RowName"), "")
            End If
            Dtbl = Nothing
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            Err_.MsgErr()
            Me.btnSaveAndClose.Enabled = False

        End Try

    End Sub
    ''' <summary>
    ''' Order matters here. SHOW_INFO_ must run first, because the action ID and header ID it loads
    ''' feed the mapping below. The accounting control is then configured and loaded. MinimumSize is
    ''' taken last, after any height reduction, and settings are loaded after it.
    ''' </summary>
    Private Sub FormLoadEvents()

        ' Caps the editable description at 500 characters.
        Me.txtRowDesc_D.MaxLength = 500
        SHOW_INFO_()

        ' Maps the action ID to an auto-document type and picks the source ID. Example: action 2
        ' gives type 4 with the detail row ID, while action 1 gives type 3 with the header ID. Any
        ' other action leaves AC_Fix_AutoDoc_ID_ at its default value and AutoDocID at -1.
        Select Case TR_Fix_ChequeRecAction_ID_
            Case 1
                AC_Fix_AutoDoc_ID_ = 3
                AutoDocID = Me._TR_ChequeRecH_ID
            Case 2
                AC_Fix_AutoDoc_ID_ = 4
                AutoDocID = Me.RowID_
            Case 3
                AC_Fix_AutoDoc_ID_ = 5
                AutoDocID = Me.RowID_
            Case 4
                AC_Fix_AutoDoc_ID_ = 6
                AutoDocID = Me.RowID_
            Case 5
                AC_Fix_AutoDoc_ID_ = 12
                AutoDocID = Me.RowID_
            Case 6
                AC_Fix_AutoDoc_ID_ = 7
                AutoDocID = Me.RowID_
            Case 7
                AC_Fix_AutoDoc_ID_ = 8
                AutoDocID = Me.RowID_
            Case 8
                AC_Fix_AutoDoc_ID_ = 9
                AutoDocID = Me.RowID_
            Case 9
                AC_Fix_AutoDoc_ID_ = 13
                AutoDocID = Me.RowID_
            Case 10
                AC_Fix_AutoDoc_ID_ = 14
                AutoDocID = Me.RowID_
        End Select

        Select Case Me.FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش عملیات چک دریافتی"

                Dim GN_AppSetting As New GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()

                ' In manual mode the control gets the type and source ID and then loads the
                ' existing document. In automatic mode the control is hidden, because UPDATE_
                ' rebuilds the document without it.
                If Not IsAC_AutoDoc_TR Then
                    With Me.AC_ucAutoDoc1
                        .AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                        .AutoDocID = AutoDocID

                        .AllowEditAC_AccountFloat_ID = True
                        .AllowEditAC_AccountTree_ID = True
                        .AllowEditAC_ExpenseCenter_ID = True
                        .AllowEditAC_Project_ID = True
                        .AllowEditRowDesc = True
                        ' The debit and credit totals (BedTot, BesTot) stay locked, so the user
                        ' can change accounts, cost centres, projects and descriptions but not
                        ' amounts.
                        .AllowEditBedTot = False
                        .AllowEditBesTot = False
                        .AllowEditInGrid = True

                        ' Properties must be set before UserControl_Load, because the load uses
                        ' the type and source ID to find the document.
                        .UserControl_Load()

                        ' AC_DocH_ID of -1 after loading means no document exists for this source.
                        ' The control is hidden and the form shrinks by the control's height, for
                        ' example 600 - 250 = 350.
                        If .AC_DocH_ID = -1 Then .Visible = False : Me.Height = Me.Height - .Height
                    End With
                Else
                    Me.AC_ucAutoDoc1.Visible = False : Me.Height = Me.Height - Me.AC_ucAutoDoc1.Height
                End If

            Case ERP_Common.Enums.FrmNewEditModes.Show
                Me.Text = "مشاهده عملیات چک دریافتی"
                Me.btnSaveAndClose.Enabled = False
                Me.ucFDate.ButtonEnabled = False
                Me.txtRowDesc_D.ReadOnly = True : Me.txtRowDesc_D.TabStop = False : Me.txtRowDesc_D.BackColor = SystemColors.Info

                Dim GN_AppSetting As New GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()

                If Not IsAC_AutoDoc_TR Then
                    With Me.AC_ucAutoDoc1
                        ' Hides the button that raises PreferAccountTreesBySystem, so a read-only
                        ' view cannot change accounts.
                        .btnPreferAccountTreesBySystem_Visible = False

                        .AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                        .AutoDocID = AutoDocID
                        ' In Show mode only the grid editing flag is set, so the other Allow flags
                        ' keep the control's own defaults.
                        .AllowEditInGrid = False
                        .UserControl_Load()

                        If .AC_DocH_ID = -1 Then .Visible = False : Me.Height = Me.Height - .Height
                    End With
                Else
                    Me.AC_ucAutoDoc1.Visible = False : Me.Height = Me.Height - Me.AC_ucAutoDoc1.Height
                End If
        End Select

        ' Taken after the possible height reduction, so the user cannot resize the form smaller
        ' than its loaded layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub

    Private Sub CLEAR_DATA_()

    End Sub

    ''' <summary>
    ''' Reads the detail and header rows again, resolves account-tree IDs through
    ''' Get_AC_AccountTree_ID with a kind number and a source ID, and writes them into numbered rows
    ''' of the control's document. Row numbers are positions in the loaded document, so they must
    ''' match the row layout of the auto-document type that FormLoadEvents chose for the same
    ''' action. An action or cheque type with no matching branch leaves the document unchanged.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        Dim Res As Boolean = False
        Try
            ' Clears any earlier error so that only a failure from this run is reported at the
            ' end.
            Err_.ClearErr()

            Dim Dtbl As DataTable, Dtbl2 As DataTable
            Dim TR_ChequeRecH_ID As Int64 = -1
            Dim TR_Fix_ChequeType_ID As Integer = -1
            Dim TR_Fix_ChequeRecAction_ID As Integer = -1
            Dim TR_GuarantyType_ID As Int64 = -1
            Dim TR_GuarantyTypeObverse_ID As Int64 = -1
            Dim TR_BankAccount_ID As Int64 = -1
            Dim GN_Person_Trader_ID As Int64 = -1
            Dim GN_Person_ID As Int64 = -1
            ' The header's coffer, kept apart from TR_Coffer_ID, which comes from the detail row.
            Dim TR_Coffer_ID_MainCoffer As Int64 = -1
            Dim TR_Coffer_ID As Int64 = -1
            Dim TR_ChequeRecD As New TR_ChequeRecD

            ' Reads the detail row's person, coffer and bank account here. SHOW_INFO_ does not
            ' read them because it does not display them.
            Dtbl = TR_ChequeRecD.Select_By_RowID(Me.RowID_)
            If Dtbl.Rows.Count > 0 Then
                TR_ChequeRecH_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_ChequeRecH_ID"), -1)
                TR_Fix_ChequeRecAction_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1)
                TR_Fix_ChequeType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)

                TR_GuarantyType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_GuarantyType_ID"), -1)
                TR_GuarantyTypeObverse_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
                GN_Person_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("GN_Person_ID"), -1)
                TR_Coffer_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_Coffer_ID"), -1)
                TR_BankAccount_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("TR_BankAccount_ID"), -1)
            End If

            Dim TR_ChequeRecH As New TR_ChequeRecH
            ' The header's person and coffer are used as the trader and the main coffer. A missing
            ' header leaves both at -1.
            Dtbl2 = TR_ChequeRecH.Select_By_RowID(TR_ChequeRecH_ID)
            If Dtbl2.Rows.Count > 0 Then
                GN_Person_Trader_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl2.Rows(0).Item("GN_Person_ID"), -1)
                TR_Coffer_ID_MainCoffer = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl2.Rows(0).Item("TR_Coffer_ID"), -1)
            End If

            Dim AC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts
            ' Each branch combines the same kinds of inputs in a different way. Kind 6 always
            ' takes the header coffer, kind 8 the guaranty type, kind 9 the obverse guaranty type
            ' and kind 7 the bank account, while kinds 3 and 4 take a person ID.
            Select Case TR_Fix_ChequeRecAction_ID
                Case 1 'دریافت از مشتری (اول دوره)
                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID_MainCoffer)
                    Dim _AC_AccountTree_ID4 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_Trader_ID)

                    Dim _AC_AccountTree_ID8 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)

                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim GN_Person As New GN_Person

                    ' The trader's float account is placed next to the person's account tree on
                    ' the same document row, so that row carries both the account and the person.
                    Dtbl = GN_Person.Select_By_RowID(GN_Person_Trader_ID)
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If

                    ' Cheque type 1 fills two rows, and type 2 fills the first two rows with the
                    ' guaranty accounts instead.
                    Select Case TR_Fix_ChequeType_ID
                        Case 1  'چک حواله مشتری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID3)     'صندوق پرداخت کننده بابت تامین وجه یک چک
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID4)     'مشتری- چک مالی حواله یک سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری
                        Case 2  'چک وعده فروش
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID8)     'وجوه فروش وعده دار(چک دریافتنی)  یک سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID9)     'مشتری یک سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری
                    End Select
                Case 2 'دریافت نقدی از مشتری


                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID_MainCoffer)
                    Dim _AC_AccountTree_ID5 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(5, TR_Coffer_ID)

                    Dim _AC_AccountTree_ID8 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                    ' Used only by cheque type 2 of this action, which fills six rows: guaranty
                    ' accounts, the main coffer, the trader's account and float on row 4, then the
                    ' detail coffer and the main coffer again.
                    Dim _AC_AccountTree_ID3TR_Person As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_Trader_ID)

                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim GN_Person As New GN_Person

                    Dtbl = GN_Person.Select_By_RowID(GN_Person_Trader_ID)
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If


                    Select Case TR_Fix_ChequeType_ID
                        Case 1  'رسید صندوق دار
                            ' Type 1 here uses the detail row's coffer (kind 5) on row 1 and the
                            ' header's main coffer on row 2.
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID5)     '(ثبت دستی)    وجوه دریافتی از مشتری ( بابت چک نقدی)       لذا دستی تخصیص میگردد 

                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID3)     'صندوق قابل پرداخت بابت تامین وجه یک چک
                        Case 2  'پرداخت نقدی نماینده مالیاتی

                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID9)     'ضمانت نامه ها
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID8)     'هزینه چک وعده دار
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(3, _AC_AccountTree_ID3)     'صندوق قابل پرداخت بابت تامین وجه یک چک
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(4, _AC_AccountTree_ID3TR_Person)  'دریافتی از مشتری
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(4, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(5, _AC_AccountTree_ID5)     'وجوه دریافتی از مشتری ( بابت چک نقدی)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(6, _AC_AccountTree_ID3)     'صندوق پرداخت کننده بابت تامین وجه یک چک
                    End Select
                Case 3 'دریافت از مشتری (خاص)


                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID_MainCoffer)
                    Dim _AC_AccountTree_ID4 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_Trader_ID)

                    Dim _AC_AccountTree_ID8 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)

                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim GN_Person As New GN_Person

                    Dtbl = GN_Person.Select_By_RowID(GN_Person_Trader_ID)
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If
                    Select Case TR_Fix_ChequeType_ID
                        Case 1 'چک حواله مشتری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID4)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID3)
                        Case 2 'چک وعده فروش
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID9)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID8)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(3, _AC_AccountTree_ID3)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(4, _AC_AccountTree_ID4)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(4, AC_AccountFloat_ID_GN_Person_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(5, _AC_AccountTree_ID4)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(5, AC_AccountFloat_ID_GN_Person_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(6, _AC_AccountTree_ID3)
                    End Select
                Case 4 'برگشت خاص


                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID_MainCoffer)
                    ' This action uses kind 4 with the detail row's person, while the kind 3
                    ' account below uses the header's person.
                    Dim _AC_AccountTree_ID4_Trader As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_ID)

                    Dim _AC_AccountTree_ID8 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                    Dim _AC_AccountTree_ID3_3TR_Person As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_Trader_ID)

                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim AC_AccountFloat_ID_Payer As Int64 = -1
                    Dim GN_Person As New GN_Person

                    ' The variable named AC_AccountFloat_ID_GN_Person_Trader is filled from the
                    ' detail row's person, and AC_AccountFloat_ID_Payer from the header's person.
                    ' Rows pair each float account with the account tree of the same person.
                    Dtbl = GN_Person.Select_By_RowID(GN_Person_ID)
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If
                    ' The same GN_Person object is queried twice. Dtbl is replaced so the second
                    ' read does not see the first result.
                    Dtbl = Nothing
                    Dtbl = GN_Person.Select_By_RowID(GN_Person_Trader_ID)
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_Payer = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If

                    Select Case TR_Fix_ChequeType_ID
                        Case 1  ', "چک"
                            'دریافتنی از مشتری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID4_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader)
                            'صندوق پرداخت کننده
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID3)
                        Case 2  ', "وعده"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID9)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_Payer)
                            'ضمانت نامه چک وعده دار
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID8)
                            'صندوق پرداخت کننده
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(3, _AC_AccountTree_ID3)
                            'دریافتی از مشتری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(4, _AC_AccountTree_ID3_3TR_Person)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(4, AC_AccountFloat_ID_Payer)
                            'دریافتنی از مشتری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(5, _AC_AccountTree_ID4_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(5, AC_AccountFloat_ID_GN_Person_Trader)
                            'صندوق پرداخت کننده
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(6, _AC_AccountTree_ID3)
                    End Select
                Case 5 'ضمانتی، بدون انتقال چک --> به صندوق دار 
                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID_MainCoffer)
                    ' Kind 7 resolves the account of the detail row's bank account. It replaces
                    ' the person account used in the branches above.
                    Dim _AC_AccountTree_ID7 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(7, TR_BankAccount_ID)
                    Dim _AC_AccountTree_ID8 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                    Dim _AC_AccountTree_ID3_5TR_Person As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_Trader_ID)

                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim GN_Person As New GN_Person

                    Dtbl = GN_Person.Select_By_RowID(GN_Person_Trader_ID)
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If


                    Select Case TR_Fix_ChequeType_ID
                        Case 1  ', "چک"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID7)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID3)
                        Case 2  ', "وعده"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID9)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID8)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(3, _AC_AccountTree_ID3)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(4, _AC_AccountTree_ID3_5TR_Person)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(4, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(5, _AC_AccountTree_ID7)
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(6, _AC_AccountTree_ID3)

                    End Select
                Case 6 'پرداخت نقدی خاص


                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID_MainCoffer)
                    ' Only cheque type 1 writes rows for this action: the main coffer on row 1,
                    ' and the detail person's account and float account on row 2.
                    Dim _AC_AccountTree_ID4_Trader As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_ID)

                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim GN_Person As New GN_Person

                    Dtbl = GN_Person.Select_By_RowID(GN_Person_ID)       'Trader
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If

                    Select Case TR_Fix_ChequeType_ID
                        Case 1  ', "چک"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID3)

                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID4_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری

                        Case 2  ', "وعده"


                    End Select

                Case 8 'پرداخت نقدی عادی
                    ' Despite the local names, the first value holds the bank account's kind-7
                    ' account and the second holds the header person's kind-4 account.
                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(7, TR_BankAccount_ID)
                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_Trader_ID)
                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim GN_Person As New GN_Person

                    Dtbl = GN_Person.Select_By_RowID(GN_Person_Trader_ID)       'Trader
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If
                    Select Case TR_Fix_ChequeType_ID
                        Case 1  ', "چک"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID3)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری

                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID9)

                        Case 2  ', "وعده"


                    End Select
                Case 7 'پرداخت به بانک جهت اشتراک وجوه


                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(7, TR_BankAccount_ID)
                    ' Both values come from the same bank account, resolved through kinds 1 and 7.
                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(1, TR_BankAccount_ID)

                    Select Case TR_Fix_ChequeType_ID
                        Case 1  ', "چک"

                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID3)

                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID9)

                        Case 2  ', "وعده"

                    End Select
                Case 9 'پرداخت خاص بابت جبران کسری


                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID_MainCoffer)
                    ' Kind 4 is applied to the header's person here, unlike action 4, which
                    ' applies it to the detail row's person.
                    Dim _AC_AccountTree_ID4_Trader As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_Trader_ID)

                    Dim _AC_AccountTree_ID8 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)

                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim GN_Person As New GN_Person

                    Dtbl = GN_Person.Select_By_RowID(GN_Person_Trader_ID)       'Trader
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If

                    Select Case TR_Fix_ChequeType_ID
                        Case 1  ', "چک"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID4_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری

                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID3)

                        Case 2  ', "وعده"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID9)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID8)

                    End Select
                Case 10 'برگشت نقدی خاص
                    Dim _AC_AccountTree_ID3 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID_MainCoffer)
                    Dim _AC_AccountTree_ID4_Trader As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_Trader_ID)

                    Dim _AC_AccountTree_ID8 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim _AC_AccountTree_ID9 As Int64 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)

                    Dim AC_AccountFloat_ID_GN_Person_Trader As Int64 = -1
                    Dim GN_Person As New GN_Person

                    Dtbl = GN_Person.Select_By_RowID(GN_Person_Trader_ID)       'Trader
                    If Dtbl.Rows.Count > 0 Then
                        AC_AccountFloat_ID_GN_Person_Trader = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dtbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
                    End If

                    Select Case TR_Fix_ChequeType_ID
                        Case 1  ', "چک"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID4_Trader)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری

                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID3)

                        Case 2  ', "وعده"
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _AC_AccountTree_ID9)
                            AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID_GN_Person_Trader) ' فاکتور ك سند حسابداری
                            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _AC_AccountTree_ID8)

                    End Select

            End Select
            ' Reached only if no exception occurred. A branch that matched nothing still counts as
            ' success.
            Res = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        ' Shows the stored exception message only on failure. Success gives no message, and the
        ' control's grid shows the changes.
        If Not Res Then Err_.MsgErr()
    End Sub
#Region "UserSettings"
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
#End Region
    Private Sub SetUserAccess()
    End Sub

End Class
