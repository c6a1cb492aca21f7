' Edits or views one TR_SafteD row, chosen by RowID_. The form shows the row's date and
' description next to read-only data from its TR_SafteH header, its action type, its coffer and
' its person. During Load, SHOW_INFO_ fills the fields and the header and action IDs.
' FormLoadEvents then turns the action ID into the voucher kind and AutoDocID that AC_ucAutoDoc1
' and UPDATE_ both use. On save, the form validates, then writes the row and either regenerates or
' saves its accounting voucher in one transaction, depending on the Get_IsAC_AutoDoc_TR setting.
' After a successful save, a calling TR_FrmSelectSafteH is refilled and moved to the edited row.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_WinFormApp.General
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class TR_FrmEditSafteD

    ''' <summary>
    ''' Must be set before the form loads, because FormLoadEvents reads it then; View disables
    ''' saving and makes the description read-only.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.Edit
    ''' <summary>
    ''' Key of the TR_SafteD row being edited; it must be set before Load, since SHOW_INFO_ reads it
    ''' during Load.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' After a save, only a visible TR_FrmSelectSafteH is refreshed; a caller of any other type is
    ''' left untouched.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' Filled by SHOW_INFO_ from the detail row; if no row is found it stays -1, no case in
    ''' FormLoadEvents matches and no voucher kind is chosen.
    ''' </summary>
    Private TR_Fix_SafteAction_ID_ As Integer = -1
    Private _TR_SafteH_ID As Long = -1

    ''' <summary>
    ''' A caller may set TR_RecPayH_Mode to True with an ID so that UPDATE_ builds the voucher from
    ''' that receipt/payment header; otherwise UPDATE_ looks up a linked header itself and, if it
    ''' finds one, switches this mode on for the rest of the form's life.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    Public TR_RecPayH_Mode As Boolean = False

    ''' <summary>
    ''' Both are set in FormLoadEvents: actions 1 and 3 key the voucher by the header ID, actions 2
    ''' and 4 by the detail RowID_.
    ''' </summary>
    Private AC_Fix_AutoDoc_ID_ As AC_Fix_AutoDoc
    Private AutoDocID As Long = -1

#Region "Prepare Form"


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' PerformClick routes the shortcuts through the button handlers, so Escape closes the form and
    ''' F3 runs the same save-and-close path as the button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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
    ''' Enter is swallowed and turned into a Tab, so it moves to the next control instead of being
    ''' typed into the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc_D.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Relays the voucher control's request to fill in the system's preferred accounts.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        PreferAccountTreesBySystem()
    End Sub

#Region "Save"

    ''' <summary>
    ''' On a failed write the stored Err_ message is shown and the form stays open. On success the
    ''' form closes (or clears), and the selection grid is then refilled and its current row moved
    ''' to the one whose RowID column equals RowID_.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        If UPDATE_() = False Then
            Err_.MsgErr()
        Else
            If IsCloseAfterSave_ Then
                Me.Close()
            Else
                CLEAR_DATA_()
            End If

            If IsNothing(CalledForm_) = False AndAlso
                TypeOf (CalledForm_) Is TR_FrmSelectSafteH Then
                Dim Frm_ = DirectCast(CalledForm_, TR_FrmSelectSafteH)
                If Frm_.Visible = True Then
                    Frm_.Fill_Grid_2()
                    Frm_.GridEX2.Find(Frm_.GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The description is normalised first (trimmed, extra blanks collapsed, then passed through
    ''' GetFarsi), so the cleaned text stays in the box even when a later check fails. The checks
    ''' run in this order: edit permission, the date, then the voucher control's data.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim IsAC_AutoDoc_TR As Boolean
        Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()

        txtRowDesc_D.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc_D.Text.Trim)
        txtRowDesc_D.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc_D.Text)

        If General.GN_Validation.CanEdit(True) = False Then Return False

        ' Test_Date returns an empty string for a valid date; any other result is the error
        ' message, and it is shown as is.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        ' The voucher control's data is checked only when it is shown and the setting is off. With
        ' the setting on, UPDATE_ regenerates the voucher and ignores the control.
        If AC_ucAutoDoc1.Visible And IsAC_AutoDoc_TR = False Then
            If AC_ucAutoDoc1.IsValid_DocData = False Then Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns False on any failure. Exceptions are recorded in Err_ and every failure skips the Commit,
    ''' so the note row and the voucher are saved together or not at all. Closing the connection
    ''' with the transaction still open rolls it back.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        ' Becomes True only right after Commit, so any path that jumps to Ext_ or throws returns
        ' False.
        Dim flag As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Trn As SqlClient.SqlTransaction
        Try
            Cn.Open()
            ' The row update and the voucher work get Trn and Cn, so they commit or fail together.
            Trn = Cn.BeginTransaction

            ''''''''''''''''''''''''''''''''''''''''''''''
            Dim TR_SafteD_ As New ERP_DatabaseLayer.Treasury.TR_SafteD(Trn, Cn)
            ' The detail row is written first; if it fails, the GoTo skips the voucher step and
            ' the Commit.
            If TR_SafteD_.Update_(RowID_, txtRowDesc_D.Text, _
                                ucFDate.Value) = False Then GoTo Ext_

            ''''''''''''''''''''''''''''''''''''''''''''''
            Dim IsAC_AutoDoc_TR As Boolean
            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            ' The setting is read again here, and it decides between regenerating the voucher and
            ' saving the control's grid.
            IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
            ''''''''''''''''''''''''''''''''''''''''''''''
            If IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Trn, Cn)

                ' Without a caller-supplied header, Get_TR_RecPayH asks whether the row belongs to
                ' a receipt/payment header; -1 means it does not.
                If TR_RecPayH_Mode = False Then
                    TR_RecPayH_ID_ = TR_SafteD_.Get_TR_RecPayH(RowID_)
                    If TR_RecPayH_ID_ <> -1 Then TR_RecPayH_Mode = True
                End If

                If TR_RecPayH_Mode = True Then
                    ' This object is created without Trn and Cn, so the date and voucher kind are
                    ' read outside the transaction.
                    Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                    Dim FDate As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                    Dim AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)

                    ' The voucher is rebuilt for the whole receipt/payment header, using that
                    ' header's own date and kind rather than the form's date.
                    If AC_AutoDoc_.Create_AutoDoc( _
                        TR_RecPayH_ID_, FDate, AC_Fix_AutoDoc_ID, _
                        Enums.GN_Fix_Systems.Treasury) = False Then GoTo Ext_
                Else
                    ' The voucher is keyed by AutoDocID and dated with ucFDate.Value, so changing
                    ' the date on the form moves the voucher date too.
                    If AC_AutoDoc_.Create_AutoDoc( _
                        AutoDocID, ucFDate.Value, AC_Fix_AutoDoc_ID_, _
                        Enums.GN_Fix_Systems.Treasury) = False Then GoTo Ext_
                End If
            Else
                ' With the setting off, the control writes the accounts the user edited in its
                ' grid, inside the same transaction.
                If Me.AC_ucAutoDoc1.Save_Data(Cn, Trn) = False Then GoTo Ext_
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''
            Trn.Commit()
            flag = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
            'do nothing
        End Try
Ext_:
        ' Reached on success, after a GoTo on failure, and after a caught exception. Trn is
        ' still uncommitted in the last two cases.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        ' Ext_ is reached on success, after a GoTo on failure, and after a caught exception.
        Trn = Nothing
        Cn = Nothing

        Return flag
    End Function

#End Region

#Region "Show Info"

    ''' <summary>
    ''' Each lookup depends on the IDs read before it. A missing row leaves those IDs at -1, so the
    ''' later lookups find nothing. Any exception leaves the remaining fields blank, shows the
    ''' error and disables saving.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim dtTR_SafteD As DataTable
            Dim TR_SafteD_ As New ERP_DatabaseLayer.Treasury.TR_SafteD
            dtTR_SafteD = TR_SafteD_.Select_By_RowID(RowID_)
            If dtTR_SafteD.Rows.Count > 0 Then
                ' Only the first matching row is used; empty or null columns become "" or -1
                ' through the Validating helpers.
                ucFDate.Value = WelmeviaValidation.Validating.GetStringValue(dtTR_SafteD.Rows(0)("FDate"), "")
                txtRowDesc_D.Text = WelmeviaValidation.Validating.GetStringValue(dtTR_SafteD.Rows(0)("RowDesc"), "")

                ' These two IDs are kept in fields, because FormLoadEvents uses them right after
                ' this method returns to choose the voucher kind and key.
                _TR_SafteH_ID = WelmeviaValidation.Validating.GetNumericValue(dtTR_SafteD.Rows(0)("TR_SafteH_ID"), -1)
                TR_Fix_SafteAction_ID_ = WelmeviaValidation.Validating.GetNumericValue(dtTR_SafteD.Rows(0)("TR_Fix_SafteAction_ID"), -1)
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim dtTR_Fix_SafteAction As DataTable
            Dim TR_Fix_SafteAction_ As New ERP_DatabaseLayer.Treasury.TR_Fix_SafteAction
            ' The action name is looked up with the ID just read; if it is still -1, nothing is
            ' written to the box.
            dtTR_Fix_SafteAction = TR_Fix_SafteAction_.Select_By_RowID(TR_Fix_SafteAction_ID_)
            If dtTR_Fix_SafteAction.Rows.Count > 0 Then
                txtTR_Fix_SafteAction_N.Text = WelmeviaValidation.Validating.GetStringValue(dtTR_Fix_SafteAction.Rows(0)("RowName"), "")
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim dt As DataTable
            Dim TR_SafteH_ As New ERP_DatabaseLayer.Treasury.TR_SafteH
            Dim GN_Person_ID As Long = -1
            Dim TR_Coffer_ID As Long = -1
            dt = New DataTable
            dt = TR_SafteH_.Select_By_RowID(_TR_SafteH_ID)
            If dt.Rows.Count > 0 Then
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
                txtBabat.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("Babat"), "")
                txtSeri.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("Seri"), "")
                txtSerial.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("Serial"), "")

                ' The format adds thousands separators and drops decimals, e.g. 1234567 shows as
                ' 1,234,567 (the separator follows the current culture).
                txtPrice.Text = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("Price"), 0).ToString("#,##0")

                txtTot.Text = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("Tot"), 0).ToString("#,##0")
                ' The person and coffer IDs stay local and feed only the two name lookups below.
                GN_Person_ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("GN_Person_ID"), -1)
                TR_Coffer_ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Coffer_ID"), -1)
                txtFDate1.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate1"), "")
                txtFDate2.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate2"), "")
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            dt = Nothing
            Dim TR_Coffer_ As New ERP_DatabaseLayer.Treasury.TR_Coffer
            dt = TR_Coffer_.Select_By_RowID(TR_Coffer_ID)
            If dt.Rows.Count > 0 Then
                txtTR_Coffer_N.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            dt = Nothing
            Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person
            dt = GN_Person_.Select_By_RowID(GN_Person_ID)
            If dt.Rows.Count > 0 Then
                txtGN_Person_C.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowCode"), "")
                txtGN_Person_N.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            End If
            dt = Nothing

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            Err_.MsgErr()
            ' Saving is disabled, so a form that failed to load cannot write its blank or partly
            ' filled fields back.
            btnSaveAndClose.Enabled = False
        End Try
    End Sub

#End Region

#Region "Load"

    ''' <summary>
    ''' SHOW_INFO_ must run first, since the Select below reads the IDs it fills. Example: a row
    ''' with action 2 and RowID_ 57 gets the ObverseSafte ConstRec kind and AutoDocID 57, while
    ''' action 1 would use the header ID instead.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc_D.MaxLength = 500
        SHOW_INFO_()

        ' Any other action value leaves AutoDocID at -1 and the voucher kind unset.
        Select Case TR_Fix_SafteAction_ID_
            Case 1
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.TreasurySafte_ConstRec_CostRec 'چند قلم
                AutoDocID = _TR_SafteH_ID
            Case 2
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.TreasurySafte_ObverseSafte_ConstRec_CostRec 'ضمانت
                AutoDocID = RowID_
            Case 3
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.TreasurySafte_ConstPay_CostRec 'چند قلم
                AutoDocID = _TR_SafteH_ID
            Case 4
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.TreasurySafte_ObverseSafte_ConstPay_CostRec 'ضمانت
                AutoDocID = RowID_
        End Select

        Select Case FormMode_
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش عملیات سفته"

                Dim IsAC_AutoDoc_TR As Boolean
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                If IsAC_AutoDoc_TR = False Then
                    With AC_ucAutoDoc1
                        ' The kind and the ID must be set before UserControl_Load, which uses them
                        ' to load the existing voucher.
                        .AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                        .AutoDocID = AutoDocID

                        .AllowEditAC_AccountFloat_ID = True
                        .AllowEditAC_AccountTree_ID = True
                        .AllowEditAC_ExpenseCenter_ID = True
                        .AllowEditAC_Project_ID = True

                        .AllowEditRowDesc = True
                        ' Debit and credit totals are locked; the user may change only the
                        ' accounts, floats, expense centres, projects and row descriptions.
                        .AllowEditBedTot = False
                        .AllowEditBesTot = False

                        .AllowEditInGrid = True
                        .UserControl_Load()

                        ' If no voucher header exists, the control is hidden and the form shrinks
                        ' by its height so no empty gap remains.
                        If .AC_DocH_ID = -1 Then
                            .Visible = False
                            Me.Height = Me.Height - .Height
                        End If
                    End With
                Else
                    ' With the setting on, the voucher is regenerated on save, so the control is
                    ' hidden and the form shrinks.
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If

            Case FrmNewEditModes.View
                Me.Text = "مشاهده عملیات سفته"
                btnSaveAndClose.Enabled = False
                ' View mode blocks the date picker and the description, and a separate block below
                ' makes the voucher grid read-only.
                ucFDate.ButtonEnabled = False

                txtRowDesc_D.ReadOnly = True
                txtRowDesc_D.TabStop = False
                txtRowDesc_D.BackColor = System.Drawing.SystemColors.Info

                Dim IsAC_AutoDoc_TR As Boolean
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                If IsAC_AutoDoc_TR = False Then
                    With AC_ucAutoDoc1
                        .btnPreferAccountTreesBySystem_Visible = False
                        .AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                        .AutoDocID = AutoDocID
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

        ' Set after the height changes, so the user cannot resize the form smaller than its final
        ' layout.
        MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub


    Private Sub CLEAR_DATA_()
    End Sub

    ''' <summary>
    ''' Re-reads the detail row and its header from the database rather than from the form, then
    ''' takes the person's float account. It looks up accounts with Get_AC_AccountTree_ID(8,
    ''' guaranty type) and (9, obverse type) and writes them into voucher rows 1 and 2. Actions 1
    ''' and 4 put the first account in row 1 and the second account plus the float in row 2; actions
    ''' 2 and 3 swap the two rows.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        Dim flag As Boolean = False
        Try
            ' The error is cleared first, so the message at the end reflects only this run.
            Err_.ClearErr()

            ''''''''''''''''''''''''''''''''''''''''''''''
            Dim TR_SafteH_ID, TR_GuarantyType_ID, TR_GuarantyTypeObverse_ID As Long
            Dim TR_Fix_SafteAction_ID As Integer
            Dim GN_Person_ID_safte As Long
            TR_GuarantyType_ID = -1
            TR_GuarantyTypeObverse_ID = -1
            TR_Fix_SafteAction_ID = -1
            GN_Person_ID_safte = -1
            ''''''''''''''''''''''''''''''''''''''''''''''
            Dim dt, dt2, dt3 As DataTable
            Dim TR_SafteD_ As New ERP_DatabaseLayer.Treasury.TR_SafteD
            dt2 = TR_SafteD_.Select_By_RowID(RowID_)
            TR_SafteH_ID = -1
            If dt2.Rows.Count > 0 Then
                TR_SafteH_ID = WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("TR_SafteH_ID"), -1)
                TR_Fix_SafteAction_ID = WelmeviaValidation.Validating.GetNumericValue(dt2.Rows(0)("TR_Fix_SafteAction_ID"), -1)
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''
            Dim TR_SafteH_ As New ERP_DatabaseLayer.Treasury.TR_SafteH
            dt3 = TR_SafteH_.Select_By_RowID(TR_SafteH_ID)
            If dt3.Rows.Count > 0 Then
                TR_GuarantyType_ID = WelmeviaValidation.Validating.GetNumericValue(dt3.Rows(0)("TR_GuarantyType_ID"), -1)
                TR_GuarantyTypeObverse_ID = WelmeviaValidation.Validating.GetNumericValue(dt3.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)
                GN_Person_ID_safte = WelmeviaValidation.Validating.GetNumericValue(dt3.Rows(0)("GN_Person_ID"), -1)
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''
            Dim AC_AccountFloat_ID As Long = -1
            Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person
            dt = GN_Person_.Select_By_RowID(GN_Person_ID_safte)
            If dt.Rows.Count > 0 Then
                AC_AccountFloat_ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountFloat_ID"), -1)
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''
            Dim AC_AccountTree_ForOtherParts_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts
            ' For an action value outside 1 to 4, nothing in the grid changes, yet flag still
            ' becomes True and no message appears.
            Select Case TR_Fix_SafteAction_ID
                Case 1
                    Dim vAC_AccountTree_ID_Bes2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim vAC_AccountTree_ID_Bed2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, vAC_AccountTree_ID_Bes2)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, vAC_AccountTree_ID_Bed2)
                    AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID)
                Case 3
                    Dim vAC_AccountTree_ID_Bes2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim vAC_AccountTree_ID_Bed2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, vAC_AccountTree_ID_Bed2)
                    AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, vAC_AccountTree_ID_Bes2)
                Case 2
                    Dim vAC_AccountTree_ID_Bes2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim vAC_AccountTree_ID_Bed2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, vAC_AccountTree_ID_Bed2)
                    AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, vAC_AccountTree_ID_Bes2)
                Case 4
                    Dim vAC_AccountTree_ID_Bes2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(8, TR_GuarantyType_ID)
                    Dim vAC_AccountTree_ID_Bed2 As Long = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(9, TR_GuarantyTypeObverse_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, vAC_AccountTree_ID_Bes2)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, vAC_AccountTree_ID_Bed2)
                    AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID)
            End Select
            ''''''''''''''''''''''''''''''''''''''''''''''
            flag = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' A message appears only when an exception was caught, so a lookup that finds nothing
        ' passes silently with -1 IDs.
        If flag = False Then Err_.MsgErr()
    End Sub

#End Region

#Region "Settings"

    Private Sub LoadSettings()
        Try
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub

#End Region

#End Region

End Class
