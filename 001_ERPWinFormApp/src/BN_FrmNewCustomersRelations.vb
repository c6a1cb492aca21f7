Option Strict Off
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Data
Imports System.Data.Sql
Imports System.Data.OleDb

Imports Microsoft
Imports Janus.Windows.GridEX

Imports WelmeviaLibrary

Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Banking.BN_CustomersRelations

''' <summary>
''' Entry and edit window for one customer-relation row; the caller sets the public fields below
''' before showing it, and the two customer IDs, not the read-only text boxes, are what validation
''' and saving use.
''' </summary>
Public Class BN_FrmNewCustomersRelations
    'Inputs
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.FrmNew
    ''' <summary>
    ''' Key of the row being edited or shown; -1 for a new entry, and it is also the value passed to
    ''' the duplicate check and used to find the row in the caller's grid after an edit.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' When this is the relations list form, a successful save refreshes its grid; any other form,
    ''' or Nothing, is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' -1 means no customer is chosen; the select and remove buttons and SHOW_INFO_ change these
    ''' IDs.
    ''' </summary>
    Public BN_Customer_ID_1_ As Int64 = -1
    Public BN_Customer_ID_2_ As Int64 = -1

    '---------------------------------------- btn
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        ' Saving with False keeps the form open and calls CLEAR_DATA_ for the next entry.
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    '---------------------------------------- Form
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' LoadSettings and SaveSettings are a pair run at load and close; both bodies are empty.
        SaveSettings()
    End Sub
    ''' <summary>
    ''' KeyPreview is set on the form, so these shortcuts fire even while a child control has focus;
    ''' they act through PerformClick, so a disabled button ignores its key.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    '---------------------------------------- TextBoxes
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtRelationToCustomer1.KeyDown
        Select Case e.KeyCode
            ' Key code 13 is Enter: it moves focus like Tab, and SuppressKeyPress keeps the key
            ' from reaching the text box itself.
            Case 13
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    '---------------------------------------- btn: Select Customer
    Private Sub btnSelectBN_Customer_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBN_Customer_1.Click
        Try
            ' The picker is modal, so the code below runs only after it closes; if nothing was
            ' selected, the previous customer stays in place.
            Dim Frm As New BN_FrmReturnCustomer()
            With Frm
                .ShowDialog()
                If .IsSelected = True Then
                    BN_Customer_ID_1_ = .ReturnBN_Customer_ID
                    Dim _BN_Customer As New ERP_DatabaseLayer.Banking.BN_Customer()

                    ' Both the code and the name are looked up again from the chosen ID, so the
                    ' boxes always match the ID that will be saved.
                    txtGN_Person_ID_C_1.Text = _BN_Customer.Get_GN_Person_ID_C(BN_Customer_ID_1_)
                    txtGN_Person_ID_N_1.Text = _BN_Customer.Get_GN_Person_ID_N(BN_Customer_ID_1_)

                    '------ Send Key
                    System.Windows.Forms.SendKeys.Send("{TAB}")

                    '------ Make Result
                    Show_Result()
                End If
                .Dispose()
            End With
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    Private Sub btnRemoveBN_Customer_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveBN_Customer_1.Click
        ' Resetting the ID to -1 is what makes validation report this customer as missing;
        ' clearing the text only updates the display.
        BN_Customer_ID_1_ = -1
        txtGN_Person_ID_C_1.Text = ""
        txtGN_Person_ID_N_1.Text = ""

        '------ Make Result
        Show_Result()
    End Sub

    Private Sub btnSelectBN_Customer_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBN_Customer_2.Click
        Try
            Dim Frm As New BN_FrmReturnCustomer()
            With Frm
                .ShowDialog()
                If .IsSelected = True Then
                    BN_Customer_ID_2_ = .ReturnBN_Customer_ID
                    Dim _BN_Customer As New ERP_DatabaseLayer.Banking.BN_Customer()

                    txtGN_Person_ID_C_2.Text = _BN_Customer.Get_GN_Person_ID_C(BN_Customer_ID_2_)
                    txtGN_Person_ID_N_2.Text = _BN_Customer.Get_GN_Person_ID_N(BN_Customer_ID_2_)

                    '------ Send Key
                    System.Windows.Forms.SendKeys.Send("{TAB}")

                    '------ Make Result
                    Show_Result()
                End If
                .Dispose()
            End With
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the first remove button, for the second customer.
    ''' </summary>
    Private Sub btnRemoveBN_Customer_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveBN_Customer_2.Click
        BN_Customer_ID_2_ = -1
        txtGN_Person_ID_C_2.Text = ""
        txtGN_Person_ID_N_2.Text = ""

        '------ Make Result
        Show_Result()
    End Sub

    '---------------------------------------- txt
    Private Sub txtRelationToCustomer1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtRelationToCustomer1.TextChanged
        '------ Make Result
        Show_Result()
    End Sub

    '---------------------------------------- CRUD Methods
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' Validation runs first and also rewrites the two text boxes, so the saved text is the
        ' normalized text the user now sees.
        If Validating_() = False Then Exit Sub

        ' In show mode neither branch runs, but both save buttons are disabled in that mode; a
        ' failed insert or update exits here, so the form neither closes nor clears.
        Select Case FormMode_
            Case FrmNewEditModes.FrmNew
                If INSERT_() = False Then Exit Sub
                Exit Select
            Case FrmNewEditModes.FrmEdit
                If UPDATE_() = False Then Exit Sub
                Exit Select
        End Select

        ' The caller refresh below runs in both branches, including after Close, because Close
        ' does not stop this method.
        If (IsCloseAfterSave_ = True) Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If


        '------ Reload - BN_FrmSelectCustomersRelations (CalledForm_)
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is BN_FrmSelectCustomersRelations Then
                Dim Frm As BN_FrmSelectCustomersRelations = CType(CalledForm_, BN_FrmSelectCustomersRelations)

                ' The grid is refreshed only while the list is still shown; in edit mode the
                ' edited row is then found again by RowID_.
                If Frm.Visible = True Then
                    Frm.Fill_Grid()

                    If FormMode_ = FrmNewEditModes.FrmEdit Then
                        Frm.GridEX1.Find(Frm.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    Private Function Validating_() As Boolean
        Dim _BL As New ERP_DatabaseLayer.Banking.BN_CustomersRelations()

        ' Trims and collapses blanks before the empty check below, so a relation made only of
        ' spaces is rejected.
        txtRelationToCustomer1.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRelationToCustomer1.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRelationToCustomer1.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRelationToCustomer1.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' The checks run in order and stop at the first failure, show one error and move focus to
        ' the control that needs fixing.
        If BN_Customer_ID_1_ = -1 Then
            Msg.Err("مشتری اول را انتخاب کنید", "خطا")
            btnSelectBN_Customer_1.Focus()
            Validating_ = False
            Exit Function
        End If
        If BN_Customer_ID_2_ = -1 Then
            Msg.Err("مشتری دوم را انتخاب کنید", "خطا")
            btnSelectBN_Customer_2.Focus()
            Validating_ = False
            Exit Function
        End If
        If txtRelationToCustomer1.Text.Trim() = "" Then
            Msg.Err("نسبت را وارد نمایید", "خطا")
            txtRelationToCustomer1.Focus()
            Validating_ = False
            Exit Function
        End If
        ' Only checked once both IDs are set, so two unselected customers (both -1) get the
        ' "missing" message instead.
        If BN_Customer_ID_1_ = BN_Customer_ID_2_ Then
            Msg.Err("مشتری اول و دوم نمی توانند یکی باشند", "خطا")
            btnSelectBN_Customer_2.Focus()
            Validating_ = False
            Exit Function
        End If
        ' The database layer decides uniqueness from the pair of IDs and RowID_; it is run last
        ' because it is the only check that queries the database.
        If Not _BL.IsUnique_BN_Customer_ID_1(BN_Customer_ID_1_, BN_Customer_ID_2_, RowID_) Then
            Msg.Err("این رابطه تکراری می باشد", "خطا")
            btnSelectBN_Customer_2.Focus()
            Validating_ = False
            Exit Function
        End If


        Validating_ = True
    End Function
    Private Function INSERT_() As Boolean
        INSERT_ = False

        ' Each save opens its own connection and transaction; Commit runs only when Insert_
        ' returns True.
        Dim _CN As New SqlConnection(CnString)
        Dim _TR As SqlClient.SqlTransaction = Nothing
        Try
            Try
                _CN.Open()
                _TR = _CN.BeginTransaction()
                Dim _BL As New ERP_DatabaseLayer.Banking.BN_CustomersRelations(_TR, _CN)

                ' A fresh identifier is made for each inserted row and passed with the other
                ' values.
                Dim GN_UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString

                If _BL.Insert_(BN_Customer_ID_1_, BN_Customer_ID_2_, txtRelationToCustomer1.Text, txtRowDesc.Text, GN_UniqueIdentifier_) = True Then
                    _TR.Commit()
                    INSERT_ = True
                End If
            Catch ex As Exception
                Msg.Err(ex.Message, "خطا")
            End Try
        Finally

        End Try
        ' Runs after the try blocks, so the connection is closed whether the insert succeeded,
        ' failed or threw.
        If _CN.State = ConnectionState.Open Then _CN.Close()

        _TR = Nothing
        _CN = Nothing
    End Function
    Private Function UPDATE_() As Boolean
        UPDATE_ = False

        Dim _CN As New SqlConnection(CnString)
        Dim _TR As SqlClient.SqlTransaction = Nothing
        Try
            _CN.Open()
            _TR = _CN.BeginTransaction()
            Dim _BL As New ERP_DatabaseLayer.Banking.BN_CustomersRelations(_TR, _CN)

            ' Same pattern as INSERT_, keyed by RowID_; any exception leaves the function
            ' returning False.
            If _BL.Update_(RowID_, BN_Customer_ID_1_, BN_Customer_ID_2_, txtRelationToCustomer1.Text, txtRowDesc.Text) = True Then
                _TR.Commit()
                UPDATE_ = True
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
        End Try
        If _CN.State = ConnectionState.Open Then _CN.Close()

        _TR = Nothing
        _CN = Nothing
    End Function
    Private Sub SHOW_INFO_()
        Dim _BL As New ERP_DatabaseLayer.Banking.BN_CustomersRelations()
        Dim DT As New DataTable
        ' When no row matches, none of the fields are filled and the IDs keep their earlier
        ' values.
        DT = _BL.Select_By_RowID(RowID_)

        If (DT.Rows.Count > 0) Then
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("RowDesc"), "")
            txtRelationToCustomer1.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("RelationToCustomer1"), "")

            ' A null ID column becomes -1, which validation then treats as no customer selected.
            BN_Customer_ID_1_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0)("BN_Customer_ID_1"), -1))
            BN_Customer_ID_2_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0)("BN_Customer_ID_2"), -1))

            Dim _BN_Customer As New ERP_DatabaseLayer.Banking.BN_Customer()

            ' Names and codes are read from the customer data rather than from the relation row.
            txtGN_Person_ID_C_1.Text = _BN_Customer.Get_GN_Person_ID_C(BN_Customer_ID_1_)
            txtGN_Person_ID_N_1.Text = _BN_Customer.Get_GN_Person_ID_N(BN_Customer_ID_1_)

            txtGN_Person_ID_C_2.Text = _BN_Customer.Get_GN_Person_ID_C(BN_Customer_ID_2_)
            txtGN_Person_ID_N_2.Text = _BN_Customer.Get_GN_Person_ID_N(BN_Customer_ID_2_)
        End If

        DT = Nothing
        _BL = Nothing

        '------ Make Result
        Show_Result()
    End Sub

    ''' <summary>
    ''' Edit and show modes load the row through SHOW_INFO_; new mode loads nothing.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtRelationToCustomer1.MaxLength = 100

        Select Case FormMode_
            Case FrmNewEditModes.FrmNew
                Me.Text = "افزودن نسبت بین مشتریان"
            Case FrmNewEditModes.FrmEdit
                Me.Text = "ویرایش نسبت بین مشتریان"
                ' Save-and-new is disabled in edit mode because CLEAR_DATA_ would leave the form
                ' in edit mode with a cleared entry.
                btnSaveAndNew.Enabled = False

                SHOW_INFO_()
            Case FrmNewEditModes.FrmShow
                Me.Text = "مشاهده نسبت بین مشتریان"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                ' Show mode makes every input read-only and disables every button that changes
                ' data, so only Exit stays active.
                txtRelationToCustomer1.ReadOnly = True
                txtRelationToCustomer1.BackColor = SystemColors.Info
                txtRelationToCustomer1.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                btnSelectBN_Customer_1.Enabled = False
                btnSelectBN_Customer_2.Enabled = False

                btnRemoveBN_Customer_1.Enabled = False
                btnRemoveBN_Customer_2.Enabled = False

                SHOW_INFO_()
        End Select

        ' Taken after the title and controls are set up, so the window can grow but never shrink
        ' below its designed size.
        Me.MinimumSize = Me.Size

        '------ User access
        SetUserAccess()

        LoadSettings()
    End Sub
    Private Sub CLEAR_DATA_()
        ' Customer 1 is kept on purpose, so several relations for the same first customer can be
        ' entered in a row.
        BN_Customer_ID_2_ = -1
        txtGN_Person_ID_C_2.Text = ""
        txtGN_Person_ID_N_2.Text = ""

        txtRelationToCustomer1.Text = ""
        txtRowDesc.Text = ""

        btnSelectBN_Customer_2.Focus()
    End Sub
    Private Sub Show_Result()
        ' Reads as second customer, relation, first customer, then a fixed ending; for example
        ' "A", "brother" and "B" give "A brother B" plus that ending, and empty parts leave extra
        ' spaces.
        lblResult.Text = txtGN_Person_ID_N_2.Text & " " & txtRelationToCustomer1.Text & " " & txtGN_Person_ID_N_1.Text & " می باشد"
    End Sub

    ''' <summary>
    ''' Both settings methods are called from the form events, but their bodies are empty.
    ''' </summary>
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
    ''' <summary>
    ''' Called once at the end of loading; it has no body.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub

End Class
