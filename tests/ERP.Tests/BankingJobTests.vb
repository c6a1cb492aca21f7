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

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

#Region "A user's steps"
    ''' <summary>Calls the GN_FormManager method of a banking button and returns the screen it opened.</summary>
    Private Shared Function Open(Of T As Form)(ByVal Method As String) As T
        Dim before = OpenForms(Of T)()
        GetType(ERP_WinFormApp.General.GN_FormManager).GetMethod(Method).Invoke(Nothing, Nothing)
        Application.DoEvents()
        Return Assert.Single(OpenForms(Of T)().Except(before))
    End Function

    Private Shared Sub Click(ByVal Button As Button)
        Button.PerformClick()
        Application.DoEvents()
    End Sub

    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>
    ''' An account of the account tree, typed in the accounting module; inserted through the layer
    ''' once a code.
    ''' </summary>
    Private Shared Function TreeAccount(ByVal Code As String) As Long
        Dim id = F.Scalar("SELECT RowID FROM AC_AccountTree WHERE RowCode = '" & Code & "'")
        If id IsNot Nothing Then Return CLng(id)
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn).Insert_(-1, -1, Code, "Account " & Code, "", uid)))
        Return CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", uid))
    End Function

    ''' <summary>Gives every row of the posting-account grid the account Code through its chooser.</summary>
    Private Shared Sub ChooseAccounts(ByVal Dlg As Dialogs, ByVal Grid As GridEX, ByVal Code As String)
        Dim account = TreeAccount(Code)
        For r = 0 To Grid.RowCount - 1
            Grid.MoveTo(r)
            Dlg.Screens(GetType(AC_FrmReturnAccountLastLevel)) =
                Sub(s)
                    Dim sel = CType(s, AC_FrmReturnAccountLastLevel)
                    sel.txtSearch.Text = Code
                    SelectRow(sel.GridEX1, "RowID", account)
                    sel.btnSelect.PerformClick()
                End Sub
            ClickCell(Grid, "btnAC_AccountTree_ID")
            Assert.Equal(Code, Grid.GetRow(r).Cells("AC_AccountTree_ID_C").Value)
        Next
    End Sub

    ''' <summary>
    ''' Adds a customer on the new-customer screens (national number, then the person) and his
    ''' first account (type, real person, payment type, first serial and pages of its book); returns
    ''' the account screen that follows the save.
    ''' </summary>
    Private Shared Function NewCustomer(ByVal NationalNumber As String, ByVal First As String, ByVal Last As String, Optional ByVal AccountType As Integer = 3) As BN_FrmNewAccount_2
        Dim search = Open(Of BN_FrmNewCustomer_1)("BN_FrmNewCustomer_1_Show")
        search.txtNationalNumber.Text = NationalNumber
        Click(search.btnDo)
        Dim person = Assert.Single(OpenForms(Of BN_FrmNewCustomer_2)())
        person.txtFirstName.Text = First
        person.txtLastName.Text = Last
        Click(person.btnDo)
        Dim account = Assert.Single(OpenForms(Of BN_FrmNewAccount_1)())
        account.ucfBN_Fix_AccountType1.ID = AccountType
        account.ucfBN_Fix_AccountType2.ID = 1
        account.ucfBN_Fix_AccountPaymentType.ID = 1
        account.txtFirstSerial.Text = "1001"
        account.txtCountPage.Text = "10"
        Click(account.btnDo)
        Return Assert.Single(OpenForms(Of BN_FrmNewAccount_2)())
    End Function
#End Region

#Region "Jobs"
    <Fact>
    Public Sub AccountTypes_AreListed_AndTheSelectedTakeTheirPostingAccount()
        Using dlg As New Dialogs(Main)
            Dim list = Open(Of BN_FrmSelectFix_AccountType1)("BN_FrmSelectFix_AccountType1_Show")
            Assert.Equal(3, list.GridEX1.RowCount)
            SelectRow(list.GridEX1, "RowID", 3L)
            Assert.Equal("جاری", list.GridEX1.CurrentRow.Cells("Caption").Value)
            Dim third = list.GridEX1.CurrentRow.RowIndex
            SelectRow(list.GridEX1, "RowID", 1L)
            list.GridEX1.SelectedItems.Add(third)

            Dim typesShown = -1
            dlg.Screens(GetType(AC_FrmBatchUpdateAccountTree_ForOtherParts)) =
                Sub(f)
                    Dim frm = CType(f, AC_FrmBatchUpdateAccountTree_ForOtherParts)
                    typesShown = frm.AC_ucAccountTreeForOtherParts1.GridEX1.RowCount
                    ChooseAccounts(dlg, frm.AC_ucAccountTreeForOtherParts1.GridEX1, "5101")
                    frm.btnSaveAndClose.PerformClick()
                    Application.DoEvents()
                    frm.Close()
                End Sub
            list.UcGridToolBar1.btnEdit.RaiseClick()
            Application.DoEvents()
            Assert.Empty(dlg.Screens)
            AssertNoErrors()
            Assert.Equal(1, typesShown)
            Assert.Equal({"توجه: تعداد 2 رکورد با موفقیت بروزرسانی گردید "}, dlg.Shown)
            Dim saved = F.Rows("SELECT OtherParts_RowID, AC_AccountTree_ID FROM AC_AccountTree_ForOtherParts WHERE AC_Fix_AutoDocAccountType_ID = 32 ORDER BY OtherParts_RowID")
            Assert.Equal({1L, 3L}, saved.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray())
            Assert.All(saved.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal(TreeAccount("5101"), CLng(r(1))))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SpecialAccountsOfBanking_TakeTheirPostingAccount()
        Using dlg As New Dialogs(Main)
            ' The main window's menu item calls the manager with the banking system.
            ERP_WinFormApp.General.GN_FormManager.GN_FrmSelectFix_SpecialAccounts_Show(Enums.GN_Fix_Systems.BN)
            Application.DoEvents()
            Dim list = Assert.Single(OpenForms(Of GN_FrmSelectFix_SpecialAccounts)())
            Assert.Equal(2, list.GridEX1.RowCount)
            SelectRow(list.GridEX1, "RowID", CLng(Enums.AC_Fix_FreeType_Ref.Welmevia_CommissionReceived))
            Dim frm = OpenedBy(Of GN_FrmNewFix_SpecialAccounts)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("درآمد کارمزد دریافتی", frm.txtCaption.Text)
            ChooseAccounts(dlg, frm.AC_ucAccountTreeForOtherParts1.GridEX1, "6201")
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed)
            Assert.Equal(TreeAccount("6201"), CLng(F.Scalar("SELECT AC_AccountTree_ID FROM AC_AccountTree_ForOtherParts WHERE AC_Fix_AutoDocAccountType_ID = 33 AND OtherParts_RowID = 2")))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Customer_IsAddedWithHisFirstAccountAndItsBook_FoundAndEdited()
        Using dlg As New Dialogs(Main)
            Dim shown = NewCustomer("0012345678", "Reza", "Amini")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim person = F.Rows("SELECT P.RowID, P.RowName, C.RowID FROM GN_Person P JOIN BN_Customer C ON C.GN_Person_ID = P.RowID WHERE P.NationalNumber = '0012345678'").Rows(0)
            Assert.Equal("Reza Amini", person(1))
            Dim account = F.Rows("SELECT A.RowID, A.AccountNo, A.BN_Fix_AccountType1_ID, F.RowName FROM BN_Account A JOIN AC_AccountFloat F ON F.RowID = A.AC_AccountFloat_ID JOIN BN_AccountOwner O ON O.BN_Account_ID = A.RowID WHERE O.BN_Customer_ID = " & CLng(person(2))).Rows(0)
            Assert.Equal(shown.txtAccountNo.Text, account("AccountNo"))
            Assert.Equal(3L, CLng(account("BN_Fix_AccountType1_ID")))
            Assert.Equal(account("AccountNo").ToString() & " جاری-Reza Amini", account("RowName"))
            ' The owners' grid of the account screen, and the book's ten pages from the first serial.
            Assert.Equal(1, shown.GridEX1.RowCount)
            Assert.Equal("Reza Amini", shown.GridEX1.GetRow(0).Cells("GN_Person_ID_N").Value)
            Assert.Equal({1001D, 1010D}, F.Rows("SELECT MIN(P.Serial), MAX(P.Serial) FROM BN_AccountBookPage P JOIN BN_AccountBook B ON B.RowID = P.BN_AccountBook_ID WHERE B.BN_Account_ID = " & CLng(account("RowID"))).Rows(0).ItemArray.Select(Function(v) CDec(v)).ToArray())
            shown.Close()

            ' Found in the customer list by a word of the name.
            Dim list = Open(Of BN_FrmSelectCustomer)("BN_FrmSelectCustomer_Show")
            Assert.Equal(0, list.GridEX1.RowCount)
            list.ucWhere1.cboFields.SelectedIndex = 1
            list.ucWhere1.txtSearch1.Text = "Amini"
            list.ucWhere1.btnSearch.PerformClick()
            Application.DoEvents()
            Assert.Equal(1, list.GridEX1.RowCount)
            Assert.Equal("0012345678", list.GridEX1.GetRow(0).Cells("NationalNumber").Value)
            list.Close()

            ' The national number of a customer opens his screen to view; Edit, Save and close.
            Dim search = Open(Of BN_FrmNewCustomer_1)("BN_FrmNewCustomer_1_Show")
            search.txtNationalNumber.Text = "0012345678"
            Click(search.btnDo)
            Dim view = Assert.Single(OpenForms(Of BN_FrmNewCustomer_2)())
            Assert.Equal("Amini", view.txtLastName.Text)
            Assert.True(view.txtLastName.ReadOnly)
            Click(view.btnEdit)
            view.txtLastName.Text = "Amini Rad"
            Click(view.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(view.IsDisposed)
            Assert.Equal("Reza Amini Rad", F.Scalar("SELECT RowName FROM GN_Person WHERE RowID = " & CLng(person(0))))
            Assert.Equal(account("AccountNo").ToString() & " جاری-Reza Amini Rad", F.Scalar("SELECT F.RowName FROM BN_Account A JOIN AC_AccountFloat F ON F.RowID = A.AC_AccountFloat_ID WHERE A.RowID = " & CLng(account("RowID"))))
        End Using
    End Sub
#End Region
End Class
