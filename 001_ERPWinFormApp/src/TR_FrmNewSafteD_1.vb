' Returns paid promissory notes to their holders in one database transaction. The user selects
' pay-type notes in the grid, and saving gives each one a BackToCreditor_4 detail row, sets its
' header to that action and, when automatic vouchers are on, posts an accounting voucher. When the
' form is opened from a receipt/payment voucher (TR_RecPayH_Mode), the grid shows only notes of
' that voucher's fund and person. Each note is then checked against the voucher and linked to it
' by a TR_RecPayD line, and the voucher form's grid is refilled after saving. FormLoadEvents fills
' the grid and the date; SaveData runs the access check, validation and INSERT_, then refreshes or
' closes.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Data.SqlClient
''' <summary>
''' Screen for getting paid promissory notes back from their holders in one batch (menu 102101102102
''' and the receipt/payment voucher's SafteFromPerson line); the counterpart of TR_FrmNewSafteD_2 for
''' paid notes. Callers set FormMode_, CalledForm_, TR_RecPayH_Mode and TR_RecPayH_ID_ before the
''' form loads, because the load step reads them.
''' </summary>
Public Class TR_FrmNewSafteD_1

    ''' <summary>
    ''' Only Add mode checks access and inserts in SaveData; in any other mode saving just refreshes
    ''' the calling voucher form and the grid.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' RowID of the calling voucher, or -1 outside voucher mode; it is also passed to
    ''' TR_SafteD.Insert_ for every new detail row.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    Public TR_RecPayH_Mode As Boolean = False

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Turns Enter into Tab so Enter moves focus to the next control; SuppressKeyPress keeps the
    ''' Enter key itself from reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' The order is access code 14019 (Add mode only), then the edit and date checks, then the
    ''' insert. A failed insert returns here, so the form stays open with the selection intact and
    ''' the grid on the failing note.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Me.FormMode_ = Enums.FrmNewEditModes.Add Then
            If ERP_DatabaseLayer.General.Functions.IsAccess(14019, True) = False Then Return
        End If
        If Validating_() = False Then Return
        If Me.FormMode_ = Enums.FrmNewEditModes.Add Then
            If INSERT_() = True Then
            Else
                Return
            End If
        End If
        ' The caller is refilled only if it is a visible TR_FrmNewRecPayH, so the voucher shows
        ' the new SafteFromPerson lines at once.
        If IsNothing(Me.CalledForm_) = False Then
            If TypeOf Me.CalledForm_ Is TR_FrmNewRecPayH Then
                Dim Frm = CType(Me.CalledForm_, TR_FrmNewRecPayH)
                If Frm.Visible Then
                    Frm.Fill_Grid()
                End If
            End If
        End If
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            ' After a successful save the grid is refilled, and the returned notes drop out of it
            ' because their header action has changed.
            CLEAR_DATA_()
        End If
    End Sub

    Private Function Validating_() As Boolean
        ' Test_Date returns an empty string for a valid date and otherwise the message to show,
        ' which is why it is called twice.
        Dim Res = General.GN_Validation.CanEdit(True)
        If Res = False Then Return False
        If FarsiDate.Test_Date(Me.ucFDate.Value) <> "" Then Msg.Err(FarsiDate.Test_Date(Me.ucFDate.Value), "خطا") : Me.ucFDate.Focus() : Return False
        Return True
    End Function

    ''' <summary>
    ''' Every selected note is handled in one transaction. Any refusal or failed write leaves
    ''' through Exit Try before the commit, so none of the notes is kept. For example, with three
    ''' notes selected and the second already returned, the grid moves to the second, nothing is
    ''' written, and the error is shown.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Res_ = False
        PublicVariables.Err_.ClearErr()
        Dim MainCnn As New SqlConnection(PublicVariables.CnString)
        Dim SelectedItemsCount As Integer = 0
        Dim MainTrans As SqlTransaction
        Using MainCnn
            Try
                MainCnn.Open()
                MainTrans = MainCnn.BeginTransaction

                Dim CL_SafteD_ = New Treasury.TR_SafteD(MainTrans, MainCnn)
                Dim CL_SafteH_ = New Treasury.TR_SafteH(MainTrans, MainCnn)
                Dim CL_RecPayH = New Treasury.TR_RecPayH(MainTrans, MainCnn)

                For Each row_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                    Dim TR_SafteH_ID = CType(WelmeviaValidation.Validating.GetNumericValue(row_.GetRow.Cells("RowID").Value, -1), Long)
                    ' The detail row with the highest RowID is the note's latest action. If the
                    ' note has no detail row, SafteAction_ID stays -1 and the note is accepted.
                    Dim MaxSafteDRowID = CL_SafteD_.Get_Max_RowID(TR_SafteH_ID)
                    Dim Dt = CL_SafteD_.Select_By_RowID(MaxSafteDRowID)
                    Dim SafteAction_ID As Long = -1
                    If Dt.Rows.Count > 0 Then
                        SafteAction_ID = CType(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("TR_Fix_SafteAction_ID"), -1), Long)
                    End If
                    If SafteAction_ID = Enums.TR_Fix_SafteAction.BackToCreditor_4 Then
                        PublicVariables.Err_.ErrDesc = "سفته انتخاب شده قبلآ مسترد شده است، امکان ادامه عملیات وجود ندارد"
                        GridEX1.MoveTo(row_.GetRow)
                        Exit Try
                    End If
                    ' The voucher is read again for every note, inside the same transaction.
                    If TR_RecPayH_Mode = True Then
                        Dim RecPayDt = CL_RecPayH.Select_By_RowID(TR_RecPayH_ID_)
                        Dim TR_Coffer_ID_From As Long = -1
                        Dim TR_Fix_RecPayHType_ID As Integer = -1
                        Dim GN_Person_ID_To_RecPayH As Long = -1
                        If RecPayDt.Rows.Count > 0 Then
                            TR_Coffer_ID_From = CType(WelmeviaValidation.Validating.GetNumericValue(RecPayDt.Rows(0).Item("TR_Coffer_ID_From"), -1), Long)
                            TR_Fix_RecPayHType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(RecPayDt.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1), Integer)
                            GN_Person_ID_To_RecPayH = CType(WelmeviaValidation.Validating.GetNumericValue(RecPayDt.Rows(0).Item("GN_Person_ID_To"), -1), Long)
                        End If

                        Dim TR_Coffer_ID_From_Sefte As Long = -1
                        Dim GN_Person_ID_Sefte As Long = -1
                        Dim DtSefte = CL_SafteH_.Select_By_RowID(TR_SafteH_ID)
                        If DtSefte.Rows.Count > 0 Then
                            TR_Coffer_ID_From_Sefte = CType(WelmeviaValidation.Validating.GetNumericValue(DtSefte.Rows(0).Item("TR_Coffer_ID"), -1), Long)
                            GN_Person_ID_Sefte = CType(WelmeviaValidation.Validating.GetNumericValue(DtSefte.Rows(0).Item("GN_Person_ID"), -1), Long)
                        End If

                        ' Only Pay vouchers are checked: the note's fund must equal the voucher's
                        ' source fund, and its person must equal the voucher's recipient. Receipt
                        ' vouchers and all other types pass without checks.
                        Select Case TR_Fix_RecPayHType_ID
                            Case Enums.TR_Fix_RecPayHType.Pay
                                'the note must belong to the voucher's fund and person
                                If TR_Coffer_ID_From_Sefte <> TR_Coffer_ID_From Then PublicVariables.Err_.ErrDesc = "صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد" : GridEX1.MoveTo(row_.GetRow) : Exit Try
                                If GN_Person_ID_Sefte <> GN_Person_ID_To_RecPayH Then PublicVariables.Err_.ErrDesc = "دریافت کننده انتخاب شده با دریافت کننده مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد" : GridEX1.MoveTo(row_.GetRow) : Exit Try
                            Case Enums.TR_Fix_RecPayHType.Receipt

                        End Select
                    End If
                    Dim RowDesc_D = WelmeviaValidation.Validating.GetStringValue(row_.GetRow.Cells("RowDesc_D").Value, "")
                    ' A fresh unique identifier tags the new detail row so that
                    ' Get_RowID_By_UniqueIdentifier can find its RowID. That RowID is needed by
                    ' the voucher line and the automatic voucher.
                    Dim UniqueIdentifier = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                    If CL_SafteD_.Insert_(TR_SafteH_ID, Enums.TR_Fix_SafteAction.BackToCreditor_4, ucFDate.Value, RowDesc_D, TR_RecPayH_ID_, UniqueIdentifier) = False Then
                        GridEX1.MoveTo(row_.GetRow)
                        Exit Try
                    End If
                    Dim TR_SafteD_ID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_SafteD", UniqueIdentifier))

                    ' The voucher line points at the new detail row by its RowID and has an empty
                    ' description.
                    If TR_RecPayH_Mode = True Then 'For Insert Into TR_RecPayD
                        Dim UniqueIden = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        Dim CL_recpayd = New Treasury.TR_RecPayD(MainTrans, MainCnn)
                        If CL_recpayd.Insert_(Enums.TR_Fix_RecPayDType.SafteFromPerson, TR_RecPayH_ID_, TR_SafteD_ID, "", UniqueIden) = False Then
                            GridEX1.MoveTo(row_.GetRow)
                            Exit Try
                        End If
                    End If
                    ' The header takes the same action as the new detail row, so the header and
                    ' the latest detail agree for the check at the top of this loop.
                    If CL_SafteH_.Update_(TR_SafteH_ID, Enums.TR_Fix_SafteAction.BackToCreditor_4) = False Then
                        GridEX1.MoveTo(row_.GetRow)
                        Exit Try
                    End If
                    ' The automatic-voucher setting is read once for each note.
                    Dim GN_AppSetting_ = New ERP_DatabaseLayer.General.GN_AppSetting
                    Dim Is_AutoDoc = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                    If Is_AutoDoc = True Then
                        Dim AutoDoc = New Accounting.AC_AutoDoc(MainTrans, MainCnn)
                        ' In voucher mode the accounting voucher is built for the whole
                        ' receipt/payment voucher, using its own date and voucher kind, once for
                        ' every note. Otherwise it is built for the new detail row with the form's
                        ' date and TR_SafteD_2.
                        If TR_RecPayH_Mode = True Then
                            Dim DocDate = CL_RecPayH.Get_FDate(TR_RecPayH_ID_)
                            Dim FieldAutoDoc = CL_RecPayH.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                            If AutoDoc.Create_AutoDoc(TR_RecPayH_ID_, DocDate, FieldAutoDoc, Enums.GN_Fix_Systems.TR) = False Then
                                Exit Try
                            End If
                        Else
                            If AutoDoc.Create_AutoDoc(TR_SafteD_ID, ucFDate.Value, Enums.AC_Fix_AutoDoc.TR_SafteD_2, Enums.GN_Fix_Systems.TR) = False Then
                                GridEX1.MoveTo(row_.GetRow)
                                Exit Try
                            End If
                        End If
                    End If
                    SelectedItemsCount += 1
                Next

                ' The commit runs only after every selected note has passed. With nothing selected
                ' it commits an empty transaction and returns True, but no message appears because
                ' the count is zero.
                MainTrans.Commit()
                Res_ = True


            Catch ex As Exception
                PublicVariables.Err_.ErrDesc = ex.Message
                Exit Try
            End Try
        End Using
        If MainCnn.State = ConnectionState.Open Then MainCnn.Close()
        MainTrans = Nothing
        MainCnn = Nothing
        ' The success message gives the number of notes returned; any failure shows the error held
        ' in PublicVariables.Err_.
        If Res_ = True And SelectedItemsCount > 0 Then Msg.Info("تعداد " & SelectedItemsCount.ToString & " سفته پرداختی با موفقیت مسترد شد ")
        If Res_ = False Then PublicVariables.Err_.MsgErr()
        Return Res_
    End Function

    ''' <summary>
    ''' Lists pay-type notes for state list "3". In voucher mode a SQL fragment is added that keeps
    ''' only the voucher's source fund and recipient. Both values stay -1 when the voucher row is
    ''' not found.
    ''' </summary>
    Private Sub Fill_Grid()
        Dim CL_SafteH_ As New Treasury.TR_SafteH()
        Dim Dt As New DataTable
        Dim Filter As String = ""
        If TR_RecPayH_Mode = True Then 'filter for TR_Coffer_ID and GN_Person_ID
            Dim CL_RecPayH As New Treasury.TR_RecPayH
            Dim Dt_ = CL_RecPayH.Select_By_RowID(TR_RecPayH_ID_)

            Dim TR_Coffer_ID_From As Long = -1
            Dim GN_Person_ID As Long = -1
            If Dt_.Rows.Count > 0 Then
                TR_Coffer_ID_From = CType(WelmeviaValidation.Validating.GetNumericValue(Dt_.Rows(0).Item("TR_Coffer_ID_From"), -1), Long)
                GN_Person_ID = CType(WelmeviaValidation.Validating.GetNumericValue(Dt_.Rows(0).Item("GN_Person_ID_To"), -1), Long)
            End If

            Filter &= "AND (TR_Coffer_ID = " & TR_Coffer_ID_From & ")" & vbCrLf
            Filter &= "AND (GN_Person_ID = " & GN_Person_ID & ")" & vbCrLf
            Filter &= "" & vbCrLf
        End If
        Dt = CL_SafteH_.Select_For_Operation(Enums.TR_Fix_SafteType.Pay, "3", Filter)
        GridEX1.DataSource = Dt
    End Sub

    ''' <summary>
    ''' The grid is filled first. The label names the voucher's kind and number only in voucher
    ''' mode. The date is set to today only in Add mode. MinimumSize is fixed at the form's size
    ''' when it loads, so the form can be enlarged but not shrunk.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Grid()
        lblTR_RecPayH_Desc.Text = ""
        If TR_RecPayH_Mode = True Then
            Dim CL_RecPayH As New Treasury.TR_RecPayH
            Dim Dt As DataTable = CL_RecPayH.Select_By_RowID(TR_RecPayH_ID_)
            Dim DocNo = ""
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim GN_Person_ID_To As Long = -1
            If Dt.Rows.Count > 0 Then
                DocNo = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0).Item("DocNo"), "")
                TR_Fix_RecPayType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("TR_Fix_RecPayType_ID"), -1), Integer)
                TR_Coffer_ID_From = CType(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("TR_Coffer_ID_From"), -1), Long)
                TR_Fix_RecPayHType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1), Integer)
                GN_Person_ID_To = CType(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("GN_Person_ID_To"), -1), Long)
            End If
            ' Only Rec and Pay voucher types produce label text; any other type leaves the label
            ' empty.
            Select Case TR_Fix_RecPayType_ID
                Case Enums.TR_Fix_RecPayType.Rec
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & DocNo
                Case Enums.TR_Fix_RecPayType.Pay
                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & DocNo
            End Select
        End If
        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.None

            Case Enums.FrmNewEditModes.Add
                Me.ucFDate.Value = FarsiDate.strFarsiDate
            Case Enums.FrmNewEditModes.Edit
        End Select
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub CLEAR_DATA_()
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' A failure while styling the grid is ignored so that it cannot stop the form from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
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
