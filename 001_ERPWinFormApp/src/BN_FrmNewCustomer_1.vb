Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General

Public Class BN_FrmNewCustomer_1

#Region " Properties "

    ''' <summary>
    ''' Read only once, in FormLoadEvents, so it must be set before the form loads; True, the
    ''' default, makes the window open maximized.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String = ""
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Also runs after the Close calls in ShowNewForm and ShowViewForm, so settings are saved on
    ''' every way out of this form.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

#End Region

#Region " Shortcut Keys "

    ''' <summary>
    ''' KeyPreview is on in the designer, so Escape closes the form even when focus is in the text
    ''' box or on a button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Insert, Keys.F2
            Case Keys.F3
        End Select
    End Sub

#End Region

#Region " Controls Events"

    ''' <summary>
    ''' The lookup runs only after Validating_ has cleaned the text. If no person has the number,
    ''' the new-customer form opens. Otherwise the person's customer row is created if it is
    ''' missing, and then the view form opens. An exception ends the click with its message shown.
    ''' </summary>
    Private Sub btnDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDo.Click
        Try
            lblMSG.Text = ""
            If Not Validating_() Then Exit Sub
            Dim DT_Person As DataTable
            Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person
            Dim GN_Person_ID As Long = -1
            Dim BN_Customer_ID As Long = -1
            ' -1 is the fallback given to GetNumericValue and means "no such person". For example,
            ' "0012345678" with no matching row goes to ShowNewForm.
            GN_Person_ID = WelmeviaValidation.Validating.GetNumericValue(GN_Person_.Get_RowID_By_NationalNumber(txtNationalNumber.Text.Trim), -1)
            If GN_Person_ID = -1 Then
                ShowNewForm()
                Exit Sub
            End If
            DT_Person = GN_Person_.Select_By_RowID(GN_Person_ID)
            ' If the row cannot be read here, the click ends with no message and no form.
            If DT_Person.Rows.Count > 0 Then
                Dim BN_Customer_ As New ERP_DatabaseLayer.Banking.BN_Customer
                BN_Customer_ID = BN_Customer_.Get_RowID_By_GN_Person_ID(GN_Person_ID)
                ' The customer row is created only when none exists, so a repeat click for the
                ' same person goes straight to the view form. If the insert fails, this form stays
                ' open and the error is shown by INSERT_BN_Customer.
                If BN_Customer_ID = -1 Then
                    If Not INSERT_BN_Customer(GN_Person_ID) Then
                        Exit Sub
                    End If
                End If
                ShowViewForm()
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

    ''' <summary>
    ''' Suppressing the key press stops Enter from reaching the text box. Routing it through btnDo
    ''' gives keyboard and mouse the same validation and lookup.
    ''' </summary>
    Private Sub txtNationalNumber_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNationalNumber.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                btnDo.PerformClick()
        End Select
    End Sub

    ''' <summary>
    ''' The picker is modal. Its result is used only when IsSelected is set, and only the picked
    ''' person's national number is copied back. Processing still waits for btnDo, which gets the
    ''' focus.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            Using frm As BN_FrmReturnCustomer = New BN_FrmReturnCustomer
            With frm
                .ShowDialog()
                If .IsSelected Then
                    Dim DT As DataTable
                    Dim GN_Person_ID As Long = .ReturnGN_Person_ID
                    Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person
                    DT = GN_Person_.Select_By_RowID(GN_Person_ID)
                    If DT.Rows.Count > 0 Then
                        txtNationalNumber.Text = WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("NationalNumber"), "")
                    End If
                    btnDo.Focus()
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region

#Region " Methods "

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        ' MaxLength limits only what the user types, not the text set by btnSelect_Click, so
        ' Validating_ checks the length again.
        txtNationalNumber.MaxLength = 10
        lblMSG.Text = ""
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' The cleaned value is written back into the box, so the lookup and the next forms all see the
    ''' same text. The empty check comes first so it gets its own message. The number stays a
    ''' string, so leading zeros count toward the ten characters.
    ''' </summary>
    Private Function Validating_() As Boolean

        txtNationalNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtNationalNumber.Text.Trim)
        If (txtNationalNumber.Text.Trim.Length() = 0) Then
            Msg.Err("کد ملی را وارد کنید", "خطا")
            txtNationalNumber.Focus()
            Return False
        End If

        If (txtNationalNumber.Text.Trim.Length() <> 10) Then
            Msg.Err("کد ملی صحیح نیست", "خطا")
            txtNationalNumber.Focus()
            Return False
        End If

        If Not IsNumeric(txtNationalNumber.Text) Then
            Msg.Err("کد ملی صحیح نیست", "خطا")
            txtNationalNumber.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The new form is shown as a child of GN_FrmMainERP before this form closes. It receives the
    ''' typed national number, and its own national number box is taken out of the tab order.
    ''' </summary>
    Private Sub ShowNewForm()
        Dim frm As BN_FrmNewCustomer_2 = New BN_FrmNewCustomer_2
        With frm
            .CalledForm_ = Me
            .NationalNumber_ = txtNationalNumber.Text
            .txtNationalNumber.TabStop = False
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Me.Close()
    End Sub

    Private Sub ShowEditForm()
        Dim frm As BN_FrmNewCustomer_2 = New BN_FrmNewCustomer_2
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FrmEditMode
            .GN_Person_ID_ = -1
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Me.Close()
    End Sub

    ''' <summary>
    ''' The person ID is looked up again from the text box instead of being passed in. The view form
    ''' opens with its national number box tinted in the Info color and focus on its btnDo.
    ''' </summary>
    Private Sub ShowViewForm()
        Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person
        Dim GN_Person_ID As Long = GN_Person_.Get_RowID_By_NationalNumber(txtNationalNumber.Text)
        Dim frm As BN_FrmNewCustomer_2 = New BN_FrmNewCustomer_2
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FrmViewMode
            .GN_Person_ID_ = GN_Person_ID
            .MdiParent = GN_FrmMainERP
            .txtNationalNumber.BackColor = System.Drawing.SystemColors.Info
            .Show()
            .Focus()
            .btnDo.Focus()
        End With
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every data object here shares one connection and one transaction. The new float account, the
    ''' person's link to it and the customer row are therefore committed together, and only at the
    ''' end. Any failed step jumps to ProcEnd without committing.
    ''' </summary>
    Private Function INSERT_BN_Customer(ByVal GN_Person_ID_ As Long) As Boolean
        Dim Flag As Boolean = False
        ' Clearing first keeps an error from an earlier call from being shown after this one.
        Err_.ClearErr()
        Dim SQLConnection As New SqlClient.SqlConnection(CnString)

        Try
            SQLConnection.Open()
            Dim sqlTrans As SqlClient.SqlTransaction = SQLConnection.BeginTransaction
            Dim BN_Customer_ As New ERP_DatabaseLayer.Banking.BN_Customer(sqlTrans, SQLConnection)
            Dim GN_Person_ As New ERP_DatabaseLayer.General.GN_Person(sqlTrans, SQLConnection)
            Dim AC_AccountFloatGroup_ As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(sqlTrans, SQLConnection)
            Dim AC_AccountFloat_ As New ERP_DatabaseLayer.Accounting.AC_AccountFloat(sqlTrans, SQLConnection)
            Dim AC_AccountFloat_ID As Long
            '--------------------
            Dim DT_Person As DataTable = GN_Person_.Select_By_RowID(GN_Person_ID_)
            If DT_Person.Rows.Count <= 0 Then
                Err_.ErrDesc = "شخص در سیستم یافت نشد"
                GoTo ProcEnd
            Else
                ' An existing float account is reused. A missing value falls back to -1, and then
                ' a new account is created.
                AC_AccountFloat_ID = WelmeviaValidation.Validating.GetNumericValue(DT_Person.Rows(0).Item("AC_AccountFloat_ID"), -1)
                If AC_AccountFloat_ID = -1 Then
                    ' Insert_ returns only True or False, so the new row is tagged with this GUID
                    ' and its ID is read back by it after the insert.
                    Dim RowGUID As String = Functions.Get_UniqueIdentifier().ToString()
                    Dim AC_AccountFloatGroup_ID As Long = AC_AccountFloatGroup_.Get_RowID_By_FixRecordID("Bank_Customers")
                    ' The account name joins the person's code and name with a space. For example,
                    ' code "1025" and name "Sample" give "1025 Sample".
                    Dim AccountNumber As String = WelmeviaValidation.Validating.GetStringValue(DT_Person.Rows(0).Item("RowCode"), "") & " " & WelmeviaValidation.Validating.GetStringValue(DT_Person.Rows(0).Item("RowName"), "")
                    If Not AC_AccountFloat_.Insert_(AC_AccountFloatGroup_ID, _
                                                    WelmeviaValidation.Validating.GetStringValue(DT_Person.Rows(0).Item("RowCode"), ""), _
                                                    AccountNumber, "", RowGUID) Then GoTo ProcEnd
                    AC_AccountFloat_ID = CLng(Functions.Get_RowID_By_UniqueIdentifier("AC_AccountFloat", RowGUID))
                    ' Links the person to the new account in the same transaction, so a later
                    ' failure leaves the person unlinked.
                    If Not GN_Person_.Update_3(GN_Person_ID_, AC_AccountFloat_ID) Then GoTo ProcEnd

                End If
            End If
            '--------------
            Dim RowGUID_ As String = Functions.Get_UniqueIdentifier().ToString()
            If Not BN_Customer_.Insert_(GN_Person_ID_, RowGUID_) Then GoTo ProcEnd
            sqlTrans.Commit()
            Flag = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Reached on success, after any GoTo, and after a caught exception. Closing the connection with
' the transaction still open rolls it back. Err_.MsgErr runs only when Flag is False, for example
' with the "person not found" text set above.
ProcEnd:
        If SQLConnection.State = ConnectionState.Open Then
            SQLConnection.Close()
        End If
        If Not Flag Then
            Err_.MsgErr()
        End If
        Return Flag
    End Function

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
