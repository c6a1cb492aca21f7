' Adds, edits or shows one received cheque: its type, guaranty types, payer, coffer, amount, two
' dates and bank details. On load the form sets up the lookup filters and fills the type combo. In
' Edit and Show it reads the stored header through SHOW_INFO_ and decides whether the
' accounting-document panel AC_ucAutoDoc1 stays visible. A save runs SaveData, which checks
' access, calls Validating_, then runs INSERT_ or UPDATE_ inside one SqlTransaction and refreshes
' the calling form or the workflow cartable. The caller must set the public fields (FormMode_,
' RowID_, the TR_RecPayH pair and the workflow pair) before the form loads, because load,
' validation and save all read them.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.FarsiDate
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar

''' <summary>
''' Entry form for a received cheque, driven by the caller-set mode fields below; the same instance
''' serves Add, Edit and Show.
''' </summary>
Public Class TR_FrmNewChequeRecH

#Region "Declare variables"
    ''' <summary>
    ''' Selects the Add, Edit or Show branches in load, the lookup filters, validation and save; it
    ''' must be set before the form is shown.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Nothing
    ''' <summary>
    ''' Header row of the cheque in Edit and Show, also used as the auto-document key and to
    ''' reselect the row in the caller's grid. It stays -1 in Add, because INSERT_ keeps the new ID
    ''' in a local variable only.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Form that opened this one; after a save it is refreshed only if it is a
    ''' TR_FrmSelectChequeRecH or a TR_FrmNewRecPayH.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Receive/pay header the cheque belongs to. INSERT_ passes it to the detail row even outside
    ''' TR_RecPayH_Mode, where it is still -1.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    ''' <summary>
    ''' When True the cheque is entered under TR_RecPayH_ID_. For a Receive-type header the coffer
    ''' and person are locked to that header, a TR_RecPayD link row is written, and the auto
    ''' document is built for the whole header.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False

    ''' <summary>
    ''' When True the form is serving a workflow step; Save-and-New is disabled and the step row is
    ''' updated inside the save transaction.
    ''' </summary>
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Parameters of the workflow step; only read when WorkflowMode is True, and then it must not
    ''' be Nothing.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing
#End Region

#Region "Button Events"
    ''' <summary>
    ''' Closing raises FormClosing, which calls SaveSettings.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        MyClass.Close()
    End Sub
    ''' <summary>
    ''' Saves and keeps the form open; SaveData then clears the entry fields for the next cheque.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    ''' <summary>
    ''' Saves and closes; the caller refresh in SaveData still runs after Close returns.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts go through PerformClick, so they follow the same path as clicking the
    ''' buttons: Esc exits, F2 saves and starts a new entry, F3 saves and closes.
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts as Tab in the listed text boxes; Handled and SuppressKeyPress keep the key itself
    ''' out of the box, then SendKeys moves focus to the next control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtBankName.KeyDown, txtSerial.KeyDown, txtBankAccountNo.KeyDown, txtShobeName.KeyDown, txtRowDesc.KeyDown, txtBabat.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Keeps the auto-document grid amounts in step with the cheque amount, but only in Edit with
    ''' the panel visible. Rows with AutoDoc_Recognition 1 get the amount in BedTot and 0 in BesTot,
    ''' and rows with 2 get the reverse. Any other value, including a null read as -1, is left as
    ''' is. Example: an amount of 2,000,000 gives row 1 BedTot 2,000,000 and BesTot 0, and row 2
    ''' BedTot 0 and BesTot 2,000,000.
    ''' </summary>
    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged
        Try
            If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit Then
                For I As Integer = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    If GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = 1 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BedTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BesTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                    End If

                    If GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = 2 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BedTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BesTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Any change to serial, bank, branch or account number rebuilds the RowDesc text of every
    ''' auto-document row through Change_RowDesc_Articles.
    ''' </summary>
    Private Sub txtBankName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtBankName.TextChanged, txtSerial.TextChanged, txtBankAccountNo.TextChanged, txtShobeName.TextChanged
        Change_RowDesc_Articles()
    End Sub

    ''' <summary>
    ''' Ignored in Show mode. None disables both guaranty lookups and resets their IDs to -1, so a
    ''' plain cheque is saved with -1 guaranty IDs. Collateral re-enables both lookups. This event
    ''' also fires when Fill_Combo binds the data and when SHOW_INFO_ sets the value.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedValueChanged
        If FormMode_ = Enums.FrmNewEditModes.Edit Or FormMode_ = Enums.FrmNewEditModes.Add Then
            Select Case cboTR_Fix_ChequeType.SelectedValue
                Case Enums.TR_Fix_ChequeType.None
                    ucfTR_GuarantyType.ButtonEnabled = False
                    ucfTR_GuarantyTypeObverse.ButtonEnabled = False
                    lblucfTR_GuarantyType.Enabled = False
                    lblucfTR_GuarantyTypeObverse.Enabled = False
                    ucfTR_GuarantyType.ID = -1
                    ucfTR_GuarantyTypeObverse.ID = -1
                Case Enums.TR_Fix_ChequeType.Collateral
                    ucfTR_GuarantyType.ButtonEnabled = True
                    ucfTR_GuarantyTypeObverse.ButtonEnabled = True
                    lblucfTR_GuarantyType.Enabled = True
                    lblucfTR_GuarantyTypeObverse.Enabled = True
            End Select

            ' The description prefix depends on the cheque type, so it is rebuilt here too.
            Change_RowDesc_Articles()
        End If
    End Sub

    ''' <summary>
    ''' The panel's button fills its account trees from the current selections; see
    ''' PreferAccountTreesBySystem.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        PreferAccountTreesBySystem()
    End Sub
#End Region

#Region "Sub Programs"

    ''' <summary>
    ''' Save pipeline: an access check in Add, then validation, then the transactional insert or
    ''' update, then clearing or closing, then refreshing the caller and the workflow cartable. A
    ''' failed insert or update shows the stored error and stops before any clearing or refresh.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' The permission check with its fixed code applies only to Add; Edit is gated by CanEdit
        ' inside Validating_.
        If FormMode_ = Enums.FrmNewEditModes.Add Then _
            If Not Functions.IsAccess(11009, True) Then Exit Sub

        If Not Validating_() Then Exit Sub

        ' Clears earlier error text so MsgErr shows only what INSERT_ or UPDATE_ stores during
        ' this save.
        PublicVariables.Err_.ClearErr()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                If INSERT_() Then
                Else
                    PublicVariables.Err_.MsgErr() : Exit Sub
                End If
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() Then
                Else
                    PublicVariables.Err_.MsgErr() : Exit Sub
                End If
        End Select

        ' Clearing or closing comes before the caller refresh; the rest of this method still runs
        ' after Close.
        If IsCloseAfterSave_ Then
            MyClass.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) Then
            ' The select list is refilled, and in Edit the edited cheque is reselected by its
            ' header RowID_. In Add RowID_ is -1, so no row is searched.
            If TypeOf CalledForm_ Is TR_FrmSelectChequeRecH Then
                Dim Frm As TR_FrmSelectChequeRecH = CalledForm_
                If Frm.Visible Then
                    Frm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        Frm.GridEX1.Find(Frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If

            ' The receive/pay form's grid is keyed by detail rows, so the cheque is found there
            ' through the detail row ID that Get_Min_RowID returns for this header, the same row
            ' UPDATE_ edits.
            If TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
                Dim Frm As TR_FrmNewRecPayH = CalledForm_
                If Frm.Visible Then
                    Frm.Fill_Grid()
                    Dim RecordRowID As Long
                    Dim TR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                    RecordRowID = TR_ChequeRecD.Get_Min_RowID(RowID_)
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        Frm.GridEX1.Find(Frm.GridEX1.CurrentTable.Columns("RecordRowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RecordRowID, -1, 1)
                    End If
                End If
            End If
        End If


        ' In a workflow the cartable is refilled and the step just handled is reselected by its
        ' WF_ProcessStep_ID.
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False at the first failed rule, after showing its message and usually focusing the
    ''' control. The order is: text cleanup, insert or edit permission, required lookups and text,
    ''' dates and amount, edit locks, auto-document checks, then consistency with the receive/pay
    ''' header.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim ChequeRecH_ As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
        Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        Dim TR_ChequeRecD_ As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
        Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()

        ' The cleaned text is written back to the controls, so this step also raises TextChanged
        ' and rebuilds the auto-document descriptions before anything is saved.
        txtBankName.Text = GetRemoveExtraBlank(txtBankName.Text.Trim())
        txtShobeName.Text = GetRemoveExtraBlank(txtShobeName.Text.Trim())
        txtBankAccountNo.Text = GetRemoveExtraBlank(txtBankAccountNo.Text.Trim())
        txtSerial.Text = GetRemoveExtraBlank(txtSerial.Text.Trim())
        txtBabat.Text = GetRemoveExtraBlank(txtBabat.Text.Trim())
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        ' A second pass through GetFarsi runs on the already trimmed text, so the stored values
        ' match what the user sees after validation.
        txtBankName.Text = GetFarsi(txtBankName.Text.Trim())
        txtShobeName.Text = GetFarsi(txtShobeName.Text.Trim())
        txtBankAccountNo.Text = GetFarsi(txtBankAccountNo.Text.Trim())
        txtSerial.Text = GetFarsi(txtSerial.Text.Trim())
        txtBabat.Text = GetFarsi(txtBabat.Text.Trim())
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text.Trim())

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                If Not General.GN_Validation.CanInsert(True) Then Return False
            Case Enums.FrmNewEditModes.Edit
                If Not General.GN_Validation.CanEdit(True) Then Return False
        End Select

        ' A Collateral cheque needs both guaranty lookups; a None cheque skips them because their
        ' IDs were reset to -1.
        If cboTR_Fix_ChequeType.SelectedValue = Enums.TR_Fix_ChequeType.Collateral Then
            If ucfTR_GuarantyType.ReturnId = -1 Then
                Msg.Err("نوع تضمین را انتخاب کنید", "خطا") : ucfTR_GuarantyType.Focus() : Return False
            End If
            If ucfTR_GuarantyTypeObverse.ReturnId = -1 Then
                Msg.Err("نوع طرف تضمین را انتخاب کنید", "خطا") : ucfTR_GuarantyTypeObverse.Focus() : Return False
            End If
        End If
        If ucfTR_Coffer.ReturnId = -1 Then
            Msg.Err("صندوق را انتخاب کنید", "خطا") : ucfTR_Coffer.Focus() : Return False
        End If
        If ucfGN_Person.ReturnId = -1 Then
            Msg.Err("پرداخت کننده را انتخاب کنید", "خطا") : ucfGN_Person.Focus() : Return False
        End If

        If txtBankName.Text.Trim = "" Then
            Msg.Err("نام بانک را وارد کنید", "خطا") : txtBankName.Focus() : Return False
        End If
        If txtShobeName.Text.Trim = "" Then
            Msg.Err("نام شعبه را وارد کنید", "خطا") : txtShobeName.Focus() : Return False
        End If
        If txtBankAccountNo.Text.Trim = "" Then
            Msg.Err("شماره حساب را وارد کنید", "خطا") : txtBankAccountNo.Focus() : Return False
        End If
        If txtSerial.Text.Trim = "" Then
            Msg.Err("شماره چک را وارد کنید", "خطا") : txtSerial.Focus() : Return False
        End If

        ' The Test_Date result is used as the error text. FDate1 is always checked, while FDate2
        ' is checked only for None-type cheques.
        If FarsiDate.Test_Date(ucFDate1.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate1.Value), "خطا") : ucFDate1.Focus() : Return False
        End If
        If cboTR_Fix_ChequeType.SelectedValue = Enums.TR_Fix_ChequeType.None Then
            If FarsiDate.Test_Date(ucFDate2.Value) <> "" Then
                Msg.Err(FarsiDate.Test_Date(ucFDate2.Value), "خطا") : ucFDate2.Focus() : Return False
            End If
        End If
        ' Rejects zero and negative amounts.
        If ucTot.Value <= 0 Then
            Msg.Err("مبلغ چک صحیح نمی باشد", "خطا") : ucTot.Focus() : Return False
        End If
        ' INSERT_ writes a single detail row per cheque, so more than one detail row means later
        ' actions were recorded on it, and the edit is refused.
        If FormMode_ = Enums.FrmNewEditModes.Edit Then
            If TR_ChequeRecD_.Get_Count_RowID(RowID_) > 1 Then
                Msg.Err("بر روی این چک عملیات صورت پذیرفته است، امکان ویرایش وجود ندارد", "خطا") : Return False
            End If
        End If
        ' With the panel shown and manual auto-documents (setting off), the panel must pass its
        ' own checks before UPDATE_ saves it.
        If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit And Not IsAC_AutoDoc_TR Then
            If Not AC_ucAutoDoc1.IsValid_DocData Then Return False
        End If
        ' The panel was hidden at load because no accounting document existed then. If one exists
        ' now, the hidden panel could not carry the edit, so the user must reopen the cheque to
        ' get the panel.
        If Not AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit And Not IsAC_AutoDoc_TR Then
            Dim AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ID As Long = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_RecCheque, RowID_)

            If AC_DocH_ID <> -1 Then
                Msg.Err("در حین ویرایش برای چک انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" & vbCrLf & _
                        "جهت ویرایش این چک مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If
        End If

        ' Under a receive/pay header of Receive type, coffer and person must equal the header's
        ' TR_Coffer_ID_From and GN_Person_ID_To. Load already locks them; this rechecks at save.
        ' If the header row is missing, the type stays -1 and nothing is checked.
        If TR_RecPayH_Mode Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim DT As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim GN_Person_ID_To As Long = -1
            If DT.Rows.Count > 0 Then
                TR_Coffer_ID_From = CLng(GetNumericValue(DT.Rows(0)("TR_Coffer_ID_From"), -1))
                TR_Fix_RecPayHType_ID = CInt(GetNumericValue(DT.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                GN_Person_ID_To = CLng(GetNumericValue(DT.Rows(0)("GN_Person_ID_To"), -1))
            End If

            Select Case TR_Fix_RecPayHType_ID
                Case Enums.TR_Fix_RecPayHType.Receive
                    If ucfTR_Coffer.ReturnId <> TR_Coffer_ID_From Then
                        Msg.Err("صندوق انتخاب شده با صندوق مربوط به رسید دریافت متفاوت می باشد" & vbCrLf & _
                                "امکان ادامه عملیات وجود ندارد", "خطا") : Return False
                    End If
                    If ucfGN_Person.ReturnId <> GN_Person_ID_To Then
                        Msg.Err("پرداخت کننده انتخاب شده با پرداخت کننده مربوط به رسید دریافت متفاوت می باشد" & vbCrLf & _
                                "امکان ادامه عملیات وجود ندارد", "خطا") : Return False
                    End If
            End Select
        End If

        ' A cheque that belongs to a receive/pay header can be edited only from that header's
        ' form, where TR_RecPayH_Mode is True.
        If FormMode_ = Enums.FrmNewEditModes.Edit And Not TR_RecPayH_Mode Then
            Dim TR_RecPayH_ID_2 As Long = ChequeRecH_.Get_TR_RecPayH(RowID_)

            If TR_RecPayH_ID_2 <> -1 Then
                Msg.Err("این چک از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                        "امکان ویرایش از این قسمت وجود ندارد", "خطا") : Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Writes everything in one transaction: the header, its first detail row with the Receive
    ''' action, an optional receive/pay link, an optional workflow step update and an optional auto
    ''' document. Done_ becomes True only after Commit, so any Exit Function or exception returns
    ''' False. Closing the connection in Finally ends any uncommitted transaction, which SqlClient
    ''' rolls back.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Done_ As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction()

            ' A fresh GUID is stored with the header so its generated RowID can be read back by
            ' Get_RowID_By_UniqueIdentifier.
            Dim UniqueIdentifier As String = Functions.Get_UniqueIdentifier.ToString
            Dim TR_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH(Tr, Cn)
            Dim TR_Fix_ChequeRecAction_ID As Enums.TR_Fix_ChequeRecAction = Enums.TR_Fix_ChequeRecAction.Receive
            If Not TR_ChequeRecH.Insert_(CInt(cboTR_Fix_ChequeType.SelectedValue), ucfTR_GuarantyType.ReturnId, ucfTR_GuarantyTypeObverse.ReturnId, ucfGN_Person.ReturnId, _
                                         ucfTR_Coffer.ReturnId, TR_Fix_ChequeRecAction_ID, _
                                        ucTot.Value, txtBabat.Text, ucFDate1.Value, ucFDate2.Value, txtBankName.Text, txtShobeName.Text, txtBankAccountNo.Text, txtSerial.Text, txtRowDesc.Text, UniqueIdentifier) Then Exit Function

            ' The header ID read back here is used for the detail row, the workflow step and the
            ' auto document.
            Dim TR_ChequeRecH_ID As Long = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecH", UniqueIdentifier)
            ' A second GUID, passed as the detail row's code, serves the same read-back role for
            ' TR_ChequeRecD.
            Dim GuarantyCode As String = Functions.Get_UniqueIdentifier.ToString
            Dim TR_Coffer_Desc As String = "دریافت چک"
            Dim TR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD(Tr, Cn)
            ' The detail row gets the same type and guaranty IDs and FDate1; TR_RecPayH_ID_ is -1
            ' unless the form runs under a receive/pay header.
            If Not TR_ChequeRecD.Insert_(TR_ChequeRecH_ID, CInt(cboTR_Fix_ChequeType.SelectedValue), ucfTR_GuarantyType.ReturnId, ucfTR_GuarantyTypeObverse.ReturnId, _
                                         TR_Fix_ChequeRecAction_ID, ucFDate1.Value, -1, -1, -1, TR_Coffer_Desc, _
                                         TR_RecPayH_ID_, GuarantyCode) Then Exit Function
            Dim TR_ChequeRecD_ID As Long = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", GuarantyCode)

            ' Links the new detail row to the receive/pay header as a cheque-type detail.
            If TR_RecPayH_Mode Then
                Dim UniqueIdentifier1 As String = Functions.Get_UniqueIdentifier.ToString
                Dim TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD(Tr, Cn)
                If Not TR_RecPayD.Insert_(Enums.TR_Fix_RecPayDType.ChequeRec, TR_RecPayH_ID_, TR_ChequeRecD_ID, "", UniqueIdentifier1) Then Exit Function
            End If

            ' A workflow step may own only one record. If its RecordRowID is already set, the text
            ' stored in ErrDesc is what SaveData shows. Otherwise the step is pointed at the new
            ' header and marked InsertData.
            If WorkflowMode Then
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                Dim dt As DataTable = WF_ProcessStep_.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dt.Rows.Count > 0 Then
                    Dim RecordRowID As Long = GetNumericValue(dt.Rows(0)("RecordRowID"), -1)
                    If RecordRowID <> -1 Then
                        PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & _
                            "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Return False
                    End If
                End If

                If Not WF_ProcessStep_.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, TR_ChequeRecH_ID) Then Return False
                If Not WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.InsertData) Then Return False
            End If

            Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
            ' With automatic documents on, under a receive/pay header the document is rebuilt for
            ' the whole header with its date and kind; otherwise it is built for this cheque with
            ' FDate1 and the TR_RecCheque kind.
            If IsAC_AutoDoc_TR Then
                Dim AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)

                If TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim FDate_ As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)

                    If Not AC_AutoDoc.Create_AutoDoc(TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_ID, Enums.GN_Fix_Systems.Treasury) Then Exit Function
                Else
                    If Not AC_AutoDoc.Create_AutoDoc(TR_ChequeRecH_ID, ucFDate1.Value, Enums.AC_Fix_AutoDoc.TR_RecCheque, Enums.GN_Fix_Systems.Treasury) Then Exit Function
                End If
            End If
            Tr.Commit()
            Done_ = True
        Catch Exp_ As Exception
            ' Stores the message for SaveData, which shows it through MsgErr.
            PublicVariables.Err_.ErrDesc = Exp_.Message
        Finally
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing
        End Try

        Return Done_
    End Function
    ''' <summary>
    ''' Same transaction pattern as INSERT_: it updates the header and the date of its first detail
    ''' row, sets the workflow result, then either regenerates the auto document or saves the
    ''' panel's manual edits on the same connection and transaction.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Done_ As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction()

            Dim TR_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH(Tr, Cn)
            Dim TR_Fix_ChequeRecAction_ID As Enums.TR_Fix_ChequeRecAction = Enums.TR_Fix_ChequeRecAction.Receive
            If Not TR_ChequeRecH.Update_(RowID_, CInt(cboTR_Fix_ChequeType.SelectedValue), ucfTR_GuarantyType.ReturnId, ucfTR_GuarantyTypeObverse.ReturnId, ucfGN_Person.ReturnId, _
                                         ucfTR_Coffer.ReturnId, TR_Fix_ChequeRecAction_ID, _
                                        ucTot.Value, txtBabat.Text, ucFDate1.Value, ucFDate2.Value, txtBankName.Text, txtShobeName.Text, txtBankAccountNo.Text, txtSerial.Text, txtRowDesc.Text) Then Exit Function

            Dim TR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD(Tr, Cn)
            ' Only the first detail row, the one INSERT_ created, follows a change of FDate1;
            ' Validating_ has already refused edits when more detail rows exist.
            Dim RecordRowID_ As Long = TR_ChequeRecD.Get_Min_RowID(RowID_)
            If Not TR_ChequeRecD.Update_(RecordRowID_, ucFDate1.Value) Then Exit Function

            If WorkflowMode Then
                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                Dim WF_Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.UpdateData
                ' Confirm records the step result as InsertData; ReturnBack and any other function
                ' type keep UpdateData.
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.Confirm
                        WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.InsertData
                    Case Enums.WF_Fix_FunctionType.ReturnBack
                        WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.UpdateData
                End Select
                If Not WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_ID) Then Exit Function
            End If


            Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
            If IsAC_AutoDoc_TR Then
                Dim AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)

                If TR_RecPayH_Mode Then
                    Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim FDate_ As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)

                    If Not AC_AutoDoc.Create_AutoDoc(TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_ID, Enums.GN_Fix_Systems.Treasury) Then Exit Function
                Else
                    If Not AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate1.Value, Enums.AC_Fix_AutoDoc.TR_RecCheque, Enums.GN_Fix_Systems.Treasury) Then Exit Function
                End If
            Else
                ' With automatic documents off, the rows edited in the panel are written inside
                ' the same transaction as the cheque.
                If Not AC_ucAutoDoc1.Save_Data(Cn, Tr) Then Exit Function
            End If

            Tr.Commit()
            Done_ = True
        Catch Exp_ As Exception
            PublicVariables.Err_.ErrDesc = Exp_.Message
        Finally
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing
        End Try

        Return Done_
    End Function
    ''' <summary>
    ''' Copies the stored header into the controls; if no row is found the controls keep their
    ''' current values. Null IDs become -1, a null amount 0 and null text an empty string.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
        Dim AutoDocID As Long = -1
        Dim DT As New DataTable
        DT = ChequeRecH.Select_By_RowID(RowID_)
        If DT.Rows.Count > 0 Then
            ' The type is set before the guaranty IDs because its SelectedValueChanged handler
            ' resets those IDs to -1 for None; the reverse order would wipe the loaded values.
            cboTR_Fix_ChequeType.SelectedValue = GetNumericValue(DT.Rows(0)("TR_Fix_ChequeType_ID"), -1)
            ucfTR_GuarantyType.ID = CDbl(GetNumericValue(DT.Rows(0)("TR_GuarantyType_ID"), -1))
            ucfTR_GuarantyTypeObverse.ID = CDbl(GetNumericValue(DT.Rows(0)("TR_GuarantyTypeObverse_ID"), -1))
            txtRowDesc.Text = GetStringValue(DT.Rows(0)("RowDesc"), "")
            txtBabat.Text = GetStringValue(DT.Rows(0)("Babat"), "")
            ucTot.Value = GetNumericValue(DT.Rows(0)("Tot"), 0)
            ucfGN_Person.ID = CDbl(GetNumericValue(DT.Rows(0)("GN_Person_ID"), -1))
            ucfTR_Coffer.ID = CDbl(GetNumericValue(DT.Rows(0)("TR_Coffer_ID"), -1))
            ucFDate1.Value = GetStringValue(DT.Rows(0)("FDate1"), "")
            ucFDate2.Value = GetStringValue(DT.Rows(0)("FDate2"), "")
            txtBankName.Text = GetStringValue(DT.Rows(0)("BankName"), "")
            txtShobeName.Text = GetStringValue(DT.Rows(0)("ShobeName"), "")
            txtBankAccountNo.Text = GetStringValue(DT.Rows(0)("BankAccountNo"), "")
            txtSerial.Text = GetStringValue(DT.Rows(0)("Serial"), "")
        End If

        DT = Nothing
        ChequeRecH = Nothing
    End Sub
    ''' <summary>
    ''' Load sequence: field limits, combo and lookup setup, the receive/pay binding, the per-mode
    ''' layout, then MinimumSize, access and settings. In Add and Edit the lookup filters read
    ''' FormMode_ and RowID_, so those must be set first.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtBabat.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtBankName.MaxLength = 100
        txtShobeName.MaxLength = 100
        txtSerial.MaxLength = 100
        txtBankAccountNo.MaxLength = 100

        Fill_Combo()
        Set_ucf_Properties_ucfTR_GuarantyType()
        Set_ucf_Properties_ucfTR_GuarantyTypeObverse()
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfTR_Coffer()

        lblTR_RecPayH_Desc.Text = ""
        ' Under a receive/pay header, the label shows its number with a Receive or Pay caption.
        ' For a Receive-type header the coffer and person are taken from the header and their
        ' lookups are disabled.
        If TR_RecPayH_Mode Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim DT As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            Dim DocNo As String = ""
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim GN_Person_ID_To As Long = -1
            If DT.Rows.Count > 0 Then
                DocNo = GetStringValue(DT.Rows(0)("DocNo"), "")
                TR_Fix_RecPayType_ID = CInt(GetNumericValue(DT.Rows(0)("TR_Fix_RecPayType_ID"), -1))
                TR_Coffer_ID_From = CLng(GetNumericValue(DT.Rows(0)("TR_Coffer_ID_From"), -1))
                TR_Fix_RecPayHType_ID = CInt(GetNumericValue(DT.Rows(0)("TR_Fix_RecPayHType_ID"), -1))
                GN_Person_ID_To = CLng(GetNumericValue(DT.Rows(0)("GN_Person_ID_To"), -1))
            End If

            Select Case TR_Fix_RecPayType_ID
                Case Enums.TR_Fix_RecPayType.Receive
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره" & " " & DocNo
                Case Enums.TR_Fix_RecPayType.Pay
                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره" & " " & DocNo
            End Select

            Select Case TR_Fix_RecPayHType_ID
                Case Enums.TR_Fix_RecPayHType.Receive
                    ucfTR_Coffer.ID = TR_Coffer_ID_From
                    ucfTR_Coffer.Enabled = False
                    ucfGN_Person.ID = GN_Person_ID_To
                    ucfGN_Person.Enabled = False
            End Select
        End If

        Select Case FormMode_
            ' Add defaults FDate1 to the current Persian date and hides the auto-document panel,
            ' shrinking the form by the panel's height.
            Case Enums.FrmNewEditModes.Add
                Me.Text = "افزودن چک دریافتی"
                ucFDate1.Value = strFarsiDate
                AC_ucAutoDoc1.Visible = False
                Me.Height = Me.Height - AC_ucAutoDoc1.Height
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش چک دریافتی"
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()

                ' With manual documents the panel loads the cheque's existing document with
                ' editable account, float, expense-center and project columns and fixed
                ' description and amounts. If no document exists (AC_DocH_ID -1) it is hidden and
                ' the form shrinks.
                Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
                If Not IsAC_AutoDoc_TR Then
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.TR_RecCheque
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = True
                    AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = True
                    AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = True
                    AC_ucAutoDoc1.AllowEditAC_Project_ID = True
                    AC_ucAutoDoc1.AllowEditRowDesc = False
                    AC_ucAutoDoc1.AllowEditBedTot = False
                    AC_ucAutoDoc1.AllowEditBesTot = False
                    AC_ucAutoDoc1.AllowEditInGrid = True
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If
            ' Show makes every input read-only or disabled and tinted, then loads the data. With
            ' manual documents the panel shows the existing document, if any, with its prefer
            ' button hidden.
            Case Enums.FrmNewEditModes.Show
                Me.Text = "مشاهده چک دریافتی"

                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                ucfTR_Coffer.ButtonEnabled = False
                ucfGN_Person.ButtonEnabled = False
                ucfTR_GuarantyType.ButtonEnabled = False
                ucfTR_GuarantyTypeObverse.ButtonEnabled = False
                cboTR_Fix_ChequeType.Enabled = False
                ucFDate1.ButtonEnabled = False
                ucFDate2.ButtonEnabled = False

                txtBabat.ReadOnly = True
                ucTot.TabStop = False
                ucTot.txtMoneyTabStop = False
                ucTot.txtMoneyBackColor = SystemColors.Info
                ucTot.txtMoneyReadOnly = True
                txtBabat.BackColor = SystemColors.Info
                txtBabat.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info
                txtBankName.ReadOnly = True
                txtBankName.TabStop = False
                txtBankName.BackColor = SystemColors.Info
                txtShobeName.ReadOnly = True
                txtShobeName.TabStop = False
                txtShobeName.BackColor = SystemColors.Info
                txtBankAccountNo.ReadOnly = True
                txtBankAccountNo.TabStop = False
                txtBankAccountNo.BackColor = SystemColors.Info
                txtSerial.ReadOnly = True
                txtSerial.TabStop = False
                txtSerial.BackColor = SystemColors.Info

                SHOW_INFO_()

                Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
                If Not IsAC_AutoDoc_TR Then
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.TR_RecCheque
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - AC_ucAutoDoc1.Height
                    End If
                    AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If
        End Select
        ' Taken after the height adjustments, so the user cannot resize below the layout chosen
        ' for the current mode.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()

        If WorkflowMode Then
            Set_WorkflowMode()
        End If
    End Sub

    ''' <summary>
    ''' Limits the person lookup to the current company. Add also requires IsActive=1. Edit allows
    ''' active people plus the cheque's stored person, so a person later made inactive still shows.
    ''' Example: company 5 and stored person 42 give (GN_Company_ID = 5) AND ((IsActive=1) OR (RowID
    ''' = 42)). Show keeps only the company filter.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause & "AND (IsActive=1)" & vbCrLf
                Case Enums.FrmNewEditModes.Edit
                    Dim GN_Person_ID As Long = -1

                    Dim ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                    Dim DT As DataTable = ChequeRecH.Select_By_RowID(RowID_)
                    If DT.Rows.Count > 0 Then
                        GN_Person_ID = CLng(GetNumericValue(DT.Rows(0)("GN_Person_ID"), -1))
                    End If

                    WhereClause = WhereClause & "AND ((IsActive=1) OR (RowID = " & GN_Person_ID & "))" & vbCrLf
            End Select

            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Same filter pattern as the person lookup, applied to coffers and the cheque's stored
    ''' TR_Coffer_ID.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_Coffer()
        With ucfTR_Coffer
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause & "AND (IsActive=1)" & vbCrLf
                Case Enums.FrmNewEditModes.Edit
                    Dim TR_Coffer_ID As Long = -1

                    Dim ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                    Dim DT As DataTable = ChequeRecH.Select_By_RowID(RowID_)
                    If DT.Rows.Count > 0 Then
                        TR_Coffer_ID = CLng(GetNumericValue(DT.Rows(0)("TR_Coffer_ID"), -1))
                    End If

                    WhereClause = WhereClause & "AND ((IsActive=1) OR (RowID = " & TR_Coffer_ID & "))" & vbCrLf
            End Select

            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for guaranty types, with an extra fixed category filter shared with the obverse
    ''' lookup.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_GuarantyType()
        With ucfTR_GuarantyType
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            WhereClause = WhereClause & "AND (TR_Fix_GuarantyTypeCategory_ID = 1) " & vbCrLf

            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause & "AND (IsActive=1)" & vbCrLf
                Case Enums.FrmNewEditModes.Edit
                    Dim TR_GuarantyType_ID As Long = -1
                    Dim ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                    Dim DT As DataTable = ChequeRecH.Select_By_RowID(RowID_)
                    If DT.Rows.Count > 0 Then
                        TR_GuarantyType_ID = CLng(GetNumericValue(DT.Rows(0)("TR_GuarantyType_ID"), -1))
                    End If
                    WhereClause = WhereClause & "AND ((IsActive=1) OR (RowID = " & TR_GuarantyType_ID & "))" & vbCrLf
            End Select

            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for the obverse guaranty type, using the stored TR_GuarantyTypeObverse_ID in
    ''' Edit.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_GuarantyTypeObverse()
        With ucfTR_GuarantyTypeObverse
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause = WhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            WhereClause = WhereClause & "AND (TR_Fix_GuarantyTypeCategory_ID = 1) " & vbCrLf

            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    WhereClause = WhereClause & "AND (IsActive=1)" & vbCrLf
                Case Enums.FrmNewEditModes.Edit
                    Dim TR_GuarantyTypeObverse_ID As Long = -1
                    Dim ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                    Dim DT As DataTable = ChequeRecH.Select_By_RowID(RowID_)
                    If DT.Rows.Count > 0 Then
                        TR_GuarantyTypeObverse_ID = CLng(GetNumericValue(DT.Rows(0)("TR_GuarantyTypeObverse_ID"), -1))
                    End If

                    WhereClause = WhereClause & "AND ((IsActive=1) OR (RowID = " & TR_GuarantyTypeObverse_ID & "))" & vbCrLf
            End Select

            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Binds every cheque type row, with RowID as the value compared against
    ''' Enums.TR_Fix_ChequeType and RowName as the text; setting DataSource raises
    ''' SelectedValueChanged.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim DT As DataTable

        Dim TR_Fix_ChequeType As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        DT = TR_Fix_ChequeType.Select_All("")
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = DT
        End With
    End Sub

    ''' <summary>
    ''' Resets only the per-cheque fields after Save-and-New. Type, guaranty types, coffer and
    ''' FDate1 are kept for the next entry, and so is the person under a receive/pay header, where
    ''' it is locked. Focus goes to the first field the user must fill.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtBabat.Text = ""
        txtRowDesc.Text = ""
        txtBankName.Text = ""
        txtBankAccountNo.Text = ""
        txtShobeName.Text = ""
        txtSerial.Text = ""
        ucFDate2.Value = ""
        ucTot.Value = 0
        If Not TR_RecPayH_Mode Then ucfGN_Person.ID = -1

        If Not TR_RecPayH_Mode Then
            ucfGN_Person.Focus()
        Else
            txtBankName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Active only in Edit with the panel visible. It builds a fixed prefix, adds an extra word for
    ''' Collateral, then another fixed word, then Serial, BankName, ShobeName and BankAccountNo
    ''' joined by single spaces, and writes that text into RowDesc of every grid row.
    ''' </summary>
    Private Sub Change_RowDesc_Articles()
        Try
            If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit Then
                Dim descT As String = "دریافت چک "

                If cboTR_Fix_ChequeType.SelectedValue = Enums.TR_Fix_ChequeType.Collateral Then
                    descT &= "تضمینی "
                End If

                descT &= "شماره "
                descT = descT & txtSerial.Text & " " & txtBankName.Text & " " & txtShobeName.Text & " " & txtBankAccountNo.Text
                For I As Integer = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                    AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("RowDesc").Value = descT
                    AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the account tree for the coffer, person and both guaranty types, each through a fixed
    ''' category code with the selected ID, plus the person's AC_AccountFloat_ID (-1 if the person
    ''' is not found). A None cheque puts the coffer tree on row 1 and the person tree on row 2. A
    ''' Collateral cheque puts the guaranty and obverse trees there. In both cases row 2 gets the
    ''' person's float. Other types change nothing.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        Dim Success_ As Boolean = False
        Try
            PublicVariables.Err_.ClearErr()

            Dim AC_AccountTree_ID As Long
            Dim AC_AccountTree_ID_Person As Long
            Dim AC_AccountTree_ID_Gouranty_Obverse As Long
            Dim AC_AccountTree_ID_Gouranty As Long
            Dim AC_AccountFloat_ID_Person As Long

            Dim cboTR_Fix_ChequeType_ID As Integer = cboTR_Fix_ChequeType.SelectedValue
            Dim TR_Coffer_ID As Long = ucfTR_Coffer.ReturnId
            Dim GN_Person_ID As Long = ucfGN_Person.ReturnId
            Dim TR_GuarantyType_ID As Long = ucfTR_GuarantyType.ReturnId
            Dim TR_GuarantyTypeObverse_ID As Long = ucfTR_GuarantyTypeObverse.ReturnId

            Dim AC_AccountTree_ForOtherParts As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts
            AC_AccountTree_ID = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(6, TR_Coffer_ID)
            AC_AccountTree_ID_Person = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_ID)
            AC_AccountTree_ID_Gouranty = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
            AC_AccountTree_ID_Gouranty_Obverse = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)

            AC_AccountFloat_ID_Person = -1
            Dim GN_Person As New ERP_DatabaseLayer.General.GN_Person
            Dim dtAcc As DataTable = GN_Person.Select_By_RowID(GN_Person_ID)
            If dtAcc.Rows.Count > 0 Then
                AC_AccountFloat_ID_Person = CLng(GetNumericValue(dtAcc.Rows(0)("AC_AccountFloat_ID"), -1))
            End If

            Select Case cboTR_Fix_ChequeType_ID

                Case Enums.TR_Fix_ChequeType.None

                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_Person)
                    AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_Person)

                Case Enums.TR_Fix_ChequeType.Collateral

                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_Gouranty)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_Gouranty_Obverse)
                    AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_Person)

            End Select

            Success_ = True
        Catch Exp_ As Exception
            PublicVariables.Err_.ErrDesc = Exp_.Message
        End Try

        ' Failures were stored in ErrDesc by the Catch, and are shown only here.
        If Not Success_ Then PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' A workflow step may hold one record, and INSERT_ refuses a second one, so Save-and-New is
    ''' turned off.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode Then
            btnSaveAndNew.Enabled = False
        End If
    End Sub

#Region "Load/Save Settings"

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


#End Region

#Region "Form Level Security Settings"

    Private Sub SetUserAccess()
    End Sub

#End Region
   
End Class
