' Drives the banking screens end to end as a user would, with the main window from
' MainWindowFixture up and the database reached through DatabaseFixture (aliased F) for setup and
' for the checks. The helpers in the first region open a screen by invoking a GN_FormManager
' method by name, type into its controls and press its buttons, then find the next screen among
' the open forms. Modal choosers and message boxes are answered through a Dialogs object: its
' Screens map takes a handler per screen type, and its Shown list is compared with the messages
' each step is expected to produce. Data that banking needs from other modules (tree accounts, the
' user's coffer, a treasury bank account) is made through the database layer only when a lookup
' finds it missing, so those rows are shared by the jobs in whatever order they run. Each job
' checks both the screens and the rows written, and AssertNoErrors fails on any exception the
' fixture gathered while the screens ran.
Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The banking jobs with the main window up. Banking has no menu codes: the banking bar and the
''' main window's menu items call GN_FormManager methods, which the licence check hides; each job
''' begins behind it, at the method its handler calls, and goes on through the screens as a user
''' types and clicks.
''' </summary>
Public Class BankingJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' The main window comes from the class fixture, so every job in the class works on the same
    ''' window.
    ''' </summary>
    Private ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' The exceptions the fixture gathers while screens run; the list is shared by all jobs, so the
    ''' constructor empties it.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' xUnit builds a new instance for each job but only one fixture per class, so without this
        ' clear an exception from an earlier job would fail every later AssertNoErrors.
        Errors.Clear()
    End Sub

#Region "A user's steps"
    ''' <summary>The account numbers the tests type, one after another.</summary>
    Private Shared LastAccountNo As Integer = 70000

    ''' <summary>Calls the GN_FormManager method of a banking button and returns the screen it opened.</summary>
    Private Shared Function Open(Of T As Form)(ByVal Method As String) As T
        ' The screens of type T already open are noted first, so a screen an earlier step left
        ' open is not mistaken for the one this call opens.
        Dim before = OpenForms(Of T)()
        ' GetMethod finds a public method by its exact name, and Invoke(Nothing, Nothing) calls it
        ' as a shared method with no arguments. A misspelt name makes GetMethod return Nothing and
        ' the call fail with a NullReferenceException; a method that needs arguments fails inside
        ' Invoke.
        GetType(ERP_WinFormApp.General.GN_FormManager).GetMethod(Method).Invoke(Nothing, Nothing)
        ' Lets queued window messages run, so the screen the method shows is loaded before the
        ' open forms are listed.
        Application.DoEvents()
        ' Assert.Single fails unless exactly one new T appeared: none if the call was stopped
        ' before the screen opened, two if it opened the screen twice.
        Return Assert.Single(OpenForms(Of T)().Except(before))
    End Function

    Private Shared Sub Click(ByVal Button As Button)
        Button.Press()
        ' A press can queue work for the message loop. Draining the queue here means the next line
        ' sees the screens and messages the click produced.
        Application.DoEvents()
    End Sub

    Private Sub AssertNoErrors()
        ' The joined exceptions become the failure text, one per line, so the report names every
        ' error gathered. An empty list passes.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>
    ''' An account of the account tree, typed in the accounting module; inserted through the layer
    ''' once a code.
    ''' </summary>
    Private Shared Function TreeAccount(ByVal Code As String) As Long
        ' The code is looked up first, so each code is inserted once, and later calls in this job
        ' or any other reuse its RowID.
        Dim id = F.Scalar("SELECT RowID FROM AC_AccountTree WHERE RowCode = '" & Code & "'")
        If id IsNot Nothing Then Return CLng(id)
        ' A fresh unique identifier tags the new row, so it can be found again without relying on
        ' its code or on the order of inserts.
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        ' InTransaction runs the insert with its own transaction and connection. The Assert.True
        ' inside turns a False returned by Insert_ into a failed job.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn).Insert_(-1, -1, Code, "Account " & Code, "", uid)))
        ' The row is read back by its tag. CLng fails here if the insert above wrote nothing.
        Return CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", uid))
    End Function

    ''' <summary>Gives every row of the posting-account grid the account Code through its chooser.</summary>
    Private Shared Sub ChooseAccounts(ByVal Dlg As Dialogs, ByVal Grid As GridEX, ByVal Code As String)
        ' The account is found or made once, before the loop. Its RowID is the value the chooser's
        ' row is matched on for every grid row.
        Dim account = TreeAccount(Code)
        For r = 0 To Grid.RowCount - 1
            ' Row r is made current so that the chooser's result goes into that row.
            Grid.MoveTo(r)
            ' The handler is set again on each pass, before the cell's button opens the chooser,
            ' so every row gets an answer of its own.
            Dlg.Screens(GetType(AC_FrmReturnAccountLastLevel)) =
                Sub(s)
                    Dim sel = CType(s, AC_FrmReturnAccountLastLevel)
                    ' Typing the code into the search box narrows the chooser's rows. The row is
                    ' then picked by RowID, not by position, so extra matches on the search text
                    ' don't matter.
                    sel.txtSearch.Text = Code
                    SelectRow(sel.GridEX1, "RowID", account)
                    sel.btnSelect.Press()
                End Sub
            ' The account column's cell button opens the chooser for the current row.
            ClickCell(Grid, "btnAC_AccountTree_ID")
            ' The row's code column must now show Code, e.g. 5101 when Code is 5101, which proves
            ' the choice landed in row r.
            Assert.Equal(Code, Grid.GetRow(r).Cells("AC_AccountTree_ID_C").Value)
        Next
    End Sub

    ''' <summary>
    ''' Adds a customer on the new-customer screens (national number, then the person and his code) and his
    ''' first account (type, real person, payment type, first serial and pages of its book); returns
    ''' the account screen that follows the save. An empty AccountNo keeps the number the screen
    ''' proposes.
    ''' </summary>
    Private Shared Function NewCustomer(ByVal NationalNumber As String, ByVal First As String, ByVal Last As String, Optional ByVal AccountType As Integer = 3, Optional ByVal AccountNo As String = Nothing) As BN_FrmNewAccount_2
        ' The first screen asks only for the national number, and Do moves on to the person
        ' screen.
        Dim search = Open(Of BN_FrmNewCustomer_1)("BN_FrmNewCustomer_1_Show")
        search.txtNationalNumber.Text = NationalNumber
        Click(search.btnDo)
        ' Assert.Single expects exactly one person screen, so a person screen an earlier step left
        ' open would fail here.
        Dim person = Assert.Single(OpenForms(Of BN_FrmNewCustomer_2)())
        ' The proposed customer code is the highest code plus one as text compares them, which
        ' repeats an existing code once there are ten; the user types his national number, and an
        ' account number of his own.
        person.txtRowCode.Text = NationalNumber
        person.txtFirstName.Text = First
        person.txtLastName.Text = Last
        Click(person.btnDo)
        Dim account = Assert.Single(OpenForms(Of BN_FrmNewAccount_1)())
        ' The counter rises on every call, even when AccountNo is given, so within a run a number
        ' it hands out is never handed out twice. For example, if this is the first call of the
        ' run, the counter reaches 70001.
        LastAccountNo += 1
        ' Nothing means the caller gave no number, so the counter's value is typed.
        If AccountNo Is Nothing Then AccountNo = LastAccountNo.ToString()
        ' An empty string skips the typing and keeps the number the screen proposed, which is how
        ' the proposal job reads that number.
        If AccountNo <> "" Then account.txtAccountNo.Text = AccountNo
        ' AccountType defaults to 3. Coffer gives type 3 the posting account 2101, and the
        ' account-types job never touches type 3, so the cash, transfer and cheque jobs can expect
        ' 2101 in their postings.
        account.ucfBN_Fix_AccountType1.ID = AccountType
        account.ucfBN_Fix_AccountType2.ID = 1
        account.ucfBN_Fix_AccountPaymentType.ID = 1
        ' A first serial of 1001 and ten pages give book serials 1001 to 1010. The customer job
        ' checks that range, and the cash job withdraws on page 1001.
        account.txtFirstSerial.Text = "1001"
        account.txtCountPage.Text = "10"
        Click(account.btnDo)
        ' Saving the account opens the account screen. The caller either closes it or reads the
        ' account number and owners from it.
        Return Assert.Single(OpenForms(Of BN_FrmNewAccount_2)())
    End Function

    ''' <summary>
    ''' What the treasury and accounting modules give the cash postings: the user's default coffer
    ''' (a treasury record and the user's setting), the posting accounts of the coffer (cash 5,
    ''' cheques 6), of the account types (32) and of the commissions (33). Made through the layer
    ''' once.
    ''' </summary>
    Private Shared Function Coffer() As Long
        ' The coffer is found by its name, so the coffer and everything set up with it is made
        ' once and reused by every job that calls this.
        Dim id = F.Scalar("SELECT RowID FROM TR_Coffer WHERE RowName = N'Main coffer'")
        If id IsNot Nothing Then Return CLng(id)
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Main coffer", 1, 0, "", uid)))
        ' This RowID is what the user's setting and the coffer's posting rows point to.
        Dim cofferID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_Coffer", uid))
        ' The user the main window runs as. The coffer becomes that user's default, and the cash
        ' jobs expect their cash rows under this coffer.
        Dim user = PublicVariables.CurrentUserInfo_.RowID
        ' Four tree accounts by code, each found or made by TreeAccount: 1101 for cash, 2101 for
        ' the account types, 1103 for cheques and 6101 for commissions.
        Dim cofferAccount = TreeAccount("1101"), typeAccount = TreeAccount("2101"), cheques = TreeAccount("1103"), commissions = TreeAccount("6101")
        ' A settings row is inserted for the user first; the next transaction writes the coffer
        ' into it.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Security.SC_AppUserSettings(tr, cn).Insert_(user, Guid.NewGuid())))
        ' The settings row just inserted is taken as the one with the highest RowID.
        Dim settingsID = CLng(F.Scalar("SELECT MAX(RowID) FROM SC_AppUserSettings"))
        F.InTransaction(Sub(tr, cn)
                            Assert.True(New ERP_DatabaseLayer.Security.SC_AppUserSettings(tr, cn).Update_(settingsID, cofferID))
                            Dim postings As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                            ' Kind 5 ties the coffer to 1101 for cash, and kind 6 ties it to 1103
                            ' for cheques. These inserts have no guard because on this path the
                            ' coffer has only just been made.
                            Assert.True(postings.Insert_(cofferID, 5, cofferAccount))
                            Assert.True(postings.Insert_(cofferID, 6, cheques))
                            For Each commission In {1L, 2L}
                                ' Get_RowID returns -1 when no row exists for the kind and id. So
                                ' commissions 1 and 2 get 6101 only when no earlier job, such as
                                ' the special-accounts job that gives a commission 6201, has set
                                ' them first.
                                If postings.Get_RowID(33, commission) = -1 Then Assert.True(postings.Insert_(commission, 33, commissions))
                            Next
                            For Each type In {1L, 2L, 3L}
                                ' Account types 1 to 3 get 2101 only where they have no row. Types
                                ' 1 and 2 may already hold 5101 from the account-types job, and
                                ' the guard leaves that in place.
                                If postings.Get_RowID(32, type) = -1 Then Assert.True(postings.Insert_(type, 32, typeAccount))
                            Next
                        End Sub)
        Return cofferID
    End Function

    ''' <summary>
    ''' On the transaction screens: the operation code, then the account number, a date of the
    ''' financial year, the amount, the
    ''' slip type and its serial; Save and close. Returns the transaction screen.
    ''' </summary>
    Private Shared Function Transaction(ByVal Code As String, ByVal AccountNo As String, ByVal Price As String, ByVal SlipType As Integer, ByVal Serial As String, Optional ByVal Dlg As Dialogs = Nothing, Optional ByVal MoreInfo As Action(Of Form) = Nothing, Optional ByVal FDate As String = "1404/06/15") As BN_FrmNewAccountTransaction_2
        ' Teller screens already open are noted, because a refused save leaves its screen open and
        ' the caller may not have closed it yet.
        Dim before = OpenForms(Of BN_FrmNewAccountTransaction_2)()
        Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
        ' The operation code chooses which teller screen Do opens.
        codes.txtBN_Fix_AccountTransactionType_RowCode.Text = Code
        Click(codes.btnDo)
        ' Only a screen that is new since the snapshot is taken.
        Dim frm = Assert.Single(OpenForms(Of BN_FrmNewAccountTransaction_2)().Except(before))
        frm.txtAccountNo.Text = AccountNo
        ' FDate defaults to a date inside the financial year the jobs run in. The reports job
        ' passes its own date so that its date filter can find the rows.
        frm.txtFDate.Text = FDate
        frm.txtPrice.Text = Price
        ' The slip type. The jobs use 1 for a withdrawal on a page of the account's book, where
        ' Serial must be that page's serial, and 2 or 3 otherwise.
        frm.ucfBN_Fix_AccountTransactionType2.ID = SlipType
        frm.txtDocSerial.Text = Serial
        ' MoreInfo needs Dlg as well: the handler is registered on Dlg before the More info button
        ' opens the extra screen. Passing MoreInfo without Dlg fails on Nothing.
        If MoreInfo IsNot Nothing Then
            ' The extra screen is chosen by the operation code: 11 gives the POS screen, 12 the
            ' draft screen, 21 the pay-to-bank screen, and every other code the cheque-payment
            ' screen.
            Dlg.Screens(If(Code = "11", GetType(BN_FrmNewAccountTransaction_POS_Temp), If(Code = "12", GetType(BN_FrmNewAccountTransaction_Draft_Temp), If(Code = "21", GetType(BN_FrmNewAccountTransaction_PayToBank_Temp), GetType(BN_FrmNewAccountTransaction_PayByChequePay_Temp))))) = MoreInfo
            Click(frm.btnMoreInfo)
        End If
        ' The screen is returned even when the save is refused, so the caller can read its
        ' balances and then close it.
        Click(frm.btnSaveAndClose)
        Return frm
    End Function

    ''' <summary>
    ''' A bank account of the treasury with a POS and a cheque book of three pages, and its posting
    ''' accounts (stock 1, payable documents 2); made through the layer once.
    ''' </summary>
    Private Shared Function BankAccount() As Long
        ' The bank account is found by code 77, so it and its POS, cheque book and pages are made
        ' once.
        Dim id = F.Scalar("SELECT RowID FROM TR_BankAccount WHERE RowCode = '77'")
        If id IsNot Nothing Then Return CLng(id)
        ' 1102 is the bank account's stock account and 2201 its payable documents. The job that
        ' pays a transfer from the bank expects 1102 on the credit side.
        Dim stock = TreeAccount("1102"), payable = TreeAccount("2201")
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Treasury.TR_BankAccount(tr, cn).Insert_("77", "Melli 77", 1, 0, "", uid)))
        ' This RowID is the key for the POS, the cheque book and posting kinds 1 and 2.
        Dim bank = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_BankAccount", uid))
        F.InTransaction(Sub(tr, cn)
                            Assert.True(New ERP_DatabaseLayer.Treasury.TR_BankAccountPOS(tr, cn).Insert_(bank, "POS 1", "", Guid.NewGuid().ToString()))
                            ' The book starts at serial 5001 and has three pages. Its page rows
                            ' are written separately, below.
                            Assert.True(New ERP_DatabaseLayer.Treasury.TR_ChequeBook(tr, cn).Insert_(bank, "Book 1", 5001, "", 3, "", Guid.NewGuid().ToString()))
                            Dim postings As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                            Assert.True(postings.Insert_(bank, 1, stock))
                            Assert.True(postings.Insert_(bank, 2, payable))
                        End Sub)
        ' The book just inserted is taken as the one with the highest RowID.
        Dim book = CLng(F.Scalar("SELECT MAX(RowID) FROM TR_ChequeBook"))
        F.InTransaction(Sub(tr, cn)
                            ' Pages 5001 to 5003 match the book's first serial and its count of
                            ' three. The cheque job picks the first entry of the page list and
                            ' expects 5001.
                            For serial = 5001 To 5003
                                Assert.True(New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage(tr, cn).Insert_(book, serial))
                            Next
                        End Sub)
        Return bank
    End Function
    ''' <summary>Types Text into the cell of column Key in row Row, as a user edits a grid cell.</summary>
    Private Shared Sub TypeCell(ByVal Grid As GridEX, ByVal Row As Integer, ByVal Key As String, ByVal Text As String)
        ' The GridEX is expected to hold exactly one DataGridView among its child controls; Single
        ' fails if it holds none or more than one.
        Dim inner = Grid.Controls.OfType(Of DataGridView)().Single()
        ' Each column's Tag carries its GridEXColumn, so the column is matched on that column's
        ' Key.
        Dim col = inner.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) CType(c.Tag, GridEXColumn).Key = Key)
        ' The cell is made current because BeginEdit acts on the current cell.
        inner.CurrentCell = inner.Rows(Row).Cells(col.Index)
        ' BeginEdit(False) returns False for a cell that can't be edited, such as one in a
        ' read-only column, and the failure message names the column.
        Assert.True(inner.BeginEdit(False), Key & " cannot be edited")
        ' The text goes into the editing control as typing would put it there. EndEdit then
        ' commits it to the cell, so the grid's handlers see the change.
        inner.EditingControl.Text = Text
        inner.EndEdit()
    End Sub
#End Region

#Region "Jobs"
    ''' <summary>
    ''' Two of the three account types are selected and edited together. The batch screen shows one
    ''' posting row, and after 5101 is chosen for it, both types get 5101 under posting kind 32.
    ''' </summary>
    <Fact>
    Public Sub AccountTypes_AreListed_AndTheSelectedTakeTheirPostingAccount()
        Using dlg As New Dialogs(Main)
            Dim list = Open(Of BN_FrmSelectFix_AccountType1)("BN_FrmSelectFix_AccountType1_Show")
            ' The list holds exactly three types. RowIDs 1 and 2 are the ones changed here, and
            ' type 3 is left alone.
            Assert.Equal(3, list.GridEX1.RowCount)
            SelectRow(list.GridEX1, "RowID", 2L)
            Assert.Equal("سپرده سرمایه گذاری", list.GridEX1.CurrentRow.Cells("Caption").Value)
            ' The row index is kept because selecting RowID 1 next moves the current row, and the
            ' index is needed to add type 2 back into the selection.
            Dim second = list.GridEX1.CurrentRow.RowIndex
            SelectRow(list.GridEX1, "RowID", 1L)
            ' SelectedItems now holds both rows, so Edit acts on two types.
            list.GridEX1.SelectedItems.Add(second)

            ' Both flags start at values that fail the later asserts if the handler never runs.
            Dim typesShown = -1
            Dim closedBySave = False
            dlg.Screens(GetType(AC_FrmBatchUpdateAccountTree_ForOtherParts)) =
                Sub(f)
                    Dim frm = CType(f, AC_FrmBatchUpdateAccountTree_ForOtherParts)
                    ' The rows are counted before anything is chosen, so the count is of what the
                    ' screen opened with.
                    typesShown = frm.AC_ucAccountTreeForOtherParts1.GridEX1.RowCount
                    ChooseAccounts(dlg, frm.AC_ucAccountTreeForOtherParts1.GridEX1, "5101")
                    frm.btnSaveAndClose.Press()
                    ' DoEvents lets the save's own close take effect before the screen's
                    ' visibility is read.
                    Application.DoEvents()
                    ' Visibility is recorded and the screen is then closed anyway, so a screen
                    ' that stays open shows up as a failed assert instead of staying open for the
                    ' rest of the job.
                    closedBySave = Not frm.Visible
                    frm.Close()
                End Sub
            list.UcGridToolBar1.btnEdit.Press()
            Application.DoEvents()
            ' An empty Screens map is expected once the batch screen and its account choosers have
            ' been answered.
            Assert.Empty(dlg.Screens)
            AssertNoErrors()
            Assert.Equal(1, typesShown)
            ' Exactly one message is expected, the one shown after the batch update. It carries
            ' the count 2, one for each selected type, though only one row was shown.
            Assert.Equal({"توجه: تعداد 2 رکورد با موفقیت بروزرسانی گردید "}, dlg.Shown)
            Assert.True(closedBySave, "the batch screen stays open after save and close")
            ' The kind-32 rows that point at 5101 are read in OtherParts order.
            Dim saved = F.Rows("SELECT OtherParts_RowID FROM AC_AccountTree_ForOtherParts WHERE AC_Fix_AutoDocAccountType_ID = 32 AND AC_AccountTree_ID = " & TreeAccount("5101") & " ORDER BY OtherParts_RowID")
            ' The result {1, 2} shows both selected types were saved and type 3 was not.
            Assert.Equal({1L, 2L}, saved.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray())
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A customer made for this job is searched for by last name, and the grid's headers must be
    ''' captions, not raw field names.
    ''' </summary>
    <Fact>
    Public Sub CustomerList_ShowsItsColumnsUnderTheCaptionsOfItsCode()
        Using dlg As New Dialogs(Main)
            ' Only the customer row matters here, so the account screen that follows is closed at
            ' once.
            NewCustomer("1066666666", "Babak", "Sharifi").Close()
            Dim list = Open(Of BN_FrmSelectCustomer)("BN_FrmSelectCustomer_Show")
            ' Field 1 of the search's field list is the one the last name is searched in. The
            ' customer job uses it the same way.
            list.ucWhere1.cboFields.SelectedIndex = 1
            list.ucWhere1.txtSearch1.Text = "Sharifi"
            list.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            ' One row, because the last name given belongs only to this job's customer.
            Assert.Equal(1, list.GridEX1.RowCount)
            ' Headers reads the captions shown. Two captions must appear, and neither the RowID
            ' field nor the customer-id field may be visible.
            Dim shown = Headers(list.GridEX1)
            Assert.Contains("نام مشتری", shown)
            Assert.Contains("کد ملی", shown)
            Assert.DoesNotContain("RowID", shown)
            Assert.DoesNotContain("BN_Customer_ID", shown)
            ' RowName joins the first and last names with a space.
            Assert.Equal("Babak Sharifi", list.GridEX1.GetRow(0).Cells("RowName").Text)
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' The special-accounts list opened for banking shows two rows. The received-commission row is
    ''' edited, given 6201 and saved under posting kind 33.
    ''' </summary>
    <Fact>
    Public Sub SpecialAccountsOfBanking_TakeTheirPostingAccount()
        Using dlg As New Dialogs(Main)
            ' The main window's menu item calls the manager with the banking system.
            ERP_WinFormApp.General.GN_FormManager.GN_FrmSelectFix_SpecialAccounts_Show(Enums.GN_Fix_Systems.BN)
            ' Drains the message queue, so the list is open before it is looked for.
            Application.DoEvents()
            Dim list = Assert.Single(OpenForms(Of GN_FrmSelectFix_SpecialAccounts)())
            ' Two special accounts belong to the banking system.
            Assert.Equal(2, list.GridEX1.RowCount)
            ' The row is picked by the RowID of the received-commission enum value, not by its
            ' position.
            SelectRow(list.GridEX1, "RowID", CLng(Enums.AC_Fix_FreeType_Ref.Welmevia_CommissionReceived))
            ' The edit screen comes from the toolbar's Edit button on the selected row.
            Dim frm = OpenedBy(Of GN_FrmNewFix_SpecialAccounts)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("درآمد کارمزد دریافتی", frm.txtCaption.Text)
            ' ChooseAccounts fills every posting row of the screen with 6201.
            ChooseAccounts(dlg, frm.AC_ucAccountTreeForOtherParts1.GridEX1, "6201")
            Click(frm.btnSaveAndClose)
            ' A successful save of this screen shows no message, and Save and close disposes the
            ' screen.
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed)
            ' OtherParts row 2 of kind 33 must carry 6201 after the save. Coffer's guard keeps
            ' this value if Coffer runs later.
            Assert.Equal(TreeAccount("6201"), CLng(F.Scalar("SELECT AC_AccountTree_ID FROM AC_AccountTree_ForOtherParts WHERE AC_Fix_AutoDocAccountType_ID = 33 AND OtherParts_RowID = 2")))
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A customer and his first account are added, and the stored rows and the book's pages are
    ''' checked. The customer is then found by name in the list, and an edit of his last name is
    ''' followed into the person's name and the account's float name.
    ''' </summary>
    <Fact>
    Public Sub Customer_IsAddedWithHisFirstAccountAndItsBook_FoundAndEdited()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("0012345678", "Reza", "Amini")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' The customer is reached through the person with that national number. Column 0 holds
            ' the person's RowID and column 2 the customer's.
            Dim person = F.Rows("SELECT P.RowID, P.RowName, C.RowID FROM GN_Person P JOIN BN_Customer C ON C.GN_Person_ID = P.RowID WHERE P.NationalNumber = '0012345678'").Rows(0)
            Assert.Equal("Reza Amini", person(1))
            ' The account is found through its owner row, with its float account's name alongside.
            Dim account = F.Rows("SELECT A.RowID, A.AccountNo, A.BN_Fix_AccountType1_ID, F.RowName FROM BN_Account A JOIN AC_AccountFloat F ON F.RowID = A.AC_AccountFloat_ID JOIN BN_AccountOwner O ON O.BN_Account_ID = A.RowID WHERE O.BN_Customer_ID = " & CLng(person(2))).Rows(0)
            ' The number shown on the account screen is the one stored, whatever number
            ' NewCustomer typed.
            Assert.Equal(shown.txtAccountNo.Text, account("AccountNo"))
            ' Type 3 is NewCustomer's default.
            Assert.Equal(3L, CLng(account("BN_Fix_AccountType1_ID")))
            ' The float's name is the account number, a space, the account type's caption, a dash
            ' and the owner's name.
            Assert.Equal(account("AccountNo").ToString() & " جاری-Reza Amini", account("RowName"))
            ' The owners' grid of the account screen, and the book's ten pages from the first serial.
            Assert.Equal(1, shown.GridEX1.RowCount)
            Assert.Equal("Reza Amini", shown.GridEX1.GetRow(0).Cells("GN_Person_ID_N").Value)
            ' A first serial of 1001 and ten pages, so the MIN and MAX of the page serials must be
            ' 1001 and 1010.
            Assert.Equal({1001D, 1010D}, F.Rows("SELECT MIN(P.Serial), MAX(P.Serial) FROM BN_AccountBookPage P JOIN BN_AccountBook B ON B.RowID = P.BN_AccountBook_ID WHERE B.BN_Account_ID = " & CLng(account("RowID"))).Rows(0).ItemArray.Select(Function(v) CDec(v)).ToArray())
            shown.Close()

            ' Found in the customer list by a word of the name.
            Dim list = Open(Of BN_FrmSelectCustomer)("BN_FrmSelectCustomer_Show")
            ' The list starts empty and fills only when a search is run.
            Assert.Equal(0, list.GridEX1.RowCount)
            list.ucWhere1.cboFields.SelectedIndex = 1
            list.ucWhere1.txtSearch1.Text = "Amini"
            list.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            Assert.Equal(1, list.GridEX1.RowCount)
            ' The national number column confirms that the row found is this customer.
            Assert.Equal("0012345678", list.GridEX1.GetRow(0).Cells("NationalNumber").Value)
            list.Close()

            ' The national number of a customer opens his screen to view; Edit, Save and close.
            Dim search = Open(Of BN_FrmNewCustomer_1)("BN_FrmNewCustomer_1_Show")
            search.txtNationalNumber.Text = "0012345678"
            Click(search.btnDo)
            ' The same national number now opens the existing customer, read-only until Edit is
            ' pressed.
            Dim view = Assert.Single(OpenForms(Of BN_FrmNewCustomer_2)())
            Assert.Equal("Amini", view.txtLastName.Text)
            Assert.True(view.txtLastName.ReadOnly)
            Click(view.btnEdit)
            view.txtLastName.Text = "Amini Rad"
            ' Save and close shows no message and disposes the screen.
            Click(view.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(view.IsDisposed)
            ' The person's full name is rebuilt from the edited last name.
            Assert.Equal("Reza Amini Rad", F.Scalar("SELECT RowName FROM GN_Person WHERE RowID = " & CLng(person(0))))
            ' The account's float name follows the person's new name, so the rename reaches the
            ' accounting side too.
            Assert.Equal(account("AccountNo").ToString() & " جاری-Reza Amini Rad", F.Scalar("SELECT F.RowName FROM BN_Account A JOIN AC_AccountFloat F ON F.RowID = A.AC_AccountFloat_ID WHERE A.RowID = " & CLng(account("RowID"))))
        End Using
    End Sub
    ''' <summary>
    ''' Two customers share a last name. A joint account is opened from the first one's accounts
    ''' with the second added as owner, and then edited from the second's accounts. A company
    ''' account is refused because a field is missing.
    ''' </summary>
    <Fact>
    Public Sub CustomerAccounts_AJointAccountOfTwoCustomersIsAdded_AndEdited()
        Using dlg As New Dialogs(Main)
            NewCustomer("0033333333", "Maryam", "Sadeghi").Close()
            NewCustomer("0044444444", "Hamid", "Sadeghi").Close()
            ' The second customer's RowID is what the customer chooser is matched on below.
            Dim hamid = CLng(F.Scalar("SELECT C.RowID FROM BN_Customer C JOIN GN_Person P ON P.RowID = C.GN_Person_ID WHERE P.NationalNumber = '0044444444'"))

            ' The customer's screen, then Continue: his accounts; New adds another for him.
            Dim search = Open(Of BN_FrmNewCustomer_1)("BN_FrmNewCustomer_1_Show")
            search.txtNationalNumber.Text = "0033333333"
            Click(search.btnDo)
            Click(Assert.Single(OpenForms(Of BN_FrmNewCustomer_2)()).btnDo)
            Dim accounts = Assert.Single(OpenForms(Of BN_FrmCustomerAccounts)())
            ' One account: the one NewCustomer opened for this customer.
            Assert.Equal(1, accounts.GridEX1.RowCount)
            Assert.Equal("Maryam Sadeghi", accounts.txtRowName.Text)
            Click(accounts.btnNew)
            Dim frm = Assert.Single(OpenForms(Of BN_FrmNewAccount_1)())
            frm.txtAccountNo.Text = "80001"
            frm.ucfBN_Fix_AccountType1.ID = 1
            ' Second type 3 is the kind the first save below refuses while only one owner is
            ' listed.
            frm.ucfBN_Fix_AccountType2.ID = 3
            frm.ucfBN_Fix_AccountPaymentType.ID = 2
            frm.txtFirstSerial.Text = "2001"
            frm.txtCountPage.Text = "5"
            ' A joint account needs two owners: refused with one, saved with the second picked.
            Click(frm.btnDo)
            Assert.Equal({"خطا: حساب اشتراکی حداقل باید دو صاحب حساب داشته باشد"}, dlg.Shown)
            ' The refusal is cleared, so the next save can be checked for showing no message at
            ' all.
            dlg.Shown.Clear()
            ' Add puts a new row in the owners' grid, and MoveTo(1) makes it current, because row
            ' 0 holds the first customer.
            Click(frm.btnAdd)
            frm.GridEX1.MoveTo(1)
            dlg.Screens(GetType(BN_FrmReturnCustomer)) = Sub(s)
                                                             Dim sel = CType(s, BN_FrmReturnCustomer)
                                                             SelectRow(sel.GridEX1, "BN_Customer_ID", hamid)
                                                             sel.btnSelect.Press()
                                                         End Sub
            ' The cell button opens the customer chooser for the current row.
            ClickCell(frm.GridEX1, "btnBN_Customer_ID")
            Assert.Equal("Hamid Sadeghi", frm.GridEX1.GetRow(1).Cells("GN_Person_ID_N").Value)
            ' The number is read from the screen before saving, so the account can be found
            ' afterwards.
            Dim accountNo = frm.txtAccountNo.Text
            Click(frm.btnDo)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim shown = Assert.Single(OpenForms(Of BN_FrmNewAccount_2)())
            ' Both owners are in the account screen's grid.
            Assert.Equal(2, shown.GridEX1.RowCount)
            Dim id = CLng(F.Scalar("SELECT RowID FROM BN_Account WHERE AccountNo = '" & accountNo & "'"))
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM BN_AccountOwner WHERE BN_Account_ID = " & id)))
            ' With two owners, the float's name lists both after the type caption, in the order
            ' they were added, joined by dashes.
            Assert.Equal(accountNo & " قرض الحسنه جاری-Maryam Sadeghi-Hamid Sadeghi", F.Scalar("SELECT F.RowName FROM BN_Account A JOIN AC_AccountFloat F ON F.RowID = A.AC_AccountFloat_ID WHERE A.RowID = " & id))
            shown.Close()

            ' Edit from his accounts: the payment type changes.
            search = Open(Of BN_FrmNewCustomer_1)("BN_FrmNewCustomer_1_Show")
            search.txtNationalNumber.Text = "0044444444"
            Click(search.btnDo)
            Click(Assert.Single(OpenForms(Of BN_FrmNewCustomer_2)()).btnDo)
            accounts = Assert.Single(OpenForms(Of BN_FrmCustomerAccounts)())
            ' This customer now has two accounts: his own and the joint one.
            Assert.Equal(2, accounts.GridEX1.RowCount)
            SelectRow(accounts.GridEX1, "BN_Account_ID", id)
            Click(accounts.btnEdit)
            frm = Assert.Single(OpenForms(Of BN_FrmNewAccount_1)())
            ' The edit screen loads the joint account with its number and both owners.
            Assert.Equal(accountNo, frm.txtAccountNo.Text)
            Assert.Equal(2, frm.GridEX1.RowCount)
            frm.ucfBN_Fix_AccountPaymentType.ID = 3
            Click(frm.btnDo)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(3L, CLng(F.Scalar("SELECT BN_Fix_AccountPaymentType_ID FROM BN_Account WHERE RowID = " & id)))
            ' Editing only the payment type keeps both owners.
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM BN_AccountOwner WHERE BN_Account_ID = " & id)))
            ' The account screen that follows the save is closed.
            Assert.Single(OpenForms(Of BN_FrmNewAccount_2)()).Close()

            ' A company's account needs its activity, its place and its register number.
            search = Open(Of BN_FrmNewCustomer_1)("BN_FrmNewCustomer_1_Show")
            search.txtNationalNumber.Text = "0044444444"
            Click(search.btnDo)
            Click(Assert.Single(OpenForms(Of BN_FrmNewCustomer_2)()).btnDo)
            Click(Assert.Single(OpenForms(Of BN_FrmCustomerAccounts)()).btnNew)
            frm = Assert.Single(OpenForms(Of BN_FrmNewAccount_1)())
            frm.txtAccountNo.Text = "80002"
            frm.ucfBN_Fix_AccountType1.ID = 1
            frm.ucfBN_Fix_AccountType2.ID = 2
            frm.ucfBN_Fix_AccountPaymentType.ID = 1
            dlg.Screens(GetType(BN_FrmNewReturnLegalAccountType)) = Sub(s)
                                                                         Dim sel = CType(s, BN_FrmNewReturnLegalAccountType)
                                                                         sel.txtSearch.Text = "Trade"
                                                                         ' Save is pressed before Select, so the typed legal
                                                                         ' type is saved first and then returned to the
                                                                         ' account screen.
                                                                         sel.btnSave.Press()
                                                                         sel.btnSelect.Press()
                                                                     End Sub
            frm.btnSelectBN_LegalAccountType_ID.Press()
            frm.ucfBN_Fix_LegalAccountType.ID = 1
            frm.txtLegalAccCaption.Text = "Sadeghi Trading"
            Click(frm.btnDo)
            ' Even with the legal type, the legal kind and the caption filled in, the save is
            ' refused with a single message, and the screen is closed without saving.
            Assert.Equal({"خطا: نوع فعالیت حساب حقوقی را وارد کنید"}, dlg.Shown)
            frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Account numbers 9 and 10 are typed so that a text comparison would rank 9 above every longer
    ''' number. The proposal must follow the numeric highest instead.
    ''' </summary>
    <Fact>
    Public Sub NewAccount_ProposesTheNumberAfterTheHighest_AndSavesIt()
        Using dlg As New Dialogs(Main)
            ' Account numbers of one and two digits, typed; the third account keeps the proposal.
            NewCustomer("0011111111", "Nima", "Rahimi", AccountNo:="9").Close()
            NewCustomer("0022222222", "Sara", "Rahimi", AccountNo:="10").Close()
            ' The highest is taken numerically with CLng over every stored number. For example,
            ' with 9, 10 and 70003 stored, the result is 70003, not 9.
            Dim highest = F.Rows("SELECT AccountNo FROM BN_Account").Rows.Cast(Of DataRow)().Max(Function(r) CLng(r(0)))
            ' An empty AccountNo keeps the number the screen proposes.
            Dim shown = NewCustomer("0010101010", "Omid", "Rahimi", AccountNo:="")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' With 70003 the highest, the screen must show 70004.
            Assert.Equal((highest + 1).ToString(), shown.txtAccountNo.Text)
            shown.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Each national number is refused on the first screen with its own message, and the person
    ''' screen never opens.
    ''' </summary>
    <Theory>
    <InlineData("", "خطا: کد ملی را وارد کنید")>
    <InlineData("12345", "خطا: کد ملی صحیح نیست")>
    <InlineData("00123456ab", "خطا: کد ملی صحیح نیست")>
    Public Sub NewCustomer_RefusesAMissingOrMalformedNationalNumber(ByVal NationalNumber As String, ByVal Message As String)
        Using dlg As New Dialogs(Main)
            Dim search = Open(Of BN_FrmNewCustomer_1)("BN_FrmNewCustomer_1_Show")
            search.txtNationalNumber.Text = NationalNumber
            Click(search.btnDo)
            Assert.Equal({Message}, dlg.Shown)
            ' No person screen means the refusal stopped the flow at the first screen.
            Assert.Empty(OpenForms(Of BN_FrmNewCustomer_2)())
            search.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A deposit and then a withdrawal go through the teller screen. The balances, the account's
    ''' link to its latest transaction, the coffer's cash rows, the book page used and the postings
    ''' are all checked, and a withdrawal beyond the balance is refused.
    ''' </summary>
    <Fact>
    Public Sub CashDepositAndWithdrawal_KeepTheBalance_PostTheirDocuments_AndAnOverdraftIsRefused()
        ' The coffer must exist first, because the cash postings need its 1101 and the account
        ' type's 2101.
        Dim cofferID = Coffer()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("0055555555", "Sara", "Karimi")
            Dim accountNo = shown.txtAccountNo.Text
            shown.Close()
            ' The operation is picked by its code from the list of operations.
            Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
            ' The code list is answered with RowID 10, so the code box is filled with 10 by
            ' choosing it, not by typing it.
            dlg.Screens(GetType(MelriRia.FrmForienKeySelector)) = Sub(s)
                                                                      Dim sel = CType(s, MelriRia.FrmForienKeySelector)
                                                                      SelectRow(sel.GridEX1, "RowID", 10L)
                                                                      sel.btnReturn.Press()
                                                                  End Sub
            Click(codes.btnSelect)
            Assert.Equal("10", codes.txtBN_Fix_AccountTransactionType_RowCode.Text)
            codes.Close()
            ' A deposit of 5,000,000 with slip type 2.
            Dim deposit = Transaction("10", accountNo, "5000000", 2, "1")
            ' The label shows the operation's code and its caption.
            Assert.Equal("  10 واریز سایر", deposit.lblBN_Fix_AccountTransactionType_N.Text)
            ' A withdrawal of 1,200,000 on page 1001 of the customer's book, with slip type 1.
            Dim withdrawal = Transaction("20", accountNo, "1200000", 1, "1001")
            Assert.Equal({"توجه: عملیات با موفقیت انجام شد", "توجه: عملیات با موفقیت انجام شد"}, dlg.Shown)
            AssertNoErrors()
            ' The balance was 5,000,000 before, and 5,000,000 - 1,200,000 = 3,800,000 after, both
            ' shown with thousands separators.
            Assert.Equal("5,000,000", withdrawal.txtRemainedPrice_Old.Text)
            Assert.Equal("3,800,000", withdrawal.txtRemainedPrice_New.Text)
            dlg.Shown.Clear()
            ' 9,000,000 taken from a balance of 3,800,000 would leave -5,200,000.
            Dim overdraft = Transaction("20", accountNo, "9000000", 3, "3")
            Assert.Equal({"خطا: با انجام این ثبت موجودی حساب منفی می گردد" & vbCrLf & "ادامه عملیات ممکن نیست"}, dlg.Shown)
            ' The screen still shows the negative balance it refused to save.
            Assert.Equal("-5,200,000", overdraft.txtRemainedPrice_New.Text)
            overdraft.Close()

            Dim account = CLng(F.Scalar("SELECT RowID FROM BN_Account WHERE AccountNo = '" & accountNo & "'"))
            Dim rows = F.Rows("SELECT RowID, InPrice, OutPrice, RemainedPrice FROM BN_AccountTransaction WHERE BN_Account_ID = " & account & " ORDER BY RowID")
            ' Each row is read as in, out and balance: 5,000,000 in leaves 5,000,000, then
            ' 1,200,000 out leaves 3,800,000. The refused withdrawal left no row.
            Assert.Equal({"5000000,0,5000000", "0,1200000,3800000"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(1)).ToString("0") & "," & CDec(r(2)).ToString("0") & "," & CDec(r(3)).ToString("0")).ToArray())
            ' The account points at its latest transaction, which is the withdrawal.
            Assert.Equal(CLng(rows.Rows(1)(0)), CLng(F.Scalar("SELECT BN_AccountTransaction_ID_Last FROM BN_Account WHERE RowID = " & account)))
            ' There is one cash row per transaction in the user's coffer.
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_Cash WHERE TR_Coffer_ID = " & cofferID & " AND BN_AccountTransaction_ID IN (" & rows.Rows(0)(0).ToString() & "," & rows.Rows(1)(0).ToString() & ")")))
            ' The withdrawal on the first page of the account's book uses that page up.
            Assert.True(CBool(F.Scalar("SELECT P.IsUsed FROM BN_AccountTransaction T JOIN BN_AccountBookPage P ON P.RowID = T.BN_AccountBookPage_ID WHERE P.Serial = 1001 AND T.RowID = " & rows.Rows(1)(0).ToString())))
            ' The deposit: the coffer takes 5,000,000 in the first column, the account type's
            ' account with the account's float the same in the second; the withdrawal the reverse.
            Dim lines = F.Rows("SELECT D.AutoDocID, T.RowCode, D.AC_AccountFloat_ID, D.BedTot, D.BesTot FROM AC_DocD D JOIN AC_AccountTree T ON T.RowID = D.AC_AccountTree_ID WHERE D.AC_Fix_AutoDoc_ID IN (34, 37) AND D.AutoDocID IN (" & rows.Rows(0)(0).ToString() & "," & rows.Rows(1)(0).ToString() & ") ORDER BY D.RowID")
            ' The account's float appears on the account-type lines. The coffer's lines have no
            ' float, and they print as a dash.
            Dim float = CLng(F.Scalar("SELECT AC_AccountFloat_ID FROM BN_Account WHERE RowID = " & account))
            ' Deposit: 1101 takes a debit of 5,000,000 and 2101 with the float a credit of
            ' 5,000,000. Withdrawal: 2101 takes a debit of 1,200,000 and 1101 a credit of
            ' 1,200,000. The lines are in RowID order.
            Assert.Equal({"1101 - 5000000 0", "2101 " & float & " 0 5000000", "2101 " & float & " 1200000 0", "1101 - 0 1200000"},
                         lines.Rows.Cast(Of DataRow)().Select(Function(r) r(1).ToString() & " " & If(IsDBNull(r(2)), "-", r(2).ToString()) & " " & CDec(r(3)).ToString("0") & " " & CDec(r(4)).ToString("0")).ToArray())
        End Using
    End Sub
    ''' <summary>
    ''' Four operations with extra screens (POS, draft, cheque payment and transfer) are saved.
    ''' Their treasury records and balanced postings are checked, and the transfer's confirmation
    ''' posts commissions.
    ''' </summary>
    <Fact>
    Public Sub PosDraftChequeAndTransfer_AreSavedWithTheirTreasuryRecords_AndTheConfirmedTransferPostsItsCommissions()
        ' Only Coffer's setup is needed here; its return value is not.
        Coffer()
        ' The bank account, its POS and its cheque book pages are needed by the POS, draft and
        ' cheque screens.
        Dim bank = BankAccount()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("0066666666", "Ali", "Moradi")
            Dim accountNo = shown.txtAccountNo.Text
            shown.Close()
            ' A POS deposit of 300,000 against the newest POS.
            Transaction("11", accountNo, "300000", 2, "11", dlg, Sub(s)
                                                                    Dim pos = CType(s, BN_FrmNewAccountTransaction_POS_Temp)
                                                                    pos.ucfTR_BankAccountPOS.ID = CDbl(F.Scalar("SELECT MAX(RowID) FROM TR_BankAccountPOS"))
                                                                    pos.txtPOS_Bank.Text = "Mellat"
                                                                    pos.txtPOS_CardNo.Text = "6104-3377"
                                                                    pos.txtPOS_AccountOwnerName.Text = "Ali Moradi"
                                                                    pos.btnSaveHeader.Press()
                                                                End Sub)
            ' A draft deposit of 700,000 on the bank account, which brings the balance to
            ' 1,000,000.
            Transaction("12", accountNo, "700000", 2, "12", dlg, Sub(s)
                                                                    Dim draft = CType(s, BN_FrmNewAccountTransaction_Draft_Temp)
                                                                    draft.ucfTR_BankAccount.ID = bank
                                                                    draft.maskDraftFDate.Text = "1404/06/14"
                                                                    draft.txtDraftNo.Text = "D-9"
                                                                    draft.txtDraftBank.Text = "Sepah"
                                                                    draft.txtDraftBranch.Text = "Central"
                                                                    draft.txtDraftPersonName.Text = "Hasan"
                                                                    draft.btnSaveHeader.Press()
                                                                End Sub)
            ' A cheque payment of 100,000 from the first page of the bank's cheque book, which
            ' leaves 900,000.
            Transaction("22", accountNo, "100000", 3, "13", dlg, Sub(s)
                                                                    Dim cheque = CType(s, BN_FrmNewAccountTransaction_PayByChequePay_Temp)
                                                                    cheque.ucfTR_BankAccount.ID = bank
                                                                    cheque.ucfTR_ChequeBook.ID = CDbl(F.Scalar("SELECT MAX(RowID) FROM TR_ChequeBook"))
                                                                    cheque.cboTR_ChequeBookPage_ID.SelectedIndex = 0
                                                                    cheque.maskFDate2.Text = "1404/07/01"
                                                                    cheque.btnSaveHeader.Press()
                                                                End Sub)
            ' A transfer of 200,000 to another bank, which leaves 700,000.
            Dim transfer = Transaction("21", accountNo, "200000", 3, "14", dlg, Sub(s)
                                                                                   Dim payTo = CType(s, BN_FrmNewAccountTransaction_PayToBank_Temp)
                                                                                   payTo.txtPayToBank.Text = "Saderat"
                                                                                   payTo.txtPayToBranch.Text = "North"
                                                                                   payTo.txtPayToAccountNo.Text = "998877"
                                                                                   payTo.txtPayToPersonName.Text = "Mina"
                                                                                   payTo.btnSaveHeader.Press()
                                                                               End Sub)
            ' Four success messages, one per operation.
            Assert.Equal(4, dlg.Shown.Count)
            Assert.All(dlg.Shown, Sub(m) Assert.Equal("توجه: عملیات با موفقیت انجام شد", m))
            Assert.Empty(dlg.Screens)
            AssertNoErrors()
            ' Before the transfer the balance is 300,000 + 700,000 - 100,000 = 900,000, and after
            ' it 700,000.
            Assert.Equal("900,000", transfer.txtRemainedPrice_Old.Text)
            Assert.Equal("700,000", transfer.txtRemainedPrice_New.Text)

            Dim account = CLng(F.Scalar("SELECT RowID FROM BN_Account WHERE AccountNo = '" & accountNo & "'"))
            ' The four transaction rows, in the order they were typed: POS, draft, cheque,
            ' transfer.
            Dim ids = F.Rows("SELECT RowID FROM BN_AccountTransaction WHERE BN_Account_ID = " & account & " ORDER BY RowID").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray()
            Assert.Equal(4, ids.Length)
            Assert.Equal("Mellat", F.Scalar("SELECT CardBankName FROM TR_POSTransaction WHERE BN_AccountTransaction_ID = " & ids(0)))
            Assert.Equal("D-9", F.Scalar("SELECT Serial FROM TR_Draft WHERE BN_AccountTransaction_ID = " & ids(1)))
            ' The cheque payment reaches its book page through its detail row and header. It must
            ' be the first page, 5001.
            Assert.Equal(5001D, CDec(F.Scalar("SELECT P.Serial FROM BN_AccountTransaction T JOIN TR_ChequePayD D ON D.RowID = T.TR_ChequePayD_ID JOIN TR_ChequePayH H ON H.RowID = D.TR_ChequePayH_ID JOIN TR_ChequeBookPage P ON P.RowID = H.TR_ChequeBookPage_ID WHERE T.RowID = " & ids(2))))
            ' Each posting balances: POS, draft and cheque have their two lines, the transfer none
            ' until it is confirmed.
            For Each posting In ids.Take(3)
                ' For each of the first three transactions, the lines of kinds 34 to 40 must
                ' number two, with equal debit and credit sums.
                Dim sums = F.Rows("SELECT COUNT(*), SUM(BedTot), SUM(BesTot) FROM AC_DocD WHERE AutoDocID = " & posting & " AND AC_Fix_AutoDoc_ID BETWEEN 34 AND 40").Rows(0)
                Assert.Equal(2L, CLng(sums(0)))
                Assert.Equal(CDec(sums(1)), CDec(sums(2)))
            Next
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM AC_DocD WHERE AutoDocID = " & ids(3) & " AND AC_Fix_AutoDoc_ID = 40")))

            ' Code 40 lists the unconfirmed transfers; the transfer is confirmed paid from the
            ' coffer, with a commission taken from the account and one paid to the bank in cash.
            Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
            ' Code 40 opens the list of transfers waiting for confirmation.
            codes.txtBN_Fix_AccountTransactionType_RowCode.Text = "40"
            Click(codes.btnDo)
            Dim transfers = Assert.Single(OpenForms(Of BN_FrmNewAccountTransaction_3)())
            ' The transfer is picked by its RowID and opened for confirmation.
            SelectRow(transfers.GridEX1, "RowID", ids(3))
            Click(transfers.btnEdit)
            Dim confirm = Assert.Single(OpenForms(Of BN_FrmEditAccountTransaction_1)())
            ' The confirmation screen loads the destination account number typed for the transfer.
            Assert.Equal("998877", confirm.txtPayToAccountNo.Text)
            confirm.optFromCoffer.Checked = True
            confirm.maskPayToFDate.Text = "1404/06/16"
            confirm.txtPayToNo.Text = "H-55"
            ' One commission of 10,000 with kind index 1 and one of 5,000 with kind index 0. The
            ' balance check below shows that the 10,000 one is taken from the account.
            confirm.txtPayToWage1.Text = "10000"
            confirm.cboPayToWage1Type.SelectedIndex = 1
            confirm.txtPayToWage2.Text = "5000"
            confirm.cboPayToWage2Type.SelectedIndex = 0
            Click(confirm.btnSaveAndClose)
            ' Still four messages, so the confirmation added none.
            Assert.Equal(4, dlg.Shown.Count)
            AssertNoErrors()
            Assert.True(confirm.IsDisposed)
            Assert.Equal("1404/06/16", F.Scalar("SELECT PayToFDate FROM BN_AccountTransaction WHERE RowID = " & ids(3)))
            ' Find returns False, so the confirmed transfer has left the list.
            Assert.False(transfers.GridEX1.Find(transfers.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, ids(3), -1, 1))
            ' The commission from the account is a withdrawal of its own: the balance falls by it.
            Assert.Equal(690000D, CDec(F.Scalar("SELECT T.RemainedPrice FROM BN_Account A JOIN BN_AccountTransaction T ON T.RowID = A.BN_AccountTransaction_ID_Last WHERE A.RowID = " & account)))
            Dim posted = F.Rows("SELECT COUNT(*), SUM(BedTot), SUM(BesTot) FROM AC_DocD WHERE AutoDocID = " & ids(3) & " AND AC_Fix_AutoDoc_ID = 40").Rows(0)
            ' Eight lines, with debits and credits each summing to 225,000, so the confirmation's
            ' posting balances.
            Assert.Equal({8D, 225000D, 225000D}, {CDec(posted(0)), CDec(posted(1)), CDec(posted(2))})
            transfers.Close()
        End Using
    End Sub
    ''' <summary>
    ''' A transfer is confirmed as paid from the bank account with no commission, after the coffer's
    ''' cash posting account has been cleared. The posting still has its two lines, and neither is
    ''' on the coffer.
    ''' </summary>
    <Fact>
    Public Sub TransferPaidFromTheBankWithoutCommissions_PostsItsTwoLines_ThoughTheTellersCofferHasNoPostingAccount()
        Dim mainCoffer = Coffer()
        Dim bank = BankAccount()
        ' The cash account is kept so that Finally can give it back to the coffer.
        Dim cash = TreeAccount("1101")
        Using dlg As New Dialogs(Main)
            ' The coffer's posting is restored in Finally even if an assert fails, because other
            ' jobs post cash to it.
            Try
                Dim shown = NewCustomer("1088888888", "Kaveh", "Ahmadi")
                Dim accountNo = shown.txtAccountNo.Text
                shown.Close()
                ' A deposit of 1,000,000, so the 400,000 transfer has funds.
                Transaction("10", accountNo, "1000000", 2, "1")
                Transaction("21", accountNo, "400000", 3, "2", dlg, Sub(s)
                                                                       Dim payTo = CType(s, BN_FrmNewAccountTransaction_PayToBank_Temp)
                                                                       payTo.txtPayToBank.Text = "Saderat"
                                                                       payTo.txtPayToBranch.Text = "North"
                                                                       payTo.txtPayToAccountNo.Text = "665544"
                                                                       payTo.txtPayToPersonName.Text = "Leila"
                                                                       payTo.btnSaveHeader.Press()
                                                                   End Sub)
                ' The transfer's RowID, found by kind 21 and the account number.
                Dim transfer = CLng(F.Scalar("SELECT T.RowID FROM BN_AccountTransaction T JOIN BN_Account A ON A.RowID = T.BN_Account_ID WHERE T.BN_Fix_AccountTransactionType_ID = 21 AND A.AccountNo = '" & accountNo & "'"))
                Assert.Equal({"توجه: عملیات با موفقیت انجام شد", "توجه: عملیات با موفقیت انجام شد"}, dlg.Shown)
                dlg.Shown.Clear()

                ' In the treasury the teller's coffer loses its cash posting account.
                Dim coffers = OpenMenu(Of TR_FrmSelectCoffer)(102100102)
                SelectRow(coffers.GridEX1, "RowID", mainCoffer)
                Dim edit = OpenedBy(Of TR_FrmNewCoffer)(coffers.UcGridToolBar1.btnEdit)
                ' The coffer's posting row for its place kind is picked, and its account is
                ' cleared with the row's clear button.
                SelectRow(edit.AC_ucAccountTreeForOtherParts1.GridEX1, "RowID", CLng(Enums.AC_Fix_AccountType.TR_Fix_Place))
                ClickCell(edit.AC_ucAccountTreeForOtherParts1.GridEX1, "btnAC_AccountTree_ID_Clear")
                Click(edit.btnSaveAndClose)
                coffers.Close()
                Assert.Empty(dlg.Shown)
                ' The coffer's kind-5 row remains, with a null account.
                Assert.True(IsDBNull(F.Scalar("SELECT AC_AccountTree_ID FROM AC_AccountTree_ForOtherParts WHERE AC_Fix_AutoDocAccountType_ID = 5 AND OtherParts_RowID = " & mainCoffer)))

                ' Code 40: the transfer is confirmed paid from the bank account, with no commission.
                Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
                codes.txtBN_Fix_AccountTransactionType_RowCode.Text = "40"
                Click(codes.btnDo)
                Dim transfers = Assert.Single(OpenForms(Of BN_FrmNewAccountTransaction_3)())
                SelectRow(transfers.GridEX1, "RowID", transfer)
                Click(transfers.btnEdit)
                Dim confirm = Assert.Single(OpenForms(Of BN_FrmEditAccountTransaction_1)())
                ' The confirmation still shows the user's coffer.
                Assert.Equal("Main coffer", confirm.txtTR_Coffer_ID_N.Text)
                ' Paying from the bank account uses the chosen bank instead of the coffer.
                confirm.optFromBankAccount.Checked = True
                confirm.ucfTR_BankAccount.ID = bank
                confirm.maskPayToFDate.Text = "1404/06/16"
                confirm.txtPayToNo.Text = "H-66"
                Click(confirm.btnSaveAndClose)
                ' The confirmation goes through with no message, though the coffer has no cash
                ' account.
                Assert.Empty(dlg.Shown)
                AssertNoErrors()
                Assert.True(confirm.IsDisposed)
                transfers.Close()
                ' The account type's account with the account's float takes the amount, the bank
                ' account's account gives it; nothing posts to the coffer.
                Dim float = CLng(F.Scalar("SELECT AC_AccountFloat_ID FROM BN_Account WHERE AccountNo = '" & accountNo & "'"))
                Dim lines = F.Rows("SELECT T.RowCode, D.AC_AccountFloat_ID, D.BedTot, D.BesTot FROM AC_DocD D JOIN AC_AccountTree T ON T.RowID = D.AC_AccountTree_ID WHERE D.AC_Fix_AutoDoc_ID = 40 AND D.AutoDocID = " & transfer & " ORDER BY D.RowID")
                ' 2101 with the float takes a debit of 400,000 and 1102 a credit of 400,000. That
                ' is two lines, and neither is on 1101.
                Assert.Equal({"2101 " & float & " 400000 0", "1102 - 0 400000"},
                             lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & " " & If(IsDBNull(r(1)), "-", r(1).ToString()) & " " & CDec(r(2)).ToString("0") & " " & CDec(r(3)).ToString("0")).ToArray())
            Finally
                ' A refused confirmation leaves its screens open; they are closed and the coffer's
                ' cash account is given back for the other jobs.
                For Each screen In OpenForms(Of BN_FrmEditAccountTransaction_1)().Cast(Of Form)().Concat(OpenForms(Of BN_FrmNewAccountTransaction_3)())
                    ' Screens are closed before the posting is restored, so no screen of this job
                    ' is left open for the jobs after it.
                    screen.Close()
                Next
                F.InTransaction(Sub(tr, cn)
                                    Dim postings As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                                    ' Get_RowID finds the coffer's kind-5 row, and Update_ gives
                                    ' it 1101 again.
                                    Assert.True(postings.Update_(postings.Get_RowID(5, mainCoffer), cash))
                                End Sub)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' A received cheque is entered for an account chosen through the owners' chooser. It is
    ''' refused without a cheque number, then saved, posted and listed.
    ''' </summary>
    <Fact>
    Public Sub ChequeReceivedForAnAccount_IsSavedWithTheAccountPostedAndListed()
        Coffer()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("0077777777", "Nasrin", "Tehrani")
            Dim accountNo = shown.txtAccountNo.Text
            shown.Close()
            Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
            ' Code 30 opens the received-cheque screen.
            codes.txtBN_Fix_AccountTransactionType_RowCode.Text = "30"
            Click(codes.btnDo)
            Dim frm = Assert.Single(OpenForms(Of BN_FrmNewChequeRecHForAccount)())
            ' The account is picked from the accounts and their owners.
            dlg.Screens(GetType(BN_FrmReturnAccountOwner)) = Sub(s)
                                                                 Dim owners = CType(s, BN_FrmReturnAccountOwner)
                                                                 ' The chooser's row is found by account number, and
                                                                 ' its owner column must show the customer.
                                                                 SelectRow(owners.GridEX1, "AccountNo", accountNo)
                                                                 Assert.Equal("Nasrin Tehrani", owners.GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value)
                                                                 owners.btnSelect.Press()
                                                             End Sub
            ' The chosen account's number fills the screen.
            Click(frm.btnSelectAccountNo)
            Assert.Equal(accountNo, frm.txtAccountNo.Text)
            frm.txtFDate.Text = "1404/06/17"
            frm.txtPrice.Text = "450000"
            frm.maskFDate2.Text = "1404/08/01"
            frm.txtBankName.Text = "Tejarat"
            frm.txtShobeName.Text = "Azadi"
            frm.txtBankAccountNo.Text = "4455"
            ' The cheque's number is required: refused without it.
            Click(frm.btnSaveAndClose)
            Assert.Equal({"خطا: شماره چک را وارد کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.txtSerial.Text = "778899"
            Click(frm.btnSaveAndClose)
            ' One success message, from the second save.
            Assert.Equal({"توجه: عملیات با موفقیت انجام شد"}, dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed)

            Dim account = CLng(F.Scalar("SELECT RowID FROM BN_Account WHERE AccountNo = '" & accountNo & "'"))
            Dim cheque = F.Rows("SELECT RowID, Tot, Serial, GN_Person_ID FROM TR_ChequeRecH WHERE BN_Account_ID = " & account).Rows(0)
            Assert.Equal(450000D, CDec(cheque("Tot")))
            ' The cheque's person is the account owner's person.
            Assert.Equal(F.Scalar("SELECT C.GN_Person_ID FROM BN_AccountOwner O JOIN BN_Customer C ON C.RowID = O.BN_Customer_ID WHERE O.BN_Account_ID = " & account), cheque("GN_Person_ID"))
            ' One detail row under the cheque header.
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_ChequeRecD WHERE TR_ChequeRecH_ID = " & CLng(cheque("RowID")))))
            ' Posted: the coffer's cheques account takes it, the account type's account gives it.
            Dim lines = F.Rows("SELECT T.RowCode, D.BedTot, D.BesTot FROM AC_DocD D JOIN AC_AccountTree T ON T.RowID = D.AC_AccountTree_ID WHERE D.AC_Fix_AutoDoc_ID = 39 AND D.AutoDocID = " & CLng(cheque("RowID")) & " ORDER BY D.RowID")
            ' Kind 39, keyed by the cheque's RowID: 1103 takes a debit of 450,000 and 2101 a
            ' credit of 450,000.
            Assert.Equal({"1103 450000 0", "2101 0 450000"}, lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & " " & CDec(r(1)).ToString("0") & " " & CDec(r(2)).ToString("0")).ToArray())

            Dim list = Open(Of BN_FrmSelectChequeRecH_1)("BN_FrmSelectChequeRecH_1_Show")
            ' The list row is found by the cheque's serial.
            SelectRow(list.GridEX1, "Serial", "778899")
            Assert.Equal(450000D, CDec(list.GridEX1.CurrentRow.Cells("Tot").Value))
            Assert.Equal("Nasrin Tehrani", list.GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value)
            list.Close()
        End Using
    End Sub
    ''' <summary>
    ''' A new book of four pages is added through the teller's book chooser, and one page is banned
    ''' with a reason. The teller then sees the banned-page alarm, and withdrawals on the banned
    ''' page or on a serial outside the book are refused.
    ''' </summary>
    <Fact>
    Public Sub AccountBooks_ANewBookGetsItsPages_ABannedPageWarnsTheTeller_AndAWithdrawalOnItOrOffTheBookIsRefused()
        Coffer()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("0088888888", "Omid", "Rahimi")
            Dim accountNo = shown.txtAccountNo.Text
            shown.Close()
            Dim account = CLng(F.Scalar("SELECT RowID FROM BN_Account WHERE AccountNo = '" & accountNo & "'"))
            Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
            codes.txtBN_Fix_AccountTransactionType_RowCode.Text = "10"
            Click(codes.btnDo)
            Dim teller = Assert.Single(OpenForms(Of BN_FrmNewAccountTransaction_2)())
            teller.txtAccountNo.Text = accountNo
            ' The alarm is hidden before any page is banned.
            Assert.False(teller.btnDocSerialAlarm.Visible)

            ' Both counts start at -1 so they fail if never set, and failure holds anything thrown
            ' inside the handler.
            Dim booksShown = -1, pagesShown = -1
            Dim failure As Exception = Nothing
            dlg.Screens(GetType(BN_FrmSelectAccountBook)) =
                Sub(s)
                    Dim books = CType(s, BN_FrmSelectAccountBook)
                    Try
                    ' The inner handlers are registered from inside the book chooser's handler,
                    ' just before the button that opens each of their screens.
                    dlg.Screens(GetType(BN_FrmNewAccountBook)) = Sub(b)
                                                                     Dim book = CType(b, BN_FrmNewAccountBook)
                                                                     book.txtFirstSerial.Text = "3001"
                                                                     book.txtCountPage.Text = "4"
                                                                     book.btnSaveAndClose.Press()
                                                                 End Sub
                    books.UcGridToolBar1.btnNew.Press()
                    Application.DoEvents()
                    ' Two books: the one NewCustomer made and the one just added.
                    booksShown = books.GridEX1.RowCount
                    ' The new book's row is found by its first serial, 3001, given as a Double.
                    SelectRow(books.GridEX1, "FirstSerial", 3001.0)
                    ' The new book's pages are counted: four, 3001 to 3004.
                    pagesShown = books.GridEX2.RowCount
                    SelectRow(books.GridEX2, "Serial", 3002.0)
                    ' A banned page needs its reason: refused without, saved with it.
                    dlg.Screens(GetType(BN_FrmNewAccountBookPage)) = Sub(p)
                                                                         Dim page = CType(p, BN_FrmNewAccountBookPage)
                                                                         ' The first save has no reason, so it is refused
                                                                         ' with the one error message the job expects. The
                                                                         ' reason then lets the second save through.
                                                                         page.chkIsBanned.Checked = True
                                                                         page.btnSaveAndClose.Press()
                                                                         page.txtBanReason.Text = "Lost"
                                                                         page.btnSaveAndClose.Press()
                                                                     End Sub
                    books.btnEdit_D.Press()
                    Application.DoEvents()
                    Catch ex As Exception
                        failure = ex
                    Finally
                        ' The chooser is closed whether the steps passed or threw, so it isn't
                        ' left open.
                        books.Close()
                    End Try
                End Sub
            Click(teller.btnSelectBN_AccountBook)
            ' A failure from the handler surfaces here, before the asserts.
            If failure IsNot Nothing Then Throw failure
            Assert.Empty(dlg.Screens)
            Assert.Equal({"خطا: دلیل مسدودی را وارد کنید"}, dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2, booksShown)
            Assert.Equal(4, pagesShown)
            Dim pages = F.Rows("SELECT P.Serial, P.IsBanned, P.BanReason FROM BN_AccountBookPage P JOIN BN_AccountBook B ON B.RowID = P.BN_AccountBook_ID WHERE B.BN_Account_ID = " & account & " AND B.FirstSerial = 3001 ORDER BY P.Serial")
            ' Only 3002 is banned, with its reason. The other pages have no reason and print an
            ' empty value.
            Assert.Equal({"3001 False ", "3002 True Lost", "3003 False ", "3004 False "}, pages.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(0)).ToString("0") & " " & r(1).ToString() & " " & r(2).ToString()).ToArray())
            ' The teller is warned of the account's banned page when he takes the account again.
            teller.txtAccountNo.Text = ""
            teller.txtAccountNo.Text = accountNo
            ' Clearing the number and typing it again makes the screen load the account anew, and
            ' with it the alarm.
            Assert.True(teller.btnDocSerialAlarm.Visible)
            teller.btnDocSerialAlarm.Press()
            ' The alarm's message is the last one shown.
            Assert.Equal("هشدار: این حساب دارای برگه مسدودی می باشد", dlg.Shown.Last())
            teller.Close()
            ' A withdrawal on a page of the account's book (slip 1): the banned page is refused with
            ' its reason, a serial the book doesn't hold is refused; neither is saved.
            Transaction("10", accountNo, "500000", 2, "1")
            dlg.Shown.Clear()
            Transaction("20", accountNo, "100000", 1, "3002").Close()
            Transaction("20", accountNo, "100000", 1, "3999").Close()
            ' 3002 is refused with its ban reason after a blank line. 3999 is in no book, so it is
            ' refused as an invalid serial.
            Assert.Equal({"خطا: این برگه مسدود شده است" & vbCrLf & vbCrLf & "دلیل مسدودی: Lost", "خطا: سریال برگه معتبر نمی باشد"}, dlg.Shown)
            AssertNoErrors()
            ' Only the deposit was saved, and no page was used up.
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM BN_AccountTransaction WHERE BN_Account_ID = " & account)))
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM BN_AccountBookPage P JOIN BN_AccountBook B ON B.RowID = P.BN_AccountBook_ID WHERE P.IsUsed = 1 AND B.BN_Account_ID = " & account)))
        End Using
    End Sub

    ''' <summary>
    ''' A banned amount of 300,000 is set on the account, and a transfer that would leave less than
    ''' that is refused.
    ''' </summary>
    <Fact>
    Public Sub BannedAmount_IsSetOnTheAccount_AndATransferBelowItIsRefused()
        Coffer()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("0099999999", "Zahra", "Jafari")
            Dim accountNo = shown.txtAccountNo.Text
            shown.Close()
            Transaction("10", accountNo, "1000000", 2, "1")
            Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
            ' Code 80 opens the banned-amount screen.
            codes.txtBN_Fix_AccountTransactionType_RowCode.Text = "80"
            Click(codes.btnDo)
            Dim banned = Assert.Single(OpenForms(Of BN_FrmEditAccountBanned)())
            banned.txtAccountNo.Text = accountNo
            ' The screen shows the current balance: the 1,000,000 deposited.
            Assert.Equal("1,000,000", banned.txtRemainedPrice_Old.Text)
            banned.txtPrice.Text = "300000"
            banned.txtRowDesc.Text = "Court order"
            Click(banned.btnSaveAndClose)
            ' Two success messages: one for the deposit and one for the banned amount.
            Assert.Equal({"توجه: عملیات با موفقیت انجام شد", "توجه: عملیات با موفقیت انجام شد"}, dlg.Shown)
            AssertNoErrors()
            Dim account = F.Rows("SELECT BannedTot, BannedReason FROM BN_Account WHERE AccountNo = '" & accountNo & "'").Rows(0)
            Assert.Equal(300000D, CDec(account(0)))
            Assert.Equal("Court order", account(1))

            ' A transfer that would leave 200,000 of the banned 300,000 is refused.
            dlg.Shown.Clear()
            ' Taking 800,000 from 1,000,000 would leave 200,000, which is below the 300,000
            ' banned.
            Dim transfer = Transaction("21", accountNo, "800000", 3, "2")
            ' The teller screen shows the banned amount.
            Assert.True(transfer.txtBannedTot.Visible)
            Assert.Equal("300,000", transfer.txtBannedTot.Text)
            Assert.Equal({"خطا: بدلیل مسدودی حساب حق برداشت این مقدار وجه را ندارد" & vbCrLf & "ادامه عملیات ممکن نیست"}, dlg.Shown)
            ' Only the deposit's row exists, so the transfer wasn't saved.
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM BN_AccountTransaction T JOIN BN_Account A ON A.RowID = T.BN_Account_ID WHERE A.AccountNo = '" & accountNo & "'")))
            transfer.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Three customers are added. Relations go from the first to the other two and from the second
    ''' to the third, and a relation of a customer to himself is refused. The tree then shows each
    ''' node with its count of relations.
    ''' </summary>
    <Fact>
    Public Sub CustomerRelations_AreAddedBetweenCustomers_AndShownInTheirTree()
        Using dlg As New Dialogs(Main)
            For Each c In {("1011111111", "Akbar"), ("1022222222", "Fatemeh"), ("1033333333", "Reza")}
                NewCustomer(c.Item1, c.Item2, "Nouri").Close()
            Next
            ' Returns a customer's RowID, looked up by national number.
            Dim customer = Function(no As String) CLng(F.Scalar("SELECT C.RowID FROM BN_Customer C JOIN GN_Person P ON P.RowID = C.GN_Person_ID WHERE P.NationalNumber = '" & no & "'"))
            ' pick registers the customer chooser's answer for the next time the chooser opens.
            Dim pick = Sub(no As String) dlg.Screens(GetType(BN_FrmReturnCustomer)) = Sub(s)
                                                                                         Dim sel = CType(s, BN_FrmReturnCustomer)
                                                                                         SelectRow(sel.GridEX1, "BN_Customer_ID", customer(no))
                                                                                         sel.btnSelect.Press()
                                                                                     End Sub
            Dim list = Open(Of BN_FrmSelectCustomersRelations)("BN_FrmSelectCustomersRelations_Show")
            pick("1011111111")
            ' The list is for the chosen customer and starts with no relations.
            Click(list.btnSelectBN_Customer)
            Assert.Equal("Akbar Nouri", list.txtGN_Person_ID_N.Text)
            Assert.Equal(0, list.GridEX1.RowCount)

            Dim frm = OpenedBy(Of BN_FrmNewCustomersRelations)(list.UcGridToolBar1.btnNew)
            ' The new relation screen takes the list's customer as its first customer.
            Assert.Equal("Akbar Nouri", frm.txtGN_Person_ID_N_1.Text)
            ' The first customer cannot be his own relation.
            pick("1011111111")
            Click(frm.btnSelectBN_Customer_2)
            frm.txtRelationToCustomer1.Text = "همسر"
            ' The same customer on both sides is refused with one message.
            Click(frm.btnSaveAndNew)
            Assert.Equal({"خطا: مشتری اول و دوم نمی توانند یکی باشند"}, dlg.Shown)
            dlg.Shown.Clear()
            pick("1022222222")
            Click(frm.btnSelectBN_Customer_2)
            ' Choosing a valid second customer builds the relation's sentence in the result label.
            Assert.Equal("Fatemeh Nouri همسر Akbar Nouri می باشد", frm.lblResult.Text)
            ' Save and new keeps the screen open for the next relation.
            Click(frm.btnSaveAndNew)
            pick("1033333333")
            Click(frm.btnSelectBN_Customer_2)
            frm.txtRelationToCustomer1.Text = "فرزند"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed)
            ' Both relations now appear in the list.
            Assert.Equal(2, list.GridEX1.RowCount)
            ' The two relation texts stored for the first customer, in sorted order.
            Assert.Equal({"فرزند", "همسر"}, F.Rows("SELECT RelationToCustomer1 FROM BN_CustomersRelations WHERE BN_Customer_ID_1 = " & customer("1011111111") & " ORDER BY RelationToCustomer1").Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToArray())

            ' Fatemeh's own relation: her son; Akbar's tree then holds both, and his son under her.
            frm = OpenedBy(Of BN_FrmNewCustomersRelations)(list.UcGridToolBar1.btnNew)
            pick("1022222222")
            Click(frm.btnSelectBN_Customer_1)
            pick("1033333333")
            Click(frm.btnSelectBN_Customer_2)
            frm.txtRelationToCustomer1.Text = "فرزند"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            Dim tree = OpenedBy(Of BN_FrmCustomersRelations_Tree)(list.btnShowTree)
            Dim root = Assert.Single(tree.TreeView1.Nodes.Cast(Of TreeNode)())
            ' The root is the first customer, with his two relations.
            Assert.Equal("Akbar Nouri (2)", root.Text)
            ' His child nodes, sorted by text: the second customer with one relation and the third
            ' with none.
            Assert.Equal({"Fatemeh Nouri (1)", "Reza Nouri (0)"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).OrderBy(Function(t) t).ToArray())
            ' The third customer also appears under the second customer's node, through the second
            ' customer's own relation.
            Assert.Equal("Reza Nouri (0)", Assert.Single(root.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text.StartsWith("Fatemeh")).Nodes.Cast(Of TreeNode)()).Text)
            AssertNoErrors()
            tree.Close()
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A loan request is saved for an account. An acceptance above the requested amount is refused,
    ''' and a lower one is saved. Save and new keeps the account on the screen.
    ''' </summary>
    <Fact>
    Public Sub LoanRequest_IsAddedForAnAccount_AndAcceptedWithinTheRequestedAmount()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("1044444444", "Kamran", "Abbasi")
            Dim accountNo = shown.txtAccountNo.Text
            shown.Close()
            Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
            codes.txtBN_Fix_AccountTransactionType_RowCode.Text = "50"
            Click(codes.btnDo)
            Dim frm = Assert.Single(OpenForms(Of BN_FrmNewLoanRequestH)())
            ' The request number shown before saving is the one stored.
            Dim requestNo = frm.txtLoanRequestHNo.Text
            frm.txtAccountNo.Text = accountNo
            frm.txtPrice.Text = "20000000"
            frm.ucfBN_Fix_LoanRequestTo.ID = 1
            frm.cboAddDays.SelectedIndex = 1
            Click(frm.btnSaveAndClose)
            Assert.Equal({"توجه: عملیات با موفقیت انجام شد"}, dlg.Shown)
            AssertNoErrors()
            ' The request's latest detail row carries the amount, the payment count and the
            ' status.
            Dim request = F.Rows("SELECT H.RowID, H.LoanRequestHNo, D.Tot, D.PaymentCount, D.BN_Fix_LoanRequestDType_ID FROM BN_LoanRequestH H JOIN BN_LoanRequestD D ON D.RowID = H.BN_LoanRequestD_ID_Last JOIN BN_Account A ON A.RowID = H.BN_Account_ID WHERE A.AccountNo = '" & accountNo & "'").Rows(0)
            Assert.Equal(requestNo, request("LoanRequestHNo").ToString())
            ' 20,000,000 in ten payments, with detail type 1 for a new request.
            Assert.Equal({20000000D, 10D, 1D}, {CDec(request("Tot")), CDec(request("PaymentCount")), CDec(request("BN_Fix_LoanRequestDType_ID"))})

            ' The new requests; accepting more than requested is refused, then 15,000,000 in 10.
            dlg.Shown.Clear()
            Dim list = Open(Of BN_FrmSelectLoanRequestH)("BN_FrmSelectLoanRequestH_Show")
            ' Filtering the list by detail type 1 finds the new requests.
            list.ucfBN_Fix_LoanRequestDType.ID = 1
            list.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            SelectRow(list.GridEX1, "RowID", CLng(request("RowID")))
            ' The request has one detail row so far.
            Assert.Equal(1, list.GridEX2.RowCount)
            dlg.Screens(GetType(BN_FrmNewLoanRequestD_1)) = Sub(s)
                                                                Dim accept = CType(s, BN_FrmNewLoanRequestD_1)
                                                                Assert.Equal("20,000,000", accept.txtTotRequst.Text)
                                                                ' 25,000,000 is more than the 20,000,000 requested,
                                                                ' so it is refused. 15,000,000 is then saved in ten
                                                                ' payments.
                                                                accept.txtTot.Text = "25000000"
                                                                accept.txtPaymentCount.Text = "10"
                                                                accept.ucFDate.Value = "1404/06/20"
                                                                accept.btnSaveAndClose.Press()
                                                                accept.txtTot.Text = "15000000"
                                                                accept.btnSaveAndClose.Press()
                                                            End Sub
            list.btnAcceptRequest.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Screens)
            Assert.Equal("خطا: مبلغ تاییدی نمی تواند از مبلغ درخواست بیشتر باشد", dlg.Shown.First())
            AssertNoErrors()
            Dim accepted = F.Rows("SELECT D.Tot, D.PaymentCount, D.BN_Fix_LoanRequestDType_ID FROM BN_LoanRequestH H JOIN BN_LoanRequestD D ON D.RowID = H.BN_LoanRequestD_ID_Last WHERE H.RowID = " & CLng(request("RowID"))).Rows(0)
            ' The latest detail is now the acceptance: 15,000,000 in ten payments, with type 2.
            Assert.Equal({15000000D, 10D, 2D}, {CDec(accepted(0)), CDec(accepted(1)), CDec(accepted(2))})
            ' Two detail rows: the request and the acceptance.
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM BN_LoanRequestD WHERE BN_LoanRequestH_ID = " & CLng(request("RowID")))))
            list.Close()

            ' Save and new keeps the account on the screen for its next request.
            codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
            codes.txtBN_Fix_AccountTransactionType_RowCode.Text = "50"
            Click(codes.btnDo)
            frm = Assert.Single(OpenForms(Of BN_FrmNewLoanRequestH)())
            frm.txtAccountNo.Text = accountNo
            frm.txtPrice.Text = "5000000"
            frm.ucfBN_Fix_LoanRequestTo.ID = 1
            frm.cboAddDays.SelectedIndex = 1
            Click(frm.btnSaveAndNew)
            AssertNoErrors()
            ' The account number stays on the screen after Save and new.
            Assert.Equal(accountNo, frm.txtAccountNo.Text)
            frm.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Three transactions are made on one day, the first counted note by note. The job then checks
    ''' the account report and its cash count, a date filter, a deletion, the print list, the day's
    ''' journal and the account reports.
    ''' </summary>
    <Fact>
    Public Sub Reports_ShowTheTransactionsTyped_TheirBalanceAndCashCount_AndADeletedTransactionIsTakenOut()
        Dim cofferID = Coffer()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("1055555555", "Parisa", "Kazemi")
            Dim accountNo = shown.txtAccountNo.Text
            shown.Close()
            ' A deposit counted note by note: four of 500,000 and ten of 50,000.
            Dim codes = Open(Of BN_FrmNewAccountTransaction_1)("BN_FrmNewAccountTransaction_1_Show")
            codes.txtBN_Fix_AccountTransactionType_RowCode.Text = "10"
            Click(codes.btnDo)
            Dim teller = Assert.Single(OpenForms(Of BN_FrmNewAccountTransaction_2)())
            teller.txtAccountNo.Text = accountNo
            teller.txtFDate.Text = "1404/09/09"
            dlg.Screens(GetType(BN_FrmNewAccountTransactionSitvasion_Temp)) = Sub(s)
                                                                                   Dim count = CType(s, BN_FrmNewAccountTransactionSitvasion_Temp)
                                                                                   ' Rows 0 and 2 of the count grid get 4 and 10, so
                                                                                   ' the total is 4 × 500,000 + 10 × 50,000 =
                                                                                   ' 2,500,000.
                                                                                   TypeCell(count.GridEX1, 0, "MoneyTypeCount", "4")
                                                                                   TypeCell(count.GridEX1, 2, "MoneyTypeCount", "10")
                                                                                   count.btnSaveHeader.Press()
                                                                               End Sub
            ' The price button opens the count screen and fills the price from its total:
            ' 2,500,000.
            Click(teller.btnPrice)
            Assert.Equal("2,500,000", teller.txtPrice.Text)
            teller.ucfBN_Fix_AccountTransactionType2.ID = 2
            teller.txtDocSerial.Text = "1"
            Click(teller.btnSaveAndClose)
            ' 700,000 out and then 300,000 in, on the same day.
            Transaction("20", accountNo, "700000", 3, "2", FDate:="1404/09/09")
            Transaction("10", accountNo, "300000", 2, "3", FDate:="1404/09/09")
            ' Three success messages.
            Assert.Equal(3, dlg.Shown.Count)
            AssertNoErrors()

            ' The account's transactions with their balance; the first one's cash count.
            Dim report = Open(Of BN_FrmReportAccountTransaction)("BN_FrmReportAccountTransaction_Show")
            report.txtAccountNo.Text = accountNo
            Assert.Equal(3, report.GridEX1.RowCount)
            ' The balances run 2,500,000, then 2,500,000 - 700,000 = 1,800,000, then + 300,000 =
            ' 2,100,000.
            Assert.Equal("2,100,000", report.txtRemainedPrice.Text)
            Assert.Equal({"2500000 0 2500000", "0 700000 1800000", "300000 0 2100000"}, Enumerable.Range(0, 3).Select(Function(i) String.Join(" ", {"InPrice", "OutPrice", "RemainedPrice"}.Select(Function(k) CDec(report.GridEX1.GetRow(i).Cells(k).Value).ToString("0")))).ToArray())
            report.GridEX1.MoveTo(0)
            dlg.Screens(GetType(BN_FrmReportAccountTransactionSitvasion)) = Sub(s)
                                                                                Dim count = CType(s, BN_FrmReportAccountTransactionSitvasion)
                                                                                ' The first transaction's count shows the two kinds
                                                                                ' of note typed, totalling 2,500,000.
                                                                                Assert.Equal(2, count.GridEX1.RowCount)
                                                                                Assert.Equal(2500000D, CDec(count.GridEX1.GetTotalRow().Cells("Total").Value))
                                                                                count.Close()
                                                                            End Sub
            report.btnSitvasion.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Screens)
            report.chkFilter_FDateOrDocNo.Checked = True
            ' A filter on the day after finds no rows.
            report.UcFarsiDate1.Value = "1404/09/10"
            report.UcFarsiDate2.Value = "1404/09/10"
            Click(report.btnSearch)
            Assert.Equal(0, report.GridEX1.RowCount)
            ' From the transactions' day to the day after, all three rows return.
            report.UcFarsiDate1.Value = "1404/09/09"
            Click(report.btnSearch)
            Assert.Equal(3, report.GridEX1.RowCount)

            ' The withdrawal is deleted: its cash record and posting go, the balances after it follow.
            Dim withdrawal = CLng(report.GridEX1.GetRow(1).Cells("RowID").Value)
            report.GridEX1.MoveTo(1)
            ' The selection is set to that row alone, so Delete removes only the withdrawal.
            report.GridEX1.SelectedItems.Clear()
            report.GridEX1.SelectedItems.Add(1)
            dlg.Shown.Clear()
            report.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' A confirmation, then a count of one deleted record.
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2, report.GridEX1.RowCount)
            ' Without the withdrawal, the balance is 2,500,000 + 300,000 = 2,800,000.
            Assert.Equal("2,800,000", report.txtRemainedPrice.Text)
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_Cash WHERE BN_AccountTransaction_ID = " & withdrawal)))
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM AC_DocD WHERE AC_Fix_AutoDoc_ID = 37 AND AutoDocID = " & withdrawal)))
            ' The account's latest balance is recomputed to 2,800,000.
            Assert.Equal(2800000D, CDec(F.Scalar("SELECT T.RemainedPrice FROM BN_Account A JOIN BN_AccountTransaction T ON T.RowID = A.BN_AccountTransaction_ID_Last WHERE A.AccountNo = '" & accountNo & "'")))
            ' Its print button hands the report list the rows shown.
            report.UcGridToolBar1.btnFastReports.Press()
            Application.DoEvents()
            Dim reports = Assert.Single(OpenForms(Of MelriRia.FrmTblFastReports)())
            ' The report list receives a DataView of the two rows left.
            Assert.Equal(2, CType(reports.ReportData_, DataView).Count)
            reports.Close()
            report.Close()

            ' The day's journal of the user: the two deposits, summed by kind.
            Dim journal = Open(Of BN_FrmReportAccountTransactionRozname)("BN_FrmReportAccountTransactionRozname_Show")
            journal.UcFarsiDate1.Value = "1404/09/09"
            journal.UcFarsiDate2.Value = "1404/09/09"
            Click(journal.btnSearch)
            Assert.Equal(2, journal.GridEX1.RowCount)
            SelectRow(journal.GridEX2, "BN_Fix_AccountTransactionType_ID", 10L)
            ' Deposits (code 10): two records, 2,800,000 in and nothing out.
            Assert.Equal({2D, 2800000D, 0D}, {"CountRecords", "InPrice", "OutPrice"}.Select(Function(k) CDec(journal.GridEX2.CurrentRow.Cells(k).Value)).ToArray())
            journal.Close()

            ' The accounts with their last balance, and the accounts opened by day of this month.
            Dim accounts = Open(Of BN_FrmReportAccount_1)("BN_FrmReportAccount_1_Show")
            SelectRow(accounts.GridEX1, "AccountNo", accountNo)
            ' The account's last balance is 2,800,000.
            Assert.Equal(2800000D, CDec(accounts.GridEX1.CurrentRow.Cells("RemainedPrice").Value))
            Assert.Equal("Parisa Kazemi", accounts.GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value)
            accounts.Close()
            Dim opened = Open(Of BN_FrmReportAccount_2)("BN_FrmReportAccount_2_Show")
            Click(opened.btnSearch)
            ' The day of the month is read from characters 9 and 10 of the server date, e.g. 17
            ' for a date ending in /17.
            Dim today = CInt(PublicVariables.FDate_Server.Substring(8, 2))
            ' The chart's points are zero-based by day, so day 17 is point 16. Its value must
            ' equal the count of accounts opened today.
            Assert.Equal(CDbl(F.Scalar("SELECT COUNT(*) FROM BN_Account WHERE FDateOpen = '" & PublicVariables.FDate_Server & "'")), opened.Chart1.Series(0).Points(today - 1).YValue)
            ' At least this job's account was opened today.
            Assert.True(opened.Chart1.Series(0).Points(today - 1).YValue >= 1)
            opened.Close()
            AssertNoErrors()
        End Using
    End Sub

    ''' <summary>
    ''' A new user gets the coffer as his default through the user list's settings screen, and the
    ''' screen shows that coffer when opened again.
    ''' </summary>
    <Fact>
    Public Sub DefaultCofferOfATeller_IsSetInTheUserList_WhereTheTellersRefusalPointsTo()
        Dim cofferID = Coffer()
        Dim uid = Guid.NewGuid()
        ' The user is inserted through the layer with a fresh identifier, which is then used to
        ' read back its RowID.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Security.SC_UserInfo(tr, cn).Insert_("Teller", "teller", "t", "", False, uid)))
        Dim teller = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SC_UserInfo", uid.ToString()))
        ' The user list is opened through its menu code.
        Dim users = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
        SelectRow(users.GridEX1, "RowID", teller)
        Assert.Empty(WithModal(Of SC_FrmEditAppUserSettings)(Sub() users.btnUserSettings.Press(),
                                                             Sub(s)
                                                                 ' -1 means the new user has no coffer yet.
                                                                 Assert.Equal(-1L, CLng(s.ucfTR_Coffer_ID.ReturnId))
                                                                 s.ucfTR_Coffer_ID.ID = cofferID
                                                                 s.btnSaveAndClose.Press()
                                                             End Sub))
        ' The new user's settings row carries the coffer.
        Assert.Equal(cofferID, CLng(F.Scalar("SELECT TR_Coffer_ID FROM SC_AppUserSettings WHERE SC_UserInfo_ID = " & teller)))
        ' Opened again, the screen shows the teller's coffer.
        Assert.Empty(WithModal(Of SC_FrmEditAppUserSettings)(Sub() users.btnUserSettings.Press(),
                                                             Sub(s) Assert.Equal(cofferID, CLng(s.ucfTR_Coffer_ID.ReturnId))))
        users.Close()
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' The current user's coffer balance opens the ledger of 1101, the coffer's cash account, with
    ''' its filters locked.
    ''' </summary>
    <Fact>
    Public Sub CofferBalanceOfTheUser_OpensTheLedgerOfTheCoffersPostingAccount()
        Coffer()
        Using dlg As New Dialogs(Main)
            ERP_WinFormApp.General.GN_FormManager.BN_MojodiSandoghCurrentUser_Show()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' The ledger screen is told apart from any other open ledgers by its Name.
            Dim ledger = Assert.Single(OpenForms(Of AC_FrmReportDaftarHesab)().Where(Function(f) f.Name = "BN_MojodiSandoghCurrentUser"))
            Assert.Equal("1101", ledger.txtAC_AccountTree_ID_C.Text)
            ' The filter panel is disabled, so the account can't be changed.
            Assert.False(ledger.PanelFilter.Enabled)
            ledger.Close()
        End Using
    End Sub
#End Region
End Class
