Imports ERP_WinFormApp.Banking
Imports ERP_Common
Imports ERP_DatabaseLayer

Partial Public Class BN_FrmNewAccount_1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FormLoadEvents reads this only once, so setting it after the form has loaded does not change
    ''' the window state.
    ''' </summary>
    Public Property IsShowMaximized As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' A plain pass-through property: the setter stores any string, including Nothing, with no
    ''' checks.
    ''' </summary>
    Public Property WhereCondition As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    ''' <summary>
    ''' Every way of closing the form ends here, so SaveSettings runs on every close: Escape,
    ''' btnClose, or the window's own close button.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' F2 clicks btnDo, so saving from the keyboard takes exactly the same path as clicking. Insert
    ''' and F3 are matched but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape  ' ----- Form Close
                Me.Close()
            Case Keys.Insert
            Case Keys.F2  '----- Do(Add/Edit/...) 
                Me.btnDo.PerformClick()
            Case Keys.F3
        End Select
    End Sub
    ''' <summary>
    ''' SaveData is called with True. Any exception it raises is caught here and goes no further, so
    ''' this handler shows no error of its own.
    ''' </summary>
    Private Sub btnDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDo.Click
        Try

            SaveData(True)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' In every listed box, pressing Enter acts like Tab. Setting Handled and SuppressKeyPress
    ''' keeps the Return away from the control before SendKeys queues a Tab, so focus moves to the
    ''' next control in tab order.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLegalAccActivityPlace.KeyDown, _
                                                                                                                txtPaymentTypeInfo.KeyDown, _
                                                                                                                txtBankMellatID.KeyDown, _
                                                                                                                txtAccountNo.KeyDown, _
                                                                                                                txtLegalAccRegisterNo.KeyDown, _
                                                                                                                txtLegalAccActivityType.KeyDown, _
                                                                                                                txtLegalAccCaption.KeyDown, _
                                                                                                                txtLegalAccMoreInfo.KeyDown, _
                                                                                                                txtRowDesc.KeyDown, _
                                                                                                                maskFDateOpen.KeyDown, _
                                                                                                                txtCountPage.KeyDown, _
                                                                                                                txtFirstSerial.KeyDown
        Select Case e.KeyCode
            Case Keys.Return
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Only an empty row is appended here. Its customer is filled in later through the
    ''' btnBN_Customer_ID column button, handled in GridEX1_ColumnButtonClick.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            GridEX1.AddItem()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Try
            ' Three guards run in turn: an empty grid, no current row, and a negative RowIndex.
            ' Delete is reached only when the current row has a real index, and any failure inside
            ' Delete is caught and dropped.
            If GridEX1.RowCount = 0 Then
                Exit Sub
            End If
            If GridEX1.CurrentRow Is Nothing Then
                Exit Sub
            End If
            If GridEX1.CurrentRow.RowIndex < 0 Then
                Exit Sub
            End If

            GridEX1.CurrentRow.Delete()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub btnAdd2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd2.Click
        Try
            ' This does the same for GridEX2 as btnAdd_Click does for GridEX1.
            GridEX2.AddItem()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDelete2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete2.Click

        Try
            ' These are the same three guards as btnDelete_Click, applied to GridEX2.
            If GridEX2.RowCount = 0 Then
                Exit Sub
            End If
            If GridEX2.CurrentRow Is Nothing Then
                Exit Sub
            End If
            If GridEX2.CurrentRow.RowIndex < 0 Then
                Exit Sub
            End If

            GridEX2.CurrentRow.Delete()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ReturnId is held as a Double and compared with enum members by Select Case. Personal_1 and
    ''' OtherIncome_3 run identical steps. Any other ID matches the empty Case Else and leaves the
    ''' stars and the panel as they were.
    ''' </summary>
    Private Sub ucfBN_Fix_AccountType2_selectedID_Changed() Handles ucfBN_Fix_AccountType2.selectedID_Changed
        Dim select_BN_Fix_AccountType2_ID As Double = ucfBN_Fix_AccountType2.ReturnId
        Select Case select_BN_Fix_AccountType2_ID
            Case BN_AccountType2.Personal_1
                lblBN_LegalAccountType_Star.Visible = False
                lblBN_Fix_LegalAccountType_Star.Visible = False
                lblLegalAccCaption_Star.Visible = False
                Panel_LegalInfo.Enabled = False
                ' Clearing here means that switching from Legal_2 back to Personal_1 or
                ' OtherIncome_3 throws away any legal details already typed.
                Clear_Legal_Info()
                lblLegalAccActivityType_Star.Visible = False
                lblLegalAccActivityPlace_Star.Visible = False
                lblLegalAccRegisterNo_Star.Visible = False
            ' Only the panel and three stars are switched on here. The activity, place and
            ' register stars keep whatever ucfBN_Fix_LegalAccountType_selectedID_Changed last set.
            ' For example, choosing Company_1 and then Legal_2 shows six stars.
            Case BN_AccountType2.Legal_2
                lblBN_LegalAccountType_Star.Visible = True
                lblBN_Fix_LegalAccountType_Star.Visible = True
                lblLegalAccCaption_Star.Visible = True
                Panel_LegalInfo.Enabled = True
            Case BN_AccountType2.OtherIncome_3
                lblBN_LegalAccountType_Star.Visible = False
                lblBN_Fix_LegalAccountType_Star.Visible = False
                lblLegalAccCaption_Star.Visible = False
                Panel_LegalInfo.Enabled = False
                Clear_Legal_Info()
                lblLegalAccActivityType_Star.Visible = False
                lblLegalAccActivityPlace_Star.Visible = False
                lblLegalAccRegisterNo_Star.Visible = False
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Only the activity-type, activity-place and register-number stars change here. Enabling the
    ''' legal panel stays with the account-type handler, so choosing Company_1 while Personal_1 is
    ''' selected shows stars on a disabled panel.
    ''' </summary>
    Private Sub ucfBN_Fix_LegalAccountType_selectedID_Changed() Handles ucfBN_Fix_LegalAccountType.selectedID_Changed
        Dim select_BN_Fix_LegalAccountType_ID As Double = ucfBN_Fix_LegalAccountType.ReturnId
        Select Case select_BN_Fix_LegalAccountType_ID
            Case BN_LegalAccountType.Company_1
                lblLegalAccActivityType_Star.Visible = True
                lblLegalAccActivityPlace_Star.Visible = True
                lblLegalAccRegisterNo_Star.Visible = True
            Case BN_LegalAccountType.Noncompany_2
                lblLegalAccActivityType_Star.Visible = False
                lblLegalAccActivityPlace_Star.Visible = False
                lblLegalAccRegisterNo_Star.Visible = False
            Case Else
        End Select
    End Sub


    ''' <summary>
    ''' The customer picker opens modally. If the user closes it without choosing, IsSelected is
    ''' False, BN_Customer_ID_ keeps its earlier value and focus does not move.
    ''' </summary>
    Private Sub btnSelectBN_Customer_ID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectBN_Customer_ID.Click

        Try
            Using frmReturn As New BN_FrmReturnCustomer
            With frmReturn
                .ShowDialog()
                If .IsSelected = True Then
                    BN_Customer_ID_ = .ReturnBN_Customer_ID
                    Me.Show_BN_Customer_ID_Info()
                    'برای پرکردن سریعتر اطلاعات ، بعد از انتخاب مشتری کنترل را به کنترل بعدی پاس میدهیم
                    System.Windows.Forms.SendKeys.Send("{TAB}")
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRemoveBN_Customer_ID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveBN_Customer_ID.Click
        ' Here -1 is the "no customer" marker. Both display boxes are cleared directly rather than
        ' through Show_BN_Customer_ID_Info.
        BN_Customer_ID_ = -1
        Me.txtBN_Customer_ID_C.Text = ""
        Me.txtBN_Customer_ID_N.Text = ""
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        Dim RefColName As String
        ' Keys are compared in upper case, so this code responds only to the btnBN_Customer_ID
        ' button column. Other button columns fall through.
        RefColName = e.Column.Key.ToUpper
        If RefColName = GridEX1.CurrentTable.Columns("btnBN_Customer_ID").Key.ToUpper Then
            Try
                ' The row index is captured before the modal dialog opens, and all later edits
                ' address that row by index rather than through CurrentRow.
                Dim CRI As Integer = GridEX1.CurrentRow.RowIndex

                Using frmReturn As New BN_FrmReturnCustomer
                With frmReturn
                    .ShowDialog()
                    If .IsSelected Then
                        ' BeginEdit and EndEdit bracket the cell write so the new customer ID is
                        ' committed to the row. Show_BN_Customer_ID_Info_In_Grid then refreshes
                        ' that same row, and focus jumps to the LegalPost column.
                        GridEX1.GetRow(CRI).BeginEdit()
                        GridEX1.GetRow(CRI).Cells("BN_Customer_ID").Value = .ReturnBN_Customer_ID
                        GridEX1.GetRow(CRI).EndEdit()

                        Me.Show_BN_Customer_ID_Info_In_Grid(CRI)

                        GridEX1.CurrentColumn = GridEX1.CurrentTable.Columns("LegalPost")
                    Else
                    End If
                End With
                End Using

            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' This mirrors GridEX1_ColumnButtonClick for GridEX2, using Show_BN_Customer_ID_Info_In_Grid_2
    ''' to refresh the edited row.
    ''' </summary>
    Private Sub GridEX2_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX2.ColumnButtonClick
        Dim RefColName As String
        RefColName = e.Column.Key.ToUpper
        If RefColName = GridEX2.CurrentTable.Columns("btnBN_Customer_ID").Key.ToUpper Then
            Try
                Dim CRI As Integer = GridEX2.CurrentRow.RowIndex

                Using frmReturn As New BN_FrmReturnCustomer
                With frmReturn
                    .ShowDialog()
                    If .IsSelected Then
                        GridEX2.GetRow(CRI).BeginEdit()
                        GridEX2.GetRow(CRI).Cells("BN_Customer_ID").Value = .ReturnBN_Customer_ID
                        GridEX2.GetRow(CRI).EndEdit()

                        Me.Show_BN_Customer_ID_Info_In_Grid_2(CRI)

                        GridEX2.CurrentColumn = GridEX2.CurrentTable.Columns("LegalPost")
                    Else
                    End If
                End With
                End Using

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The legal-type picker opens modally. Only a confirmed choice replaces BN_Customer_ID_'s
    ''' counterpart, BN_LegalAccountType_ID_, and triggers Show_BN_LegalAccountType_Info.
    ''' </summary>
    Private Sub btnSelectBN_LegalAccountType_ID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectBN_LegalAccountType_ID.Click
        Try

            Using frmReturn As New BN_FrmNewReturnLegalAccountType
            With frmReturn
                .ShowDialog()
                If .IsSelected Then
                    BN_LegalAccountType_ID_ = .ReturnRowID
                    Me.Show_BN_LegalAccountType_Info()
                End If
            End With
            End Using
            ' Unlike the customer picker, this Tab is sent even when the dialog is cancelled, so
            ' focus always moves on.
            System.Windows.Forms.SendKeys.Send("{TAB}")

        Catch ex As Exception
        End Try

    End Sub
    Private Sub btnRemoveBN_LegalAccountType_ID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveBN_LegalAccountType_ID.Click
        ' Only the name box is cleared, because this field has no separate code box.
        BN_LegalAccountType_ID_ = -1
        Me.txtBN_LegalAccountType_ID_N.Text = ""
    End Sub
    
    ''' <summary>
    ''' This runs on every change, including the programmatic assignment of the proposed number in
    ''' New mode, so Show_BankMellatID runs once during load for new accounts.
    ''' </summary>
    Private Sub txtAccountNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountNo.TextChanged
        Call Show_BankMellatID()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The order is: window state, then selector connection strings, then length limits, then the
    ''' mode-specific setup, then SetUserAccess and LoadSettings last, so those two act on controls
    ''' that are already filled.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        Me.Set_ucf_Properties()

        ' MaxLength limits what the user types. In a standard TextBox, a value assigned in code,
        ' such as the proposed account number, is not cut by it.
        txtAccountNo.MaxLength = 10
        txtPaymentTypeInfo.MaxLength = 500
        txtLegalAccCaption.MaxLength = 100
        txtLegalAccActivityPlace.MaxLength = 100
        txtLegalAccActivityType.MaxLength = 100
        txtLegalAccRegisterNo.MaxLength = 100
        txtLegalAccMoreInfo.MaxLength = 500
        txtBankMellatID.MaxLength = 18
        txtRowDesc.MaxLength = 500
        txtFirstSerial.MaxLength = 15
        txtCountPage.MaxLength = 3

        Select Case FormMode_
            ' Only New mode shows the serial and page-count inputs and proposes an account number.
            ' Edit and View leave them as the designer set them.
            Case Enums.FrmNewEditModes.New_0
                Dim obj_Person As New ERP_DatabaseLayer.General.GN_Person
                '---اطلاعات اولیه
                Me.Text = "افزودن حساب جدید"

                ' The opening date is taken from PublicVariables.FDate_Server, not from the local
                ' clock.
                Me.maskFDateOpen.Text = PublicVariables.FDate_Server

                BN_Customer_ID_ = BN_Customer_ID_From_OtherForms

                Me.lblFirstSerial.Visible = True
                Me.lblFirstSerial_Star.Visible = True
                Me.txtFirstSerial.Visible = True
                Me.lblCountPage.Visible = True
                Me.lblCountPage_Star.Visible = True
                Me.txtCountPage.Visible = True
                Me.Show_BN_Customer_ID_Info()
                ' GetRow(0) assumes the row just added is the first row, which holds because the
                ' grid starts empty at load. That row gets the same customer ID as the header.
                Me.GridEX1.AddItem()
                Me.GridEX1.GetRow(0).BeginEdit()
                Me.GridEX1.GetRow(0).Cells("BN_Customer_ID").Value = BN_Customer_ID_From_OtherForms
                Me.GridEX1.GetRow(0).EndEdit()
                Me.Show_BN_Customer_ID_Info_In_Grid(0)

                'بدست آوردن شماره حساب جدید
                Dim obj_BN_Account As New ERP_DatabaseLayer.Banking.BN_Account
                ' The proposed number comes from BN_Account.Get_NEW_AccountNo. Assigning it raises
                ' txtAccountNo_TextChanged.
                Me.txtAccountNo.Text = obj_BN_Account.Get_NEW_AccountNo.ToString

            ' Edit and View both load their data through SHOW_INFO_. In this method they differ
            ' only in the window title.
            Case Enums.FrmNewEditModes.Edit_1
                Me.Text = "ویرایش اطلاعات حساب"
                Me.SHOW_INFO_()

            Case Enums.FrmNewEditModes.View_2
                Me.Text = "مشاهده اطلاعات حساب"
                Me.SHOW_INFO_()
        End Select

        Me.SetUserAccess()
        Me.LoadSettings()
    End Sub
    ''' <summary>
    ''' Every selector gets the same PublicVariables.CnString. This method is called near the start
    ''' of FormLoadEvents, before the mode branch touches any selector.
    ''' </summary>
    Private Sub Set_ucf_Properties()
        With ucfBN_Fix_LegalAccountType
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfBN_Fix_AccountType1
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfBN_Fix_AccountType2
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfBN_Fix_AccountPaymentType
            .ConnectionString = PublicVariables.CnString
        End With
    End Sub

End Class
