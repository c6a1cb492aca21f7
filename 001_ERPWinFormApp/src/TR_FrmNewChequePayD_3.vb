' Lists payable cheque headers of the type chosen in the filter combo, lets the user pick a
' recipient, operation date, cheque type and guaranty types, and for each selected grid row
' records a transfer (action Vagozar_Shodeh). All rows are processed in one SQL transaction: a new
' TR_ChequePayD detail is inserted, optionally linked through TR_RecPayD, the TR_ChequePayH header
' is updated, and an accounting auto document may be created. The caller must set FormMode_,
' CalledForm_, TR_RecPayH_ID_ and TR_RecPayH_Mode before the form loads, because FormLoadEvents,
' Fill_Grid and INSERT_ read them. Load fills the combos before the grid and only then lets filter
' changes reload it.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Msg
Imports ERP_Common
Imports ERP_Common.PublicVariables

Public Class TR_FrmNewChequePayD_3

    ''' <summary>
    ''' Only Insert_ runs the permission check and INSERT_ in SaveData, and only Insert_ presets the
    ''' date to today in FormLoadEvents; the other modes pass through both Select blocks with no
    ''' effect.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Insert_
    ''' <summary>
    ''' After a successful save, if this is a TR_FrmNewRecPayH that is still visible, its grid is
    ''' reloaded so it shows the new rows.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' Stays False until FormLoadEvents finishes the first Fill_Grid, so binding the filter combo's
    ''' DataSource in Fill_Combo does not start extra grid loads through SelectedIndexChanged.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

    ''' <summary>
    ''' Passed to TR_ChequePayD.Insert_ even when TR_RecPayH_Mode is False, in which case it keeps
    ''' its default of -1 unless the caller set it.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    ''' <summary>
    ''' When True, the header TR_RecPayH_ID_ drives the coffer filter of the grid, the label and
    ''' recipient lock at load, the coffer and recipient checks, the TR_RecPayD link and the auto
    ''' document in INSERT_.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False

#Region " Exit "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region " Save "
    ''' <summary>
    ''' False keeps the form open, so after saving CLEAR_DATA_ reloads the grid for the next batch.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    ''' <summary>
    ''' Runs on every close, including Escape and a close after saving.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Shortcuts go through PerformClick so they follow the same path as a mouse click; F3 is
    ''' caught but does nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3

        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter is turned into Tab so focus moves to the next control; suppressing the key press stops
    ''' the Enter from also reaching the focused control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Reloads with the current filter combo value and, in TR_RecPayH_Mode, the header's coffer.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub
#End Region

    ''' <summary>
    ''' Safteh disables both guaranty pickers and resets their IDs to -1, so -1 is what reaches
    ''' Insert_ and Update_TR_Fix_ChequeType_ID. Zemanati enables them, and Validating_ then
    ''' requires both. Any other value leaves the pickers as they were.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_ForInsert_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType_ForInsert.SelectedValueChanged

        Select Case cboTR_Fix_ChequeType_ForInsert.SelectedValue
            Case ERP_Common.Enums.TR_Fix_ChequeType.Safteh
                ucfTR_GuarantyType.ButtonEnabled = False
                ucfTR_GuarantyTypeObverse.ButtonEnabled = False
                lblucfTR_GuarantyType.Enabled = False
                lblucfTR_GuarantyTypeObverse.Enabled = False
                ucfTR_GuarantyType.ID = -1
                ucfTR_GuarantyTypeObverse.ID = -1
            Case ERP_Common.Enums.TR_Fix_ChequeType.Zemanati
                ucfTR_GuarantyType.ButtonEnabled = True
                ucfTR_GuarantyTypeObverse.ButtonEnabled = True
                lblucfTR_GuarantyType.Enabled = True
                lblucfTR_GuarantyTypeObverse.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes the cheque list when the filter type changes, but only after the form has finished
    ''' loading.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If

    End Sub

#Region " Save Data "
    ''' <summary>
    ''' Steps run in this order: permission 14006 (Insert_ only), validation, insert, refresh of the
    ''' calling form, then close or clear. If INSERT_ fails, the method exits before the refresh and
    ''' the clear, so the user's grid selection stays for a retry.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert_ Then
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(14006, True) Then Return
        End If

        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert_
                If Not INSERT_() Then
                    Exit Sub
                End If
            Case ERP_Common.Enums.FrmNewEditModes.Edit_

        End Select

        If Not (IsNothing(CalledForm_)) Then
            If TypeOf CalledForm_ Is ERP_WinFormApp.TR_FrmNewRecPayH Then
                Dim TR_Frm As ERP_WinFormApp.TR_FrmNewRecPayH = CalledForm_
                If TR_Frm.Visible Then
                    TR_Frm.Fill_Grid()
                End If
            End If
        End If

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, after showing an error and moving
    ''' focus or the grid cursor to the field or row at fault.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TR_ChequePayH1 As New ERP_DatabaseLayer.Treasury.TR_ChequePayH

        If Not ERP_WinFormApp.General.GN_Validation.CanEdit(True) Then Return False

        ' Test_Date returns an empty string for a valid date; any other result is itself the error
        ' text shown.
        If Not FarsiDate.Test_Date(ucFDate.Value) = "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        If ucfGN_Person.ReturnId = -1 Then
            Msg.Err("گیرنده را انتخاب کنید", "خطا")
            ucfGN_Person.Focus()
            Return False
        End If

        If cboTR_Fix_ChequeType_ForInsert.SelectedValue = ERP_Common.Enums.TR_Fix_ChequeType.Zemanati Then

            If ucfTR_GuarantyType.ReturnId = -1 Then
                Msg.Err("نوع تضمین را انتخاب کنید", "خطا")
                ucfTR_GuarantyType.Focus()
                Return False
            End If
            If ucfTR_GuarantyTypeObverse.ReturnId = -1 Then
                Msg.Err("نوع طرف تضمین را انتخاب کنید", "خطا")
                ucfTR_GuarantyTypeObverse.Focus()
                Return False
            End If
        End If

        ' If no rows are selected, the loop is skipped and validation passes. INSERT_ then commits
        ' an empty transaction, and no success message appears because Row_Effected stays 0.
        For Each row_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim FDate_ As String = WelmeviaValidation.Validating.GetStringValue(row_.GetRow.Cells("FDate2").Value, "")
            Dim Tot_ As Decimal = WelmeviaValidation.Validating.GetNumericValue(row_.GetRow.Cells("Tot").Value, -1)

            ' The due date FDate2 is checked only when the type chosen for insert is Safteh. The
            ' amount check below applies to every selected row.
            If cboTR_Fix_ChequeType_ForInsert.SelectedValue = ERP_Common.Enums.TR_Fix_ChequeType.Safteh Then
                If Not FarsiDate.Test_Date(FDate_) = "" Then
                    Msg.Err(FarsiDate.Test_Date(FDate_), "خطا")
                    GridEX1.MoveTo(row_.GetRow)
                    Return False
                End If
            End If
            ' A missing amount becomes -1 through GetNumericValue, so an empty Tot cell fails here
            ' just like 0 or a negative value.
            If Tot_ <= 0 Then
                Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                GridEX1.MoveTo(row_.GetRow)
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' One connection and one transaction cover all selected rows. Any failure on any row leaves
    ''' through Exit Try, which skips Commit, so Res stays False and none of the batch is committed,
    ''' not even rows that already succeeded. Err_ is cleared first so MsgErr reports only this run.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Res As Boolean = False
        Err_.ClearErr()
        Dim cn As System.Data.SqlClient.SqlConnection
        Dim tr As System.Data.SqlClient.SqlTransaction
        cn = New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Row_Effected As Integer = 0

        Try
            cn.Open()

            tr = cn.BeginTransaction
            Dim TR_ChequePayD1 As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(tr, cn)
            Dim TR_ChequePayH1 As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(tr, cn)
            Dim TR_RecPayH1 As New ERP_DatabaseLayer.Treasury.TR_RecPayH(tr, cn)

            For Each row_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim MaxRowID As Long
                ' RowID of the grid row is the TR_ChequePayH id; it keys the detail lookup, the
                ' header reads and both header updates.
                Dim ChequePayID As Long = WelmeviaValidation.Validating.GetNumericValue(row_.GetRow.Cells("RowID").Value, -1)

                ' The action on the detail row with the highest RowID is taken as the cheque's
                ' current state. If the cheque has no details, the action stays -1 and none of the
                ' blocking checks below match.
                MaxRowID = TR_ChequePayD1.Get_Max_RowID(ChequePayID)
                Dim dtD As DataTable = TR_ChequePayD1.Select_By_RowID(MaxRowID)
                Dim TR_Fix_ChequePayAction_ID_ As Long = -1
                If dtD.Rows.Count > 0 Then
                    TR_Fix_ChequePayAction_ID_ = WelmeviaValidation.Validating.GetNumericValue(dtD.Rows(0).Item("TR_Fix_ChequePayAction_ID"), -1)
                End If

                ' Each of these five states aborts the whole batch, not only this row, because
                ' Exit Try leaves the loop before Commit.
                If TR_Fix_ChequePayAction_ID_ = ERP_Common.Enums.TR_Fix_ChequePayAction.HavalehShodeb Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ پاس شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(row_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequePayAction_ID_ = ERP_Common.Enums.TR_Fix_ChequePayAction.HavalehShodeh_Gheir_e_Gheabel_e_Vosool Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ پاس شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(row_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequePayAction_ID_ = ERP_Common.Enums.TR_Fix_ChequePayAction.Vagozar_Shodeh Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(row_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequePayAction_ID_ = ERP_Common.Enums.TR_Fix_ChequePayAction.Abtal_Shodeh Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ ابطال شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(row_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequePayAction_ID_ = ERP_Common.Enums.TR_Fix_ChequePayAction.Vosool_Nashodeh Then
                    Err_.ErrDesc = "چک انتخاب شده در وضعیت وصول نشده قرار دارد، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(row_.GetRow)
                    Exit Try
                End If

                ' The header is re-read for every selected row. For a Pardakht_CashDesk header,
                ' the cheque's coffer and the selected recipient must equal the header's; for
                ' example, header TR_Coffer_ID_From 3 and cheque TR_Coffer_ID 5 abort the batch.
                ' Other header types skip both checks.
                If TR_RecPayH_Mode Then
                    Dim dtH As DataTable = TR_RecPayH1.Select_By_RowID(TR_RecPayH_ID_)
                    Dim TR_Coffer_ID_ForRecPayH_ As Long = -1
                    Dim TR_Fix_RecPayHType_ID_ForRecPayH_ As Integer = -1
                    Dim GN_Person_ID_ForRecPayH_ As Long = -1
                    If dtH.Rows.Count > 0 Then
                        TR_Coffer_ID_ForRecPayH_ = WelmeviaValidation.Validating.GetNumericValue(dtH.Rows(0).Item("TR_Coffer_ID_From"), -1)
                        TR_Fix_RecPayHType_ID_ForRecPayH_ = WelmeviaValidation.Validating.GetNumericValue(dtH.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                        GN_Person_ID_ForRecPayH_ = WelmeviaValidation.Validating.GetNumericValue(dtH.Rows(0).Item("GN_Person_ID_To"), -1)
                    End If

                    Dim TR_Coffer_ID_ As Long = -1
                    Dim dt_ As DataTable = TR_ChequePayH1.Select_By_RowID(ChequePayID)
                    If dt_.Rows.Count > 0 Then
                        TR_Coffer_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Coffer_ID"), -1)
                    End If

                    Select Case TR_Fix_RecPayHType_ID_ForRecPayH_
                        Case ERP_Common.Enums.TR_Fix_RecPayHType.Pardakht_CashDesk

                            If TR_Coffer_ID_ <> TR_Coffer_ID_ForRecPayH_ Then
                                Err_.ErrDesc = "صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                               "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(row_.GetRow)
                                Exit Try
                            End If

                            ' FormLoadEvents has already locked ucfGN_Person to this person for
                            ' Pardakht_CashDesk, so this match normally holds unless the header
                            ' changed after load.
                            If Not (ucfGN_Person.ReturnId = GN_Person_ID_ForRecPayH_) Then
                                Err_.ErrDesc = "دریافت کننده انتخاب شده با دریافت کننده مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                               "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(row_.GetRow)
                                Exit Try
                            End If


                    End Select
                End If

                ' Row values are read again here rather than reused from Validating_, which read
                ' them in a separate pass over the same selection.
                Dim RowDesc_D_ As String = WelmeviaValidation.Validating.GetStringValue(row_.GetRow.Cells("RowDesc_D").Value, "")

                ' A fresh unique identifier is stored with the new detail so that its RowID can be
                ' found afterwards with Get_RowID_By_UniqueIdentifier, since Insert_ returns only
                ' a Boolean.
                Dim UniqueIdentifier_D As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                Dim FDate2 As String = WelmeviaValidation.Validating.GetStringValue(row_.GetRow.Cells("FDate2").Value, "")
                Dim Tot As Decimal = WelmeviaValidation.Validating.GetNumericValue(row_.GetRow.Cells("Tot").Value, -1)

                ' The detail records the transfer with the recipient, ucFDate as the operation
                ' date, FDate2 as the due date and Tot as the amount. Guaranty IDs are -1 when the
                ' Safteh branch cleared them.
                If Not TR_ChequePayD1.Insert_(cboTR_Fix_ChequeType_ForInsert.SelectedValue, ucfTR_GuarantyType.ReturnId, _
                                              ucfTR_GuarantyTypeObverse.ReturnId, _
                                              ChequePayID, ERP_Common.Enums.TR_Fix_ChequePayAction.Vagozar_Shodeh, ucfGN_Person.ReturnId, _
                                              ucFDate.Value, FDate2, Tot, RowDesc_D_, _
                                              TR_RecPayH_ID_, UniqueIdentifier_D) Then
                    GridEX1.MoveTo(row_.GetRow)
                    Exit Try
                End If

                ' This id links the TR_RecPayD row below and is the source id of the auto document
                ' when not in TR_RecPayH_Mode.
                Dim ChequePayD_ID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePayD", UniqueIdentifier_D)

                'insert to rec pay d
                If TR_RecPayH_Mode Then
                    Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    Dim TR_RecPayD1 As New ERP_DatabaseLayer.Treasury.TR_RecPayD(tr, cn)
                    If Not TR_RecPayD1.Insert_(ERP_Common.Enums.TR_Fix_RecPayDType.ChequePayD, _
                                               TR_RecPayH_ID_, _
                                               ChequePayD_ID, "", _
                                               UniqueIdentifier_) Then
                        GridEX1.MoveTo(row_.GetRow)
                        Exit Try
                    End If
                End If

                ' The header's action is set to Vagozar_Shodeh only after its detail row exists,
                ' then the header's type, guaranty types, due date, amount and person are
                ' overwritten with this row's values.
                If Not TR_ChequePayH1.Update_(ChequePayID, ERP_Common.Enums.TR_Fix_ChequePayAction.Vagozar_Shodeh) Then
                    GridEX1.MoveTo(row_.GetRow)
                    Exit Try
                End If
                If Not TR_ChequePayH1.Update_TR_Fix_ChequeType_ID(ChequePayID, _
                                                                  cboTR_Fix_ChequeType_ForInsert.SelectedValue, _
                                                                  ucfTR_GuarantyType.ReturnId, _
                                                                  ucfTR_GuarantyTypeObverse.ReturnId, FDate2, Tot, ucfGN_Person.ReturnId) Then
                    GridEX1.MoveTo(row_.GetRow)
                    Exit Try
                End If

                ' The setting is read once per selected row; when it is off, no accounting
                ' document is produced.
                Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim _Is As Boolean
                _Is = _GN_AppSetting.Get_IsAC_AutoDoc_TR

                If _Is Then

                    Dim AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr, cn)
                    ' In TR_RecPayH_Mode, the document is built for the whole header with the
                    ' header's own date and auto-doc kind, so it is requested once per selected
                    ' row with the same header id. Otherwise, each detail gets its own
                    ' TR_ChequeOprPayD document dated ucFDate.
                    If TR_RecPayH_Mode Then
                        Dim FDate_Docment_ As String = TR_RecPayH1.Get_FDate(TR_RecPayH_ID_)
                        Dim AC_Fix_AutoDoc_ID_ As Integer = TR_RecPayH1.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                        If Not AC_AutoDoc.Create_AutoDoc(TR_RecPayH_ID_, FDate_Docment_, AC_Fix_AutoDoc_ID_, ERP_Common.Enums.GN_Fix_Systems.Treasury) Then
                            Exit Try
                        End If
                    Else
                        If Not AC_AutoDoc.Create_AutoDoc(ChequePayD_ID, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequeOprPayD, ERP_Common.Enums.GN_Fix_Systems.Treasury) Then
                            GridEX1.MoveTo(row_.GetRow)
                            Exit Try
                        End If
                    End If

                End If

                ' Counts only rows that passed every step; it feeds the success message.
                Row_Effected += 1

            Next

            ' Reached only when every selected row succeeded or the selection was empty.
            tr.Commit()
            Res = True

        Catch ex As Exception
            ' An exception also skips Commit; its message becomes the error shown by MsgErr below.
            Err_.ErrDesc = ex.Message
        Finally


        End Try

        ' Runs after the Try on every path. Closing without Commit leaves the pending
        ' transaction's work unsaved.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        tr = Nothing
        cn = Nothing

        ' The success message appears only when the commit happened and at least one row was
        ' transferred; for example, 3 selected rows give a count of 3.
        If Res And Row_Effected > 0 Then Info("تعداد " & Row_Effected.ToString & " چک با موفقیت واگذار شد ")
        If Not Res Then
            Err_.MsgErr()
        End If

        Return Res

    End Function

#End Region

    ''' <summary>
    ''' Loads cheque headers through Select_For_Operation for the filter combo's type, with "4"
    ''' passed as stated. In TR_RecPayH_Mode, the list is also limited to the header's
    ''' TR_Coffer_ID_From, which stays -1 if the header row is not found.
    ''' </summary>
    Private Sub Fill_Grid()
        Dim TR_ChequePayH1 As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
        Dim dt As DataTable = New DataTable
        Dim Where_ As String = ""

        If TR_RecPayH_Mode Then
            Dim TR_RecPayH1 As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dt_ As DataTable = TR_RecPayH1.Select_By_RowID(TR_RecPayH_ID_)
            Dim TR_Coffer_ID_From As Long = -1
            If dt_.Rows.Count > 0 Then
                TR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Coffer_ID_From"), -1)
            End If
            Where_ &= "AND (TR_Coffer_ID = " & TR_Coffer_ID_From & ")" & vbCrLf

            Where_ &= vbCrLf
        End If
        dt = TR_ChequePayH1.Select_For_Operation(cboTR_Fix_ChequeType.SelectedValue, "4", Where_)

        Me.GridEX1.DataSource = dt

    End Sub

    ''' <summary>
    ''' Combos are filled before the pickers and the grid so Fill_Grid can read the filter value.
    ''' The reload flag is turned on only after the first fill. The header label and recipient lock
    ''' come next, then the default date, the size limit, access and grid style.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Combo()

        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfTR_GuarantyType()
        Set_ucf_Properties_ucfTR_GuarantyTypeObverse()
        Fill_Grid()
        Is_Fill_Grid_On_ComboBox_Selection_Change = True

        lblTR_RecPayH_Desc.Text = ""

        If TR_RecPayH_Mode Then
            Dim TR_RecPayH1 As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dt_ As DataTable = TR_RecPayH1.Select_By_RowID(TR_RecPayH_ID_)
            Dim DocNo_ As String = ""
            Dim TR_Fix_RecPayType_ID_ As Integer = -1
            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID_ As Integer = -1
            Dim GN_Person_ID_ As Long = -1
            If dt_.Rows.Count > 0 Then
                DocNo_ = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("DocNo"), "")
                TR_Fix_RecPayType_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)

                TR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                GN_Person_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("GN_Person_ID_To"), -1)

            End If

            ' Label text depends on the header's TR_Fix_RecPayType; any other type leaves the
            ' label empty.
            Select Case TR_Fix_RecPayType_ID_
                Case ERP_Common.Enums.TR_Fix_RecPayType.ReceiveReceipt
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & DocNo_
                Case ERP_Common.Enums.TR_Fix_RecPayType.PaymentDeclaration
                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & DocNo_
            End Select

            ' A Pardakht_CashDesk header presets the recipient to its GN_Person_ID_To and disables
            ' the picker, matching the recipient check in INSERT_.
            Select Case TR_Fix_RecPayHType_ID_

                Case ERP_Common.Enums.TR_Fix_RecPayHType.Pardakht_CashDesk
                    ucfGN_Person.ID = GN_Person_ID_
                    ucfGN_Person.Enabled = False

            End Select
        End If

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert_
                ucFDate.Value = FarsiDate.strFarsiDate
            Case ERP_Common.Enums.FrmNewEditModes.Edit_

            Case ERP_Common.Enums.FrmNewEditModes.View_

        End Select

        ' The size at load becomes the minimum, so the user cannot shrink the form below its
        ' loaded layout.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()

    End Sub
    ''' <summary>
    ''' The person picker is limited to active persons of the current company, with the company id
    ''' built into the filter text.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString

            Dim Where_ As String = ""
            Where_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            Where_ &= "AND (IsActive=1)" & vbCrLf

            .WhereClause = Where_

        End With
    End Sub
    ''' <summary>
    ''' The guaranty type pickers use the same filter: the current company, category 2 and active
    ''' rows only.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_GuarantyType()
        With ucfTR_GuarantyType
            .ConnectionString = PublicVariables.CnString

            Dim Where_ As String = ""
            Where_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Where_ &= "AND (TR_Fix_GuarantyTypeCategory_ID = 2) " & vbCrLf
            Where_ &= "AND (IsActive=1)" & vbCrLf

            .WhereClause = Where_

        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfTR_GuarantyTypeObverse()
        With ucfTR_GuarantyTypeObverse
            .ConnectionString = PublicVariables.CnString

            Dim Where_ As String = ""
            Where_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Where_ &= "AND (TR_Fix_GuarantyTypeCategory_ID = 2) " & vbCrLf
            Where_ &= "AND (IsActive=1)" & vbCrLf

            .WhereClause = Where_

        End With
    End Sub

    ''' <summary>
    ''' Each combo gets its own DataTable, so changing one combo does not move the other's
    ''' selection, as would happen if both were bound to the same source in the same binding
    ''' context.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim TR_Fix_ChequeType1 As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType

        Dim dt As DataTable = TR_Fix_ChequeType1.Select_All("")
        With cboTR_Fix_ChequeType_ForInsert
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
        End With

        Dim TR_Fix_ChequeType2 As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType

        Dim dt2 As DataTable = TR_Fix_ChequeType2.Select_All("")
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt2
        End With

    End Sub

    ''' <summary>
    ''' Only the grid is reloaded; the recipient, date, cheque type and guaranty types stay as
    ''' entered for the next batch.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        Fill_Grid()

    End Sub
    ''' <summary>
    ''' Grid styling errors are swallowed so they cannot stop the form from loading.
    ''' </summary>
    Private Sub LoadSettings()

        Try
            'GridEX
            ClsGeneral.SetDatagridviewStyle(GridEX1)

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


End Class
