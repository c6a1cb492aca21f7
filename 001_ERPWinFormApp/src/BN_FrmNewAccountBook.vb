Imports System.Data.SqlClient
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General.Functions
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General

''' <summary>
''' Records, edits or shows one cheque or deposit book for a bank account, depending on the mode the
''' caller sets before the form loads. Loading configures and locks controls per mode and, for edit
''' and view, fills them from the stored row. Both save buttons and their F2/F3 keys lead to
''' SaveData, which validates, then runs INSERT_ or UPDATE_, each on its own connection and
''' transaction. It then closes or clears the form and refreshes the calling selection form's grid.
''' An insert writes the book header and then one page row per page with consecutive serials.
''' </summary>
Public Class BN_FrmNewAccountBook

#Region "Properties"

    ''' <summary>
    ''' Must be set before the form is shown, because the Load handler reads it to lock controls,
    ''' and SaveData reads it again to choose between insert and update.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New_Mode
    ''' <summary>
    ''' Identifies the stored book in edit and view modes; SHOW_INFO_ and UPDATE_ use it, and after
    ''' an edit it is used to find the row again in the caller's grid.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Validating_ rejects the default -1; in edit and view modes SHOW_INFO_ replaces it with the
    ''' account stored on the book.
    ''' </summary>
    Public BN_Account_ID_ As Long = -1

    ''' <summary>
    ''' Only a visible BN_FrmSelectAccountBook here is refreshed after a save; any other form, or
    ''' Nothing, is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#End Region

#Region "Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Close()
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

    ''' <summary>
    ''' The designer sets KeyPreview, so these keys reach the form even while a text box has focus;
    ''' PerformClick sends them through the same Click handlers as the mouse.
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab and moves to the next field; marking the key handled and suppressed
    ''' keeps the text box from also processing it.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtFirstSerial.KeyDown, _
        txtCountPage.KeyDown, txtVoidReason.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Return
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' A mode other than New or Edit matches neither case, so nothing is written, but the method
    ''' still goes on to close or clear.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not Validating_() Then Return

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_Mode
                If Not INSERT_() Then Return
            Case Enums.FrmNewEditModes.Edit_Mode
                If Not UPDATE_() Then Return
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' Close does not end this method, so the caller's grid is refreshed even after
        ' save-and-close.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is BN_FrmSelectAccountBook Then
                Dim FormSelect As BN_FrmSelectAccountBook = CalledForm_
                If FormSelect.Visible Then
                    FormSelect.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit_Mode Then
                        ' After an edit the refilled grid would lose its position, so the edited
                        ' RowID is searched again to reselect it.
                        FormSelect.GridEX1.Find(FormSelect.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validation stops at the first failing field, shows a message and focuses that field. The
    ''' order is account, first serial, page count, then void reason. The cleaned text is written
    ''' back into the boxes first, so what is saved matches what the user sees.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim AccountBook As New ERP_DatabaseLayer.Banking.BN_AccountBook

        txtVoidReason.Text = GetRemoveExtraBlank(txtVoidReason.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtVoidReason.Text = GetFarsi(txtVoidReason.Text)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text)

        If BN_Account_ID_ = -1 Then
            Err("حساب بانکی را انتخاب کنید", "خطا")
            Return False
        End If

        If Not IsNumeric(txtFirstSerial.Text) Then
            Err("سریال اولین برگه صحیح نمی باشد", "خطا")
            txtFirstSerial.Focus()
            Return False
        ElseIf txtFirstSerial.Text <= 0 Then
            Err("سریال اولین برگه صحیح نمی باشد", "خطا")
            txtFirstSerial.Focus()
            Return False
        ElseIf txtFirstSerial.Text.Contains(".") Then
            Err("سریال اولین برگه صحیح نمی باشد", "خطا")
            txtFirstSerial.Focus()
            Return False
        End If

        If Not IsNumeric(txtCountPage.Text) Then
            Err("تعداد برگه ها صحیح نمی باشد", "خطا")
            txtCountPage.Focus()
            Return False
        ElseIf txtCountPage.Text <= 0 Then
            Err("تعداد برگه ها صحیح نمی باشد", "خطا")
            txtCountPage.Focus()
            Return False
        ElseIf txtCountPage.Text.Contains(".") Then
            Err("تعداد برگه ها صحیح نمی باشد", "خطا")
            txtCountPage.Focus()
            Return False
        End If

        ' The void check box is hidden in new mode, so this rule only applies when editing.
        If chkIsVoid.Checked Then
            If txtVoidReason.Text.Trim = "" Then
                Err("دلیل ابطال را وارد نمایید", "خطا")
                txtVoidReason.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes the book header and all its pages in one transaction. If any insert fails, the method
    ''' leaves through Exit Try before the commit, and closing the connection then discards the
    ''' uncommitted work.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsSuccessfull As Boolean = False
        Dim Cn As New SqlConnection(CnString)
        Dim Tr As SqlTransaction
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction
            Dim constAccountGUID As String = Get_UniqueIdentifier.ToString

            Dim AccountBook As New ERP_DatabaseLayer.Banking.BN_AccountBook(Tr, Cn)
            Dim TBL_BN_AccountBook_ID As Long
            Dim FBN_AccountBook_ID As Integer = -1

            Dim BN_Account As New ERP_DatabaseLayer.Banking.BN_Account(Tr, Cn)
            ' An account type of 2 gives book type 2; every other value, including an unknown one,
            ' gives type 1.
            Dim AccountType As Integer = BN_Account.Get_BN_Fix_AccountType1_ID(BN_Account_ID_)

            Select Case AccountType
                Case 2
                    FBN_AccountBook_ID = 2
                Case Else
                    FBN_AccountBook_ID = 1
            End Select

            If Not AccountBook.Insert_( _
                                        BN_Account_ID_, _
                                        FBN_AccountBook_ID, _
                                        txtFirstSerial.Text, _
                                        txtCountPage.Text, _
                                        FDate_Server, _
                                        chkIsReplica.Checked, _
                                        txtRowDesc.Text, _
                                        constAccountGUID) Then
                Exit Try
            End If

            ' Insert_ reports only success, so the new header's RowID is read back through the
            ' GUID stored with it.
            TBL_BN_AccountBook_ID = Get_RowID_By_UniqueIdentifier("BN_AccountBook", constAccountGUID)

            Dim AccountBookPage As New ERP_DatabaseLayer.Banking.BN_AccountBookPage(Tr, Cn)
            ' The first serial and the count give consecutive page serials: a first serial of 1001
            ' with 3 pages gives pages 1001, 1002 and 1003, each with its own GUID.
            Dim Serial As Double = txtFirstSerial.Text
            For i As Integer = 1 To txtCountPage.Text
                Dim IncomingCheckGUID As String = Get_UniqueIdentifier.ToString
                If Not AccountBookPage.Insert_( _
                                                TBL_BN_AccountBook_ID, _
                                                Serial, _
                                                "", _
                                                IncomingCheckGUID) Then
                    Exit Try
                End If
                Serial += 1
            Next

            Tr.Commit()
            IsSuccessfull = True
        Catch ex As Exception
            Err(ex.Message, "خطا")
        End Try

        ' Runs on success and on failure, so the connection is always closed before returning.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing
        Cn = Nothing
        Return IsSuccessfull

    End Function

    ''' <summary>
    ''' Updates the header fields and then the void state in one transaction; the commit happens
    ''' only if both calls succeed.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsSuccessfull As Boolean = False
        Dim Cn As New SqlConnection(CnString)
        Dim Tr As SqlTransaction
        Try

            Cn.Open()
            Tr = Cn.BeginTransaction
            Dim AccountBook As New ERP_DatabaseLayer.Banking.BN_AccountBook(Tr, Cn)
            If Not AccountBook.Update_( _
                                        RowID_, _
                                        txtFirstSerial.Text, _
                                        txtCountPage.Text, _
                                        chkIsReplica.Checked, _
                                        txtRowDesc.Text) Then
                Exit Try
            End If

            ' When the box is unchecked, an empty reason and date are passed with the False flag,
            ' so no void reason is kept from the text box.
            Dim IsVoidDate As String = ""
            Dim VoidReason As String = ""
            If chkIsVoid.Checked Then
                IsVoidDate = FDate_Server
                VoidReason = txtVoidReason.Text
            End If
            If Not AccountBook.Update_IsVoid(RowID_, chkIsVoid.Checked, VoidReason, IsVoidDate) Then
                Exit Try
            End If

            Tr.Commit()
            IsSuccessfull = True
        Catch ex As Exception
            Err(ex.Message, "خطا")
        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing
        Cn = Nothing
        Return IsSuccessfull
    End Function

    ''' <summary>
    ''' Fills the controls from the single row for RowID_, turning database nulls into empty text or
    ''' False. If no row is found, the fields stay as they were and BN_Account_ID_ keeps its
    ''' previous value.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim AccountBook As New ERP_DatabaseLayer.Banking.BN_AccountBook
        Dim Dt_ As New DataTable
        Dt_ = AccountBook.Select_By_RowID(RowID_)

        If Dt_.Rows.Count > 0 Then

            txtVoidReason.Text = GetStringValue(Dt_.Rows(0)("VoidReason"), "")
            txtRowDesc.Text = GetStringValue(Dt_.Rows(0)("RowDesc"), "")

            txtCountPage.Text = GetStringValue(Dt_.Rows(0)("CountPage"), "")
            txtFirstSerial.Text = GetStringValue(Dt_.Rows(0)("FirstSerial"), "")
            chkIsReplica.Checked = GetBooleanValue(Dt_.Rows(0)("IsReplica"), False)

            chkIsVoid.Checked = GetBooleanValue(Dt_.Rows(0)("IsVoid"), False)
            BN_Account_ID_ = GetNumericValue(Dt_.Rows(0)("BN_Account_ID"), -1)

        End If
        Dt_ = Nothing
        AccountBook = Nothing
    End Sub

    Private Sub FormLoadEvents()

        txtVoidReason.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtFirstSerial.MaxLength = 30
        ' Three characters limit the page count to at most 999 pages per book.
        txtCountPage.MaxLength = 3

        ' Disabled before the mode switch, so save-and-new is unavailable in every mode.
        btnSaveAndNew.Enabled = False

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_Mode
                Me.Text = "افزودن دفترچه/دسته چک"
                ' A book is not voided when it is created, so the void controls appear only when
                ' editing or viewing.
                chkIsVoid.Visible = False
                lblVoidReason.Visible = False
                txtVoidReason.Visible = False

            Case Enums.FrmNewEditModes.Edit_Mode
                Me.Text = "ویرایش دفترچه/دسته چک"
                btnSaveAndNew.Enabled = False

                ' The serial and page count are locked once pages exist, but UPDATE_ still sends
                ' their loaded values.
                txtFirstSerial.ReadOnly = True
                txtFirstSerial.BackColor = SystemColors.Info
                txtFirstSerial.TabStop = False

                txtCountPage.ReadOnly = True
                txtCountPage.BackColor = SystemColors.Info
                txtCountPage.TabStop = False

                SHOW_INFO_()
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده دفترچه/دسته چک"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                txtFirstSerial.ReadOnly = True
                txtFirstSerial.BackColor = SystemColors.Info
                txtFirstSerial.TabStop = False

                txtCountPage.ReadOnly = True
                txtCountPage.BackColor = SystemColors.Info
                txtCountPage.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                txtVoidReason.ReadOnly = True
                txtVoidReason.BackColor = SystemColors.Info
                txtVoidReason.TabStop = False

                chkIsReplica.Enabled = False
                chkIsVoid.Enabled = False

                SHOW_INFO_()
        End Select

        ' Taken after the mode setup, so the user cannot shrink the window below its designed
        ' layout.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' The check boxes and BN_Account_ID_ are left unchanged, so the next book is entered for the
    ''' same account.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtCountPage.Text = ""
        txtFirstSerial.Text = ""
        txtVoidReason.Text = ""
        txtRowDesc.Text = ""
    End Sub

    Private Sub LoadSettings()
        Try
        Catch ex As System.Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As System.Exception

        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region


End Class
