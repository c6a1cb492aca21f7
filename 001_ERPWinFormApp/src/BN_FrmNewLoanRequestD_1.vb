Imports ERP_Common

''' <summary>
''' Approves one loan request. On load it reads the header chosen by BN_LoanRequestH_ID_, follows
''' that header's latest detail row to fill the read-only request fields, and lists the account's
''' owners. The amount field and the validation both use Return_AllocatedLoan, which suggests an
''' amount from the account's history between its opening date and the server date. Saving runs
''' Validating_ and then, in NewMode, INSERT_. INSERT_ adds an approval detail row and points the
''' header at it within one transaction, and a visible BN_FrmSelectLoanRequestH that opened this
''' form is then refilled. Callers must set the public fields before the form loads, because loading
''' reads them.
''' </summary>
Public Class BN_FrmNewLoanRequestD_1
    ''' <summary>
    ''' SaveData uses this to choose between INSERT_ and UPDATE_. It defaults to NewMode.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Used only to reselect the grid row in the calling form after an EditMode save.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Header row key, read by SHOW_INFO_, Return_AllocatedLoan and INSERT_, so it has to be set
    ''' before Load fires.
    ''' </summary>
    Public BN_LoanRequestH_ID_ As Int64 = -1
    ''' <summary>
    ''' Opener of this dialog. Only a BN_FrmSelectLoanRequestH is refreshed after saving; Nothing or
    ''' any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
#Region "Buttons Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
#End Region
#Region "Forms Events"
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' KeyPreview is True in the designer, so these keys reach the form whichever control has
    ''' focus, matching the Esc and F3 tooltips on the buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
#End Region
    ''' <summary>
    ''' Enter acts like Tab in these fields. Suppressing the key press stops the Enter itself from
    ''' reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTot.KeyDown, txtRowDesc.KeyDown, txtBN_Fix_LoanRequestDType_ID_N.KeyDown, txtPaymentCount.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Any exception leaves the current text unchanged. Return_AllocatedLoan returns 0 on its own
    ''' failures, so in that case the box shows 0.
    ''' </summary>
    Private Sub btnPreferTotBySystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreferTotBySystem.Click
        Try
            txtTot.Text = Me.Return_AllocatedLoan()
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Regroups the amount with thousands separators and shows it in words. For example, typing
    ''' 1234567 becomes 1,234,567. Non-numeric text leaves the words label empty and the text
    ''' unchanged. Replacing Text moves the caret, so END puts it back after the last digit while
    ''' the user is typing.
    ''' </summary>
    Private Sub txtTot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTot.TextChanged
        Try
            lblPriceBeHorof.Text = ""
            If IsNumeric(sender.Text) Then
                sender.Text = CDec(sender.Text).ToString("#,##0")
                lblPriceBeHorof.Text = WelmeviaLibrary.Fa_Money.Fa_Money(sender.Text) & " ریال "
                If sender.Focused = True Then
                    sender.Select(sender.Text.Length, 0)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Order: validate, persist, close or clear, then refresh the opener. The refresh still runs
    ''' after Close because it acts on the other form.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        ' ReadOnlyMode has no case here, so it skips saving and goes straight to closing.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        If Not IsNothing(CalledForm_) Then
            If TypeOf (CalledForm_) Is BN_FrmSelectLoanRequestH Then
                Dim frm As BN_FrmSelectLoanRequestH = CalledForm_
                If frm.Visible Then
                    frm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        ' Only EditMode knows the row's id in RowID_, so only then is the edited
                        ' row found again in the refilled grid.
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each check stops at the first problem, shows an error and focuses the offending field.
    ''' Amount checks run in this order: numeric, positive, no decimal point, not above the request.
    ''' For example, "1500.5" is numeric and positive but fails the dot test.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim BN_AccountBook_ As New ERP_DatabaseLayer.Banking.BN_AccountBook
        ' Normalizes the note before the later checks and before saving, so the stored text is the
        ' cleaned version.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        If Not IsNumeric(txtTot.Text) Then
            WelmeviaLibrary.Msg.Err("مبلغ تاییدی صحیح نمی باشد", "خطا")
            txtTot.Focus()
            Return False
        End If
        If CDbl(txtTot.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ تاییدی صحیح نمی باشد", "خطا")
            txtTot.Focus()
            Return False
        End If
        If txtTot.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("مبلغ تاییدی صحیح نمی باشد", "خطا")
            txtTot.Focus()
            Return False
        End If
        ' txtTotRequst holds the requested amount formatted with separators by SHOW_INFO_, and
        ' CDec reads it back. For example, a request of 10,000,000 rejects an approval of
        ' 12,000,000 here.
        If CDec(txtTot.Text) > CDec(txtTotRequst.Text) Then
            WelmeviaLibrary.Msg.Err("مبلغ تاییدی نمی تواند از مبلغ درخواست بیشتر باشد", "خطا")
            txtTot.Focus()
            Return False
        End If

        If Not IsNumeric(txtPaymentCount.Text) Then
            WelmeviaLibrary.Msg.Err("تعداد اقساط تاییدی صحیح نمی باشد", "خطا")
            txtPaymentCount.Focus()
            Return False
        End If
        If CDbl(txtPaymentCount.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("تعداد اقساط تاییدی صحیح نمی باشد", "خطا")
            txtPaymentCount.Focus()
            Return False
        End If
        If txtPaymentCount.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("تعداد اقساط تاییدی صحیح نمی باشد", "خطا")
            txtPaymentCount.Focus()
            Return False
        End If

        ' Test_Date yields an error message, or an empty string when the date is acceptable. It is
        ' called again to display that message.
        If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        ' Going above the system suggestion is a soft limit: answering Yes still approves. If the
        ' suggestion fails it is 0, so any positive amount brings up the question.
        Dim _AllocatedLoan As Decimal = Return_AllocatedLoan()
        If CDec(txtTot.Text) > _AllocatedLoan Then
            If WelmeviaLibrary.Msg.Question("مبلغ تاییدی از مبلغ تعلق گرفته توسط سیستم بیشتر می باشد" & vbCrLf &
                                        "مبلغ تعلق گرفته پیشنهادی توسط سیستم" & vbCrLf &
                                        _AllocatedLoan.ToString("#,##0") & vbCrLf & vbCrLf &
                                        "آیا با این وجود این درخواست را تایید می نمایید", "هشدار مهم") = MsgBoxResult.No Then
                txtTot.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Both data-layer objects share one connection and transaction, so the inserted detail row and
    ''' the header's new last-detail link commit together. Commit runs only when both calls return
    ''' True. Any exception makes the function return False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Res_Boolean As Boolean = False
        Dim SqlConnection As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim SqlTransaction As SqlClient.SqlTransaction
        Try
            SqlConnection.Open()
            SqlTransaction = SqlConnection.BeginTransaction
            Dim DL_BN_LoanRequestD_1 As New ERP_DatabaseLayer.Banking.BN_LoanRequestD(SqlTransaction, SqlConnection)
            Dim DL_BN_LoanRequestH_1 As New ERP_DatabaseLayer.Banking.BN_LoanRequestH(SqlTransaction, SqlConnection)

            ' Read before the insert, because the header's link moves to the new row afterwards.
            ' The new row copies this row's BN_Fix_LoanRequestTo_ID.
            Dim BN_LoanRequestD_ID_Last As Int32 = CType(DL_BN_LoanRequestH_1.Get_BN_LoanRequestD_ID_Last(BN_LoanRequestH_ID_), Int32)
            Dim BN_Fix_LoanRequestTo_ID As Int32 = CType(DL_BN_LoanRequestD_1.Get_BN_Fix_LoanRequestTo_ID(BN_LoanRequestD_ID_Last), Int32)

            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If DL_BN_LoanRequestD_1.Insert_(BN_LoanRequestH_ID_, 2, BN_Fix_LoanRequestTo_ID, _
                                            ucFDate.Value, CDec(txtTot.Text), CInt(txtPaymentCount.Text), 0, "", "", txtRowDesc.Text, UniqueIdentifier) = False Then
                GoTo L_INSERT_Exit
            End If
            ' Insert_ returns only a Boolean, so the new row's RowID is found again through the
            ' unique identifier written with it.
            Dim RowID_BN_LoanRequestD As Int64 = CType(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("BN_LoanRequestD", UniqueIdentifier), Int64)
            If DL_BN_LoanRequestH_1.Update_BN_LoanRequestD_ID_Last(BN_LoanRequestH_ID_, RowID_BN_LoanRequestD) = False Then
                GoTo L_INSERT_Exit
            End If
            SqlTransaction.Commit()

            Res_Boolean = True
L_INSERT_Exit:
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
        ' The connection is closed whether or not the save succeeded.
        If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        SqlTransaction = Nothing
        SqlConnection = Nothing
        Return Res_Boolean
    End Function

    Private Function UPDATE_() As Boolean
        Dim Res_Boolean As Boolean = False

        Return Res_Boolean
    End Function
    ''' <summary>
    ''' Fills the display in two hops. The header row gives the request number, the account and the
    ''' latest detail id. That detail row gives the dates, the requested amount and count, the
    ''' suspense data, the note and the type id. A missing row leaves its ids at -1 for the later
    ''' lookups.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim BN_LoanRequestD_ID_Last As Int64 = -1
        Dim BN_Account_ID As Int64 = -1
        Dim DL_BN_LoanRequestH As New ERP_DatabaseLayer.Banking.BN_LoanRequestH
        Dim DT_LoanRequestH As New DataTable
        DT_LoanRequestH = DL_BN_LoanRequestH.Select_By_RowID(BN_LoanRequestH_ID_)
        If DT_LoanRequestH.Rows.Count > 0 Then
            txtLoanRequestHNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_LoanRequestH.Rows(0)("LoanRequestHNo"), "")
            BN_LoanRequestD_ID_Last = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_LoanRequestH.Rows(0)("BN_LoanRequestD_ID_Last"), -1))
            BN_Account_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_LoanRequestH.Rows(0)("BN_Account_ID"), -1))
        End If
        DT_LoanRequestH = Nothing
        DL_BN_LoanRequestH = Nothing

        Dim DL_BN_Account As New ERP_DatabaseLayer.Banking.BN_Account
        txtAccountNo.Text = DL_BN_Account.Get_AccountNo(BN_Account_ID)

        Dim DL_BN_AccountOwner As New ERP_DatabaseLayer.Banking.BN_AccountOwner
        With cboBN_AccountOwner
            ' Lists owners whatever their active state. DisplayMember here replaces the designer's
            ' "Text".
            .DataSource = DL_BN_AccountOwner.Select_All(Enums.IsActive.All, BN_Account_ID, "")
            .DisplayMember = "GN_Person_ID_N"
            .ValueMember = "RowID"
        End With

        Dim BN_Fix_LoanRequestDType_ID As Int64 = -1
        Dim DL_BN_LoanRequestD As New ERP_DatabaseLayer.Banking.BN_LoanRequestD
        Dim DT_LoanRequestD As New DataTable
        DT_LoanRequestD = DL_BN_LoanRequestD.Select_By_RowID(BN_LoanRequestD_ID_Last)
        If DT_LoanRequestD.Rows.Count > 0 Then
            txtFDate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_LoanRequestD.Rows(0)("FDate"), "")
            txtFDateAnswer.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_LoanRequestD.Rows(0)("FDateAnswer"), "")
            ' Formatted with separators. Validating_ compares the approved amount against this
            ' text.
            txtTotRequst.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_LoanRequestD.Rows(0)("Tot"), 0).ToString("#,##0")
            txtPaymentCountRequest.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_LoanRequestD.Rows(0)("PaymentCount"), "")
            txtSuspenseDaysCount.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_LoanRequestD.Rows(0)("SuspenseDaysCount"), "")
            txtFDateFinishSuspense.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_LoanRequestD.Rows(0)("FDateFinishSuspense"), "")

            txtRowDescRequest.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_LoanRequestD.Rows(0)("RowDesc"), "")

            BN_Fix_LoanRequestDType_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_LoanRequestD.Rows(0)("BN_Fix_LoanRequestDType_ID"), -1))
        End If
        DT_LoanRequestD = Nothing
        DL_BN_LoanRequestD = Nothing

        Dim DL_BN_Fix_LoanRequestDType_1 As New ERP_DatabaseLayer.Banking.BN_Fix_LoanRequestDType
        txtBN_Fix_LoanRequestDType_ID_N.Text = DL_BN_Fix_LoanRequestDType_1.Get_Caption(BN_Fix_LoanRequestDType_ID)
    End Sub
    ''' <summary>
    ''' Because TextChanged inserts separators while the user types, they count toward txtTot's
    ''' 15-character limit: 999,999,999,999 fills it with 12 digits.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtTot.MaxLength = 15
        txtPaymentCount.MaxLength = 3
        txtRowDesc.MaxLength = 500
        ' The approval date defaults to the server's date. This is the same end date that
        ' Return_AllocatedLoan uses.
        ucFDate.Value = PublicVariables.FDate_Server
        SHOW_INFO_()


        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
            Case Enums.FrmNewEditModes.EditMode
            Case Enums.FrmNewEditModes.ReadOnlyMode

        End Select

        ' Fixes the designer size as the smallest allowed, so the anchored controls never overlap.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub CLEAR_DATA_()

    End Sub
    ''' <summary>
    ''' Finds the account behind the header and asks BN_AccountTransaction.Get_AllocatedLoan for the
    ''' amount over the range from the account's opening date to the server date. Any exception
    ''' returns 0.
    ''' </summary>
    Private Function Return_AllocatedLoan() As Decimal
        Dim Res_Decimal As Decimal = 0
        Try
            Dim DL_BN_LoanRequestH As New ERP_DatabaseLayer.Banking.BN_LoanRequestH
            Dim DL_BN_AccountTransaction As New ERP_DatabaseLayer.Banking.BN_AccountTransaction
            Dim DL_BN_Account As New ERP_DatabaseLayer.Banking.BN_Account

            Dim _AllocatedLoan As Decimal = 0
            Dim _BN_Account_ID As Int64 = DL_BN_LoanRequestH.Get_BN_Account_ID(BN_LoanRequestH_ID_)
            Dim _FDateStart As String = ""
            Dim _FDateEnd As String = ""
            _FDateStart = DL_BN_Account.Get_FDateOpen(_BN_Account_ID)
            _FDateEnd = PublicVariables.FDate_Server
            _AllocatedLoan = DL_BN_AccountTransaction.Get_AllocatedLoan(_BN_Account_ID, _FDateStart, _FDateEnd)
            Res_Decimal = _AllocatedLoan

        Catch ex As Exception
        End Try
        Return Res_Decimal
    End Function
#Region "Load/Save Form Settings"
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
#Region "Access"
    Private Sub SetUserAccess()
    End Sub
#End Region
End Class
