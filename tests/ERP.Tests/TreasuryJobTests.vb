' Drives the treasury screens end to end through the running main window. Each test opens a screen
' by its menu code, fills its controls and presses its buttons as a user would, then checks the
' message boxes Dialogs captured, the grids, and the database rows. Records a screen only reads
' are inserted straight through the database layer's Insert_ classes and found again by a
' generated unique identifier. Cheque tests first build a Desk of linked records whose posting
' accounts are coded from a tag, so the accounting lines each operation posts can be read back as
' account codes with their debit and credit. Every test ends by asserting that the fixture's
' shared exception list stayed empty.
Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The treasury's base data, cheques and reports (menu 1021xx) behind the module's licence check:
''' each screen opened through Do_Functions with the main window up, driven as a user types and
''' clicks, its rows checked on screen and in the database, and the accounting documents the cheque
''' operations post read back.
''' </summary>
Public Class TreasuryJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' The main window held by the class fixture; every Dialogs scope in these tests is built on
    ''' it.
    ''' </summary>
    Private ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' The fixture's list of caught exceptions. The same list object serves every test in the
    ''' class, so it is emptied when each test's instance is built.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test but creates the class fixture once,
    ''' so the Clear here keeps one test's exceptions from failing the next.
    ''' </summary>
    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

#Region "A user's steps"
    ''' <summary>
    ''' The failure message joins every collected exception, one per line, so a failing test shows
    ''' all of them rather than only a count.
    ''' </summary>
    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>
    ''' Application.DoEvents runs the window messages the press queued, so forms it opens, grids it
    ''' refills and boxes it shows are in place before the next assertion.
    ''' </summary>
    Private Shared Sub Click(ByVal Button As Button)
        Button.Press()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Rows are read by index from 0 to RowCount - 1, so the list follows the grid's current sort
    ''' and filter. A filtered grid gives only the visible rows.
    ''' </summary>
    Private Shared Function Values(ByVal Grid As GridEX, ByVal Column As String) As List(Of String)
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) CStr(Grid.GetRow(i).Cells(Column).Value)).ToList()
    End Function

    ''' <summary>The names in a list that the test typed, in order (the rows the cheque jobs read end with their desk's number).</summary>
    Private Shared Function Typed(ByVal Grid As GridEX) As String()
        ' Sorting makes the result independent of grid order. For example, {"Main coffer", "Coffer
        ' 61", "Branch coffer"} becomes {"Branch coffer", "Main coffer"}: "Coffer 61" ends in a
        ' digit and is dropped as a desk row.
        Return Values(Grid, "RowName").Where(Function(n) Not Char.IsDigit(n.Last())).OrderBy(Function(n) n).ToArray()
    End Function

    ''' <summary>
    ''' Where is pasted into the SQL as it stands, so callers quote their own strings and use N'...'
    ''' for Unicode names.
    ''' </summary>
    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    ''' <summary>
    ''' MAX picks the newest of several matching rows. Callers expect at least one match, since CLng
    ''' cannot convert the NULL that MAX returns for none.
    ''' </summary>
    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    ''' <summary>A last-level account of the chart (typed in the accounting module), inserted through the layer.</summary>
    Private Shared Function NewAccount(ByVal Code As String, ByVal Name As String) As Long
        ' Insert_ reports only True or False, so a fresh unique identifier is handed to it and
        ' then used to look the new row's RowID up.
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        ' The Assert inside the transaction fails the test at once if the layer refuses the
        ' insert.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn).Insert_(-1, -1, Code, Name, "", uid)))
        Return CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountTree", uid))
    End Function

    ''' <summary>Gives every posting-account type that an entry screen's grid lists the account, through the row's chooser.</summary>
    Private Shared Sub PickAccounts(ByVal Dlg As Dialogs, ByVal Grid As GridEX, ByVal Account As Long)
        ' One pass for each posting-account type the screen's grid lists. On an empty grid nothing
        ' is picked, and no error is raised.
        For r = 0 To Grid.RowCount - 1
            ' Making the row current lets the cell button that ClickCell presses act on this row.
            Grid.MoveTo(r)
            ' The handler is set before the click because the chooser opens during ClickCell. It
            ' is set again on each pass so every opening of the chooser has one.
            Dlg.Screens(GetType(AC_FrmReturnAccountLastLevel)) =
                Sub(s)
                    Dim sel = CType(s, AC_FrmReturnAccountLastLevel)
                    ' The chooser's row is found by RowID, so the account's code and name play no
                    ' part in the choice.
                    SelectRow(sel.GridEX1, "RowID", Account)
                    sel.btnSelect.Press()
                End Sub
            ClickCell(Grid, "btnAC_AccountTree_ID")
            ' Confirms that the chooser's choice was written back into this row of the entry grid.
            Assert.Equal(Account, CLng(Grid.GetRow(r).Cells("AC_AccountTree_ID").Value))
        Next
    End Sub

    ''' <summary>Inserts a row through the layer class's Insert_ (data the job under test reads) and returns its RowID.</summary>
    Private Shared Function Inserted(ByVal Table As String, ByVal Insert As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        ' The same insert-then-look-up steps as NewAccount. The caller's lambda receives the
        ' transaction, the connection and the identifier, and returns Insert_'s result.
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        F.InTransaction(Sub(tr, cn) Assert.True(Insert(tr, cn, uid)))
        Return CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(Table, uid))
    End Function

    Private Shared Function NewBank(ByVal Code As String, ByVal Name As String) As Long
        ' A bank account with no opening balance type, a zero amount and no posting accounts.
        Return Inserted("TR_BankAccount", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_BankAccount(tr, cn).Insert_(Code, Name, Enums.AC_Fix_RemainedType.None, 0, "", uid))
    End Function
#End Region

#Region "Base data"
    <Fact>
    Public Sub BankAccount_NewEditDelete_WithItsPostingAccounts()
        ' The account is created before the screen opens, so the chooser's list can contain it.
        Dim account = NewAccount("1101", "Bank Melli")
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TR_FrmSelectBankAccount)(102100100)
            Dim frm = OpenedBy(Of TR_FrmNewBankAccount)(list.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = "Melli central"
            Click(frm.btnSaveAndClose)
            ' With only a name typed, the save stops on exactly one error message and the form
            ' stays open for the next try.
            Assert.Equal({"خطا: شماره حساب را وارد کنید"}, dlg.Shown)
            ' Shown is cleared after each expected message, so the later Assert.Empty checks see
            ' only boxes raised by the next step.
            dlg.Shown.Clear()

            frm.txtRowCode.Text = "1001-1"
            ' An opening balance with its remained type, both read back from TR_BankAccount
            ' further down.
            frm.ucmRemainedTot.Value = 5000000
            frm.cboAC_Fix_RemainedType.SelectedIndex = frm.cboAC_Fix_RemainedType.FindStringExact("بدهکار")
            ' PickAccounts does nothing on an empty grid, so this check keeps the later link
            ' assertion meaningful.
            Assert.True(frm.AC_ucAccountTreeForOtherParts1.GridEX1.RowCount > 0, "the bank account lists no posting-account types")
            PickAccounts(dlg, frm.AC_ucAccountTreeForOtherParts1.GridEX1, account)
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            ' A successful save-and-close disposes the form, which is how the test knows the save
            ' went through.
            Assert.True(frm.IsDisposed, "the bank account screen stays open after save")
            ' A second bank account with neither a balance nor posting accounts also saves without
            ' any message.
            frm = OpenedBy(Of TR_FrmNewBankAccount)(list.UcGridToolBar1.btnNew)
            frm.txtRowCode.Text = "2002-2"
            frm.txtRowName.Text = "Saderat"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim melli = IdOf("TR_BankAccount", "RowCode = N'1001-1'")
            ' The typed opening balance is stored exactly, as a decimal.
            Assert.Equal(5000000D, CDec(F.Scalar("SELECT RemainedTot FROM TR_BankAccount WHERE RowID = " & melli)))
            Assert.Equal("بدهکار", F.Scalar("SELECT RT.RowName FROM TR_BankAccount A JOIN AC_Fix_RemainedType RT ON A.AC_Fix_RemainedType_ID = RT.RowID WHERE A.RowID = " & melli))
            ' The links live in AC_AccountTree_ForOtherParts, keyed by the owner's RowID and the
            ' chosen account.
            Assert.True(Count("AC_AccountTree_ForOtherParts", "OtherParts_RowID = " & melli & " AND AC_AccountTree_ID = " & account) > 0)
            ' Typed filters out desk rows that other tests insert into the same table, so only
            ' this test's two names are compared.
            Assert.Equal({"Melli central", "Saderat"}, Typed(list.GridEX1))

            SelectRow(list.GridEX1, "RowCode", "2002-2")
            ' Edit opens the screen on the current row, which is why SelectRow comes first.
            frm = OpenedBy(Of TR_FrmNewBankAccount)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("Saderat", frm.txtRowName.Text)
            frm.txtRowName.Text = "Saderat branch"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            ' The count is exactly 1, so the edit updated the row in place and did not add a new
            ' one.
            Assert.Equal(1L, Count("TR_BankAccount", "RowName = N'Saderat branch'"))
            Assert.Contains("Saderat branch", Values(list.GridEX1, "RowName"))

            ' Find: a word of the name in all columns.
            list.ucWhere1.cboFields.SelectedIndex = 1
            ' Index 1 of the field list, as the comment above says, searches all columns; the word
            ' matches only the renamed bank.
            list.ucWhere1.txtSearch1.Text = "branch"
            list.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            Assert.Equal({"Saderat branch"}, Values(list.GridEX1, "RowName").ToArray())

            ' The list still carries the search filter, so after this delete the grid is left with
            ' no rows.
            SelectRow(list.GridEX1, "RowCode", "2002-2")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' A confirmation text followed by a notice with the count of deleted rows. The row's
            ' removal below shows that the confirmation went ahead.
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0L, Count("TR_BankAccount", "RowCode = N'2002-2'"))
            Assert.Equal(0, list.GridEX1.RowCount)
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub CofferList_ShowsItsColumnsUnderTheCaptionsOfItsCode()
        ' A coffer with a creditor opening balance of 750,000, inserted through the layer so that
        ' the list has a known row to show.
        Inserted("TR_Coffer", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Shown coffer 1", Enums.AC_Fix_RemainedType.Creditor, 750000D, "", uid))
        Dim list = OpenMenu(Of TR_FrmSelectCoffer)(102100102)
        SelectRow(list.GridEX1, "RowName", "Shown coffer 1")
        ' The captions the grid shows, in column order. The fields' own names must not appear
        ' among them.
        Dim shown = Headers(list.GridEX1)
        Assert.Equal({"نام صندوق", "مانده اول دوره", "نوع مانده اول دوره", "فعال"}, shown.Take(4))
        Assert.DoesNotContain("RowID", shown)
        Assert.DoesNotContain("GN_Company_ID", shown)
        ' Cell Text, unlike Value, gives the displayed form, so 750000 appears with a group
        ' separator as "750,000".
        Assert.Equal("750,000", list.GridEX1.CurrentRow.Cells("RemainedTot").Text)
        list.Close()
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub ChequeBook_NewEditDelete_MakesItsPages_AndAPageIsVoided()
        ' A cheque book must belong to a bank account, so one is made first.
        Dim bank = NewBank("3003-3", "Tejarat")
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TR_FrmSelectChequeBook)(102100101)
            Dim frm = OpenedBy(Of TR_FrmNewChequeBook)(list.UcGridToolBar1.btnNew)
            frm.txtSerialFixPart.Text = "AB"
            frm.txtFirstSerial.Text = "1001"
            frm.txtSerialCount.Text = "5"
            Click(frm.btnSaveAndClose)
            ' Serials typed without a bank account give a single error, and nothing is saved.
            Assert.Equal({"خطا: حساب بانکی را انتخاب کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.ucfTR_BankAccount.ID = bank
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim book = IdOf("TR_ChequeBook", "TR_BankAccount_ID = " & bank)
            ' With no name typed, the name is built from the bank's name and the range: first
            ' serial 1001 with a count of 5 ends at 1005.
            Assert.Equal("Tejarat از شماره 1001 تا شماره 1005", F.Scalar("SELECT RowName FROM TR_ChequeBook WHERE RowID = " & book))
            ' One page row per serial, read in serial order: 1001 through 1005.
            Assert.Equal({"1001", "1002", "1003", "1004", "1005"}, F.Rows("SELECT Serial FROM TR_ChequeBookPage WHERE TR_ChequeBook_ID = " & book & " ORDER BY Serial").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())

            frm = OpenedBy(Of TR_FrmNewChequeBook)(list.UcGridToolBar1.btnNew)
            frm.ucfTR_BankAccount.ID = bank
            frm.txtSerialFixPart.Text = "CD"
            frm.txtFirstSerial.Text = "2001"
            frm.txtSerialCount.Text = "3"
            frm.txtRowName.Text = "Second book"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            ' Both books show under the bank's name in the list's name column.
            Assert.Equal(2, Values(list.GridEX1, "TR_BankAccount_ID_N").Where(Function(n) n = "Tejarat").Count())
            ' A typed name is kept in place of the built one.
            Assert.Equal(1L, Count("TR_ChequeBook", "RowName = 'Second book'"))

            ' Edit: one more page; the pages are made again from the first serial.
            SelectRow(list.GridEX1, "RowID", book)
            frm = OpenedBy(Of TR_FrmNewChequeBook)(list.UcGridToolBar1.btnEdit)
            ' The edit screen shows the stored first serial, so the six pages below run from 1001
            ' to 1006.
            Assert.Equal("1001", frm.txtFirstSerial.Text)
            frm.txtSerialCount.Text = "6"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            ' Exactly 6 pages, which shows the old five were replaced rather than added to.
            Assert.Equal(6L, Count("TR_ChequeBookPage", "TR_ChequeBook_ID = " & book))

            ' The book's pages: page 1003 is voided.
            SelectRow(list.GridEX1, "RowID", book)
            ' The page list opens for the book that is current in the book list.
            Dim pages = OpenedBy(Of TR_FrmSelectChequeBookPage)(list.btnViewChequeBookPage)
            Assert.Equal(6, pages.GridEX1.RowCount)
            SelectRow(pages.GridEX1, "Serial", "1003")
            Dim page = OpenedBy(Of TR_FrmNewChequeBookPage)(pages.UcGridToolBar1.btnEdit)
            page.chkIsVoid.Checked = True
            Click(page.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            ' Only page 1003 is flagged void; the other pages of the book keep IsVoid unset.
            Assert.Equal(1L, Count("TR_ChequeBookPage", "TR_ChequeBook_ID = " & book & " AND IsVoid = 1 AND Serial = '1003'"))
            pages.Close()

            ' The second book is found by its first serial, since its bank is the same as the
            ' first book's.
            SelectRow(list.GridEX1, "RowID", IdOf("TR_ChequeBook", "FirstSerial = '2001'"))
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0L, Count("TR_ChequeBook", "FirstSerial = '2001'"))
            ' After the delete, only the first book stays listed under this bank.
            Assert.Equal(1, Values(list.GridEX1, "TR_BankAccount_ID_N").Where(Function(n) n = "Tejarat").Count())
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub Coffer_NewEditDelete()
        Dim account = NewAccount("1201", "Cash on hand")
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TR_FrmSelectCoffer)(102100102)
            Dim frm = OpenedBy(Of TR_FrmNewCoffer)(list.UcGridToolBar1.btnNew)
            ' An opening balance is typed before any name, so the first save stops on the missing
            ' name and the second save on the missing remained type.
            frm.ucmRemainedTot.Value = 1000
            Click(frm.btnSaveAndClose)
            Assert.Equal({"خطا: نام صندوق را وارد کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.txtRowName.Text = "Main coffer"
            Click(frm.btnSaveAndClose)
            Assert.Equal({"خطا: نوع مانده اول دوره را مشخص سازید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.cboAC_Fix_RemainedType.SelectedIndex = frm.cboAC_Fix_RemainedType.FindStringExact("بدهکار")
            PickAccounts(dlg, frm.AC_ucAccountTreeForOtherParts1.GridEX1, account)
            Click(frm.btnSaveAndClose)
            ' No message check follows the main coffer's save; the successful reopen and the
            ' database checks below stand for it.
            frm = OpenedBy(Of TR_FrmNewCoffer)(list.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = "Branch coffer"
            ' A coffer with only a name saves without asking for a remained type.
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' A local named main, distinct from the Main field only by case, holds the first
            ' coffer's RowID.
            Dim main = IdOf("TR_Coffer", "RowName = N'Main coffer'")
            Assert.Equal(1000D, CDec(F.Scalar("SELECT RemainedTot FROM TR_Coffer WHERE RowID = " & main)))
            ' frm is the second coffer's screen here, but its grid lists the same posting-account
            ' types. Since PickAccounts gave each type of the main coffer the same account, the
            ' link count equals that row count.
            Assert.Equal(CLng(frm.AC_ucAccountTreeForOtherParts1.GridEX1.RowCount), Count("AC_AccountTree_ForOtherParts", "OtherParts_RowID = " & main & " AND AC_AccountTree_ID = " & account))
            Assert.Equal({"Branch coffer", "Main coffer"}, Typed(list.GridEX1))

            SelectRow(list.GridEX1, "RowName", "Branch coffer")
            frm = OpenedBy(Of TR_FrmNewCoffer)(list.UcGridToolBar1.btnEdit)
            frm.txtRowName.Text = "Second coffer"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            Assert.Contains("Second coffer", Values(list.GridEX1, "RowName"))

            SelectRow(list.GridEX1, "RowName", "Second coffer")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            ' The delete left only the main coffer among this test's rows.
            Assert.Equal({"Main coffer"}, Typed(list.GridEX1))
            Assert.Equal(0L, Count("TR_Coffer", "RowName = N'Second coffer'"))
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub GuarantyTypes_AndTheirObverseTypes_NewEditDelete()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TR_FrmSelectGuarantyType)(102100103)
            Dim frm = OpenedBy(Of TR_FrmNewGuarantyType)(list.UcGridToolBar1.btnNew)
            Click(frm.btnSaveAndClose)
            Assert.Equal({"خطا: نوع تضمین را وارد کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.txtRowName.Text = "Contract performance"
            Click(frm.btnSaveAndClose)
            frm = OpenedBy(Of TR_FrmNewGuarantyType)(list.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = "Contract performance"
            Click(frm.btnSaveAndClose)
            ' A second type with an existing name is refused. Retyping the name on the same open
            ' form then saves, as the empty Shown below shows.
            Assert.Equal({"خطا: نوع تضمین تکراری می باشد"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.txtRowName.Text = "Tender"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            Assert.Equal({"Contract performance", "Tender"}, Typed(list.GridEX1))
            SelectRow(list.GridEX1, "RowName", "Tender")
            frm = OpenedBy(Of TR_FrmNewGuarantyType)(list.UcGridToolBar1.btnEdit)
            ' The category combo is disabled on edit, so a saved type's category cannot be
            ' changed.
            Assert.False(frm.cboTR_Fix_GuarantyTypeCategory.Enabled)
            frm.txtRowName.Text = "Tender bond"
            Click(frm.btnSaveAndClose)
            SelectRow(list.GridEX1, "RowName", "Tender bond")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            ' The database check leaves out the "Guaranty <tag>" rows that NewDesk inserts for
            ' other tests.
            Assert.Equal({"Contract performance"}, F.Rows("SELECT RowName FROM TR_GuarantyType WHERE RowName NOT LIKE N'Guaranty %'").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
            list.Close()
            ' The delete's messages are cleared before the obverse list, whose first check expects
            ' exactly one error.
            dlg.Shown.Clear()

            Dim obverses = OpenMenu(Of TR_FrmSelectGuarantyTypeObverse)(102100104)
            Dim ob = OpenedBy(Of TR_FrmNewGuarantyTypeObverse)(obverses.UcGridToolBar1.btnNew)
            Click(ob.btnSaveAndClose)
            Assert.Equal({"خطا: نوع طرف تضمین را وارد کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            ob.txtRowName.Text = "Employer"
            Click(ob.btnSaveAndClose)
            ob = OpenedBy(Of TR_FrmNewGuarantyTypeObverse)(obverses.UcGridToolBar1.btnNew)
            ob.txtRowName.Text = "Bank"
            Click(ob.btnSaveAndClose)
            SelectRow(obverses.GridEX1, "RowName", "Bank")
            ob = OpenedBy(Of TR_FrmNewGuarantyTypeObverse)(obverses.UcGridToolBar1.btnEdit)
            ' As with the guaranty types, an obverse type's category is locked once the type is
            ' saved.
            Assert.False(ob.cboTR_Fix_GuarantyTypeCategory.Enabled)
            ob.txtRowName.Text = "Issuing bank"
            Click(ob.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            Assert.Equal({"Employer", "Issuing bank"}, Typed(obverses.GridEX1))
            SelectRow(obverses.GridEX1, "RowName", "Employer")
            obverses.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            ' The database check leaves out the "Obverse <tag>" rows that NewDesk inserts.
            Assert.Equal({"Issuing bank"}, F.Rows("SELECT RowName FROM TR_GuarantyTypeObverse WHERE RowName NOT LIKE N'Obverse %'").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
            obverses.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Theory>
    <InlineData(102100105, 1, "نوع واریز به بانک", "خطا: نوع واریز را وارد کنید")>
    <InlineData(102100106, 2, "نوع برداشت از بانک", "خطا: نوع برداشت را وارد کنید")>
    Public Sub BankTransactionTypes_NewEditDelete_EachListItsOwn(ByVal Code As Long, ByVal Kind As Integer, ByVal Caption As String, ByVal Missing As String)
        Using dlg As New Dialogs(Main)
            ' One select form serves both menu codes. The menu code decides which kind it lists,
            ' and the caption checked next shows which kind that is.
            Dim list = OpenMenu(Of TR_FrmSelectBankTransactionType)(Code)
            AssertNoErrors()
            Assert.Equal(Caption, list.Text)
            Dim frm = OpenedBy(Of TR_FrmNewBankTransactionType)(list.UcGridToolBar1.btnNew)
            Click(frm.btnSaveAndClose)
            Assert.Equal({Missing}, dlg.Shown)
            dlg.Shown.Clear()
            ' Suffixing Kind keeps the two theory cases' names apart in the shared table. For
            ' example, Kind 2 types "Type A2" and "Type B2".
            frm.txtRowName.Text = "Type A" & Kind
            Click(frm.btnSaveAndClose)
            frm = OpenedBy(Of TR_FrmNewBankTransactionType)(list.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = "Type B" & Kind
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            ' The StartsWith filter leaves out other rows of the kind, such as the desk withdrawal
            ' types named "Fee <tag>".
            Assert.Equal({"Type A" & Kind, "Type B" & Kind}, Values(list.GridEX1, "RowName").Where(Function(n) n.StartsWith("Type")).OrderBy(Function(n) n).ToArray())
            ' Both rows are stored under this case's TR_Fix_BankTransactionType_ID.
            Assert.Equal(2L, Count("TR_BankTransactionType", "TR_Fix_BankTransactionType_ID = " & Kind & " AND RowName LIKE N'Type%'"))

            SelectRow(list.GridEX1, "RowName", "Type B" & Kind)
            frm = OpenedBy(Of TR_FrmNewBankTransactionType)(list.UcGridToolBar1.btnEdit)
            frm.txtRowName.Text = "Type C" & Kind
            Click(frm.btnSaveAndClose)
            SelectRow(list.GridEX1, "RowName", "Type C" & Kind)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            ' After the rename and delete, only the first type of this kind remains on the list.
            Assert.Equal({"Type A" & Kind}, Values(list.GridEX1, "RowName").Where(Function(n) n.StartsWith("Type")).ToArray())
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>Control_Left, Control_Top and Control_TextPrifix of a pattern's control, by its name.</summary>
    Private Shared Function PatternControl(ByVal Pattern As Long, ByVal Name As String) As DataRow
        ' Takes Rows(0), so the pattern must have a control of that name; the property columns
        ' come from the control's joined property row.
        Return F.Rows("SELECT P.Control_Left, P.Control_Top, P.Control_TextPrifix FROM TR_ChequePrintControlsProperty P JOIN TR_ChequePrintControls C ON P.TR_ChequePrintControls_ID = C.RowID WHERE C.TR_ChequePrintPattern_ID = " & Pattern & " AND C.RowName = N'" & Name & "'").Rows(0)
    End Function

    <Fact>
    Public Sub ChequePrintPattern_IsMadeAndLaidOut_AndAPaidChequeIsPrintedWithIt()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TR_FrmSelectChequePrintPattern)(102100107)
            Dim frm = OpenedBy(Of TR_FrmNewChequePrintPattern)(list.UcGridToolBar1.btnNew)
            Click(frm.btnSaveAndClose)
            Assert.Equal({"خطا: نام الگو را وارد کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.txtRowName.Text = "Melli cheque"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim pattern = IdOf("TR_ChequePrintPattern", "RowName = N'Melli cheque'")
            ' A new pattern starts with exactly 10 controls.
            Assert.Equal(10L, Count("TR_ChequePrintControls", "TR_ChequePrintPattern_ID = " & pattern))
            Assert.Contains("Melli cheque", Values(list.GridEX1, "RowName"))

            ' The editor shows each control as a label on the cheque's face; the amount is moved
            ' and its properties window gives it a prefix.
            SelectRow(list.GridEX1, "RowID", pattern)
            Dim editor = OpenedBy(Of TR_FrmEditChequePrintPattern)(list.btnEditPattern)
            AssertNoErrors()
            ' The designer shows one label per stored control, 10 in all.
            Assert.Equal(10, editor.Panel_Design.Controls.OfType(Of Label)().Count())
            Dim price = editor.Panel_Design.Controls.OfType(Of Label)().Single(Function(l) l.Name = "Price")
            ' Setting Location directly does what a drag on the design panel would do.
            price.Location = New Drawing.Point(300, 40)
            ' The object chosen in the combo is the one the properties window will edit.
            editor.cboObjects.SelectedIndex = editor.cboObjects.Items.IndexOf("مبلغ چک")
            ' -1 stays in left unless the handler runs, so the check below also proves the
            ' properties window opened.
            Dim left = -1D
            dlg.Screens(GetType(TR_FrmEditChequePrintCotrolProperty)) =
                Sub(f)
                    Dim props = CType(f, TR_FrmEditChequePrintCotrolProperty)
                    left = props.nudLeft.Value
                    props.txtTextPrifix.Text = "#"
                    ' The window has no buttons: it takes each change as it is typed, and the user closes it.
                    props.Close()
                End Sub
            Click(editor.btnProperties)
            ' The handler set above has been used up, which shows the properties window was shown
            ' and handled.
            Assert.Empty(dlg.Screens)
            ' The properties window reads the label's moved position: its left is 300.
            Assert.Equal(300D, left)
            ' The designer's sample amount now carries the typed prefix "#".
            Assert.Equal("#1,000,000", price.Text)
            ' The margin control sits on the third tab, which is selected before it is set.
            editor.TabControl1.SelectedTab = editor.TabItem3
            editor.nudMarginTop.Value = 5
            Click(editor.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim row = PatternControl(pattern, "Price")
            ' Both values saved match the moved label's position, (300, 40).
            Assert.Equal({300L, 40L}, {CLng(row("Control_Left")), CLng(row("Control_Top"))})
            Assert.Equal("#", row("Control_TextPrifix"))
            ' Saved again in its designer, the pattern keeps its page size and margin.
            Click(OpenedBy(Of TR_FrmEditChequePrintPattern)(list.btnEditPattern).btnSaveAndClose)
            row = F.Rows("SELECT PageWidth, PageHeight, MarginTop FROM TR_ChequePrintPattern WHERE RowID = " & pattern).Rows(0)
            ' The page size and the margin of 5 typed earlier are the values read back.
            Assert.Equal({170L, 90L, 5L}, {CLng(row("PageWidth")), CLng(row("PageHeight")), CLng(row("MarginTop"))})
            list.Close()

            ' A paid cheque is printed with it from the paid-cheque list: the preview puts the
            ' cheque's amount, due date and payee where the pattern has them.
            Dim d = NewDesk("65")
            Dim cheque = IssueCheques(d, 5000000).Single()
            Dim cheques = OpenMenu(Of TR_FrmSelectChequePayH)(102101100101)
            cheques.ucfTR_BankAccount.ID = d.Bank
            ' The list is narrowed to the desk's bank and the whole year before the cheque's row
            ' is selected.
            ListTheYear(cheques)
            SelectRow(cheques.GridEX1, "RowID", cheque)
            Dim print = OpenedBy(Of TR_FrmPrintChequePay)(cheques.btnPrintCheque)
            ' The print screen brings in the cheque's payee, the desk's person.
            Assert.Equal("Person 65", print.txtDarVajh_Print.Text)
            Click(print.btnPrint)
            Assert.Equal({"خطا: الگویی انتخاب نشده است"}, dlg.Shown)
            dlg.Shown.Clear()
            print.ucfTR_ChequePrintPattern.ID = pattern
            ' A snapshot of the open preview forms; Except then isolates the one that this click
            ' opened.
            Dim before = OpenForms(Of TR_FrmChequePrintPreview)()
            Click(print.btnPrint)
            Dim preview = Assert.Single(OpenForms(Of TR_FrmChequePrintPreview)().Except(before))
            ' Labels are keyed by Name, so every label name on the preview must be distinct for
            ' ToDictionary to succeed.
            Dim face = preview.Controls.OfType(Of Label)().ToDictionary(Function(l) l.Name)
            Assert.Equal("#5,000,000", face("Price").Text)
            Assert.Equal(New Drawing.Point(300, 40), face("Price").Location)
            ' The date label shows the due date that TypeChequePaid types, not the issue date.
            Assert.Equal("1404/04/10", face("FDate").Text)
            Assert.Contains("Person 65", face("DarVajh").Text)
            ' The amount in words ends with the currency word followed by a trailing space.
            Assert.EndsWith(" ریال ", face("PriceHorofRial").Text)
            Dim previewed = False
            dlg.Screens(GetType(PrintPreviewDialog)) = Sub(f)
                                                           ' previewed becomes True only if the dialog was
                                                           ' given a document to show. The dialog is closed so
                                                           ' the click returns.
                                                           previewed = CType(f, PrintPreviewDialog).Document IsNot Nothing
                                                           f.Close()
                                                       End Sub
            Click(preview.btnPrintPreview)
            Assert.True(previewed, "the cheque's print preview did not show")
            Assert.True(preview.btnPrint.Visible)
            preview.Close()
            print.Close()
            cheques.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub ChequePrintPattern_IsDeletedFromItsList_WithItsControls()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TR_FrmSelectChequePrintPattern)(102100107)
            Dim frm = OpenedBy(Of TR_FrmNewChequePrintPattern)(list.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = "Saderat cheque"
            Click(frm.btnSaveAndClose)
            Dim pattern = IdOf("TR_ChequePrintPattern", "RowName = N'Saderat cheque'")
            SelectRow(list.GridEX1, "RowID", pattern)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0L, Count("TR_ChequePrintPattern", "RowID = " & pattern))
            ' Deleting the pattern removes its controls as well.
            Assert.Equal(0L, Count("TR_ChequePrintControls", "TR_ChequePrintPattern_ID = " & pattern))
            Assert.DoesNotContain("Saderat cheque", Values(list.GridEX1, "RowName"))
            list.Close()
        End Using
        AssertNoErrors()
    End Sub
#End Region

#Region "Cheques"
    ''' <summary>The day the cheque jobs are dated, in the fixture's financial year.</summary>
    Private Const Day As String = "1404/03/10"

    ''' <summary>An account of the chart, given to Owner (a bank account, person, coffer or guaranty type) as its posting account of Kind (an AC_Fix_AutoDocAccountType's number).</summary>
    Private Shared Function Account(ByVal Code As String, ByVal Owner As Long, ByVal Kind As Integer) As Long
        ' The account is created first, then linked to Owner under Kind. The returned RowID is the
        ' chart account's.
        Dim id = NewAccount(Code, "Account " & Code)
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn).Insert_(Owner, Kind, id)))
        Return id
    End Function

    ''' <summary>What the cheque jobs read: a coffer, a bank account with a cheque book, a person, a guaranty type and its obverse, each with its posting accounts (coded Tag and the type's number).</summary>
    Private Class Desk
        ''' <summary>
        ''' RowIDs of the desk's records, filled by NewDesk.
        ''' </summary>
        Public Coffer, Bank, Person, Guaranty, Obverse As Long
        ''' <summary>
        ''' The page RowIDs in serial order, so Pages(0) is the first serial.
        ''' </summary>
        Public Pages As Long()
    End Class

    Private Shared Function NewDesk(ByVal Tag As String) As Desk
        Dim d As New Desk
        ' Tag goes into every name and account code. Each test gives a different Tag, which keeps
        ' rows and codes from clashing in the shared database.
        d.Coffer = Inserted("TR_Coffer", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Coffer " & Tag, Enums.AC_Fix_RemainedType.None, 0, "", uid))
        d.Bank = NewBank(Tag, "Bank " & Tag)
        d.Person = Inserted("GN_Person", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, Tag, "Person " & Tag, "Person", Tag, Enums.AC_Fix_RemainedType.None, 0, "", -1, uid))
        d.Guaranty = Inserted("TR_GuarantyType", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_GuarantyType(tr, cn).Insert_(2, "Guaranty " & Tag, "", uid))
        d.Obverse = Inserted("TR_GuarantyTypeObverse", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse(tr, cn).Insert_(2, "Obverse " & Tag, "", uid))
        Dim book = Inserted("TR_ChequeBook", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_ChequeBook(tr, cn).Insert_(d.Bank, "Book " & Tag, 100, "X", 4, "", uid))
        ' The book's pages are inserted one by one, with serials 100 to 103, inside one
        ' transaction.
        F.InTransaction(Sub(tr, cn)
                            For serial = 100 To 103
                                Assert.True(New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage(tr, cn).Insert_(book, serial))
                            Next
                        End Sub)
        d.Pages = F.Rows("SELECT RowID FROM TR_ChequeBookPage WHERE TR_ChequeBook_ID = " & book & " ORDER BY Serial").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray()
        ' Account codes are Tag followed by the kind. For Tag "61": bank 611, 612 and 617, person
        ' 613 and 614, coffer 615 and 616, guaranty 618, obverse 619.
        For Each kind In {1, 2, 7}
            Account(Tag & kind, d.Bank, kind)
        Next
        For Each kind In {3, 4}
            Account(Tag & kind, d.Person, kind)
        Next
        For Each kind In {5, 6}
            Account(Tag & kind, d.Coffer, kind)
        Next
        Account(Tag & 8, d.Guaranty, 8)
        Account(Tag & 9, d.Obverse, 9)
        Return d
    End Function

    ''' <summary>The lines of the automatic document of one kind and record: account code, debit/credit, in their order.</summary>
    Private Shared Function Posted(ByVal Kind As Enums.AC_Fix_AutoDoc, ByVal Record As Long) As String()
        ' Each line is formatted as code:debit/credit with no group separators or decimals, in the
        ' document's order. For example, "614:5000000/0" debits 5,000,000 to the person's kind-4
        ' account.
        Return F.Rows("SELECT A.RowCode, D.BedTot, D.BesTot FROM AC_DocD D JOIN AC_AccountTree A ON D.AC_AccountTree_ID = A.RowID WHERE D.AC_Fix_AutoDoc_ID = " & CLng(Kind) & " AND D.AutoDocID = " & Record & " ORDER BY D.SortInDocH") _
            .Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0)) & ":" & CDec(r(1)).ToString("0") & "/" & CDec(r(2)).ToString("0")).ToArray()
    End Function

    ''' <summary>The detail rows of a paid cheque: the action of each, in order.</summary>
    Private Shared Function PaidActions(ByVal Cheque As Long) As Long()
        ' Ordering by RowID gives the operations in the order they were saved.
        Return F.Rows("SELECT TR_Fix_ChequePayAction_ID FROM TR_ChequePayD WHERE TR_ChequePayH_ID = " & Cheque & " ORDER BY RowID").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray()
    End Function

    ''' <summary>
    ''' The newest detail row is the cheque's latest operation, and it is the record its document
    ''' lines are keyed by.
    ''' </summary>
    Private Shared Function LastPaidDetail(ByVal Cheque As Long) As Long
        Return IdOf("TR_ChequePayD", "TR_ChequePayH_ID = " & Cheque)
    End Function

    ''' <summary>Types a cash cheque on page Page of the desk's book into the open paid-cheque screen.</summary>
    Private Shared Sub TypeChequePaid(ByVal Frm As TR_FrmNewChequePayH, ByVal D As Desk, ByVal Page As Integer, ByVal Tot As Decimal)
        Frm.cboTR_Fix_ChequeType.SelectedValue = CLng(Enums.TR_Fix_ChequeType.Pecuniary)
        Frm.ucfTR_Coffer.ID = D.Coffer
        Frm.ucfTR_BankAccount.ID = D.Bank
        ' The book is read from the page's own row, so the book chooser matches the page chosen
        ' next.
        Frm.ucfTR_ChequeBook.ID = CLng(F.Scalar("SELECT TR_ChequeBook_ID FROM TR_ChequeBookPage WHERE RowID = " & D.Pages(Page)))
        Frm.cboTR_ChequeBookPage_ID.SelectedValue = D.Pages(Page)
        Frm.ucfGN_Person.ID = D.Person
        ' The issue date is Day and the due date is later, which the cheque print checks as FDate.
        Frm.ucFDate1.Value = Day
        Frm.ucFDate2.Value = "1404/04/10"
        Frm.ucTot.Value = Tot
        Frm.txtBabat.Text = "Rent"
    End Sub

    ''' <summary>Cheques issued through the paid-cheque screen, as the user does (the first commit's own path); returns their RowIDs.</summary>
    Private Shared Function IssueCheques(ByVal D As Desk, ParamArray Tots As Decimal()) As Long()
        ' The screen stays open across saves because btnSaveAndNew is used, and it is closed once
        ' after the loop.
        Dim frm = OpenMenu(Of TR_FrmNewChequePayH)(102101100100)
        For i = 0 To Tots.Length - 1
            ' The i-th amount goes on the i-th page, so at most four amounts fit the desk's four
            ' pages.
            TypeChequePaid(frm, D, i, Tots(i))
            Click(frm.btnSaveAndNew)
        Next
        frm.Close()
        ' Each cheque is found again by the page it was written on.
        Return D.Pages.Take(Tots.Length).Select(Function(p) IdOf("TR_ChequePayH", "TR_ChequeBookPage_ID = " & p)).ToArray()
    End Function

    <Fact>
    Public Sub ChequePaid_IsIssuedOnItsScreen_AndPostsThePayeeAgainstTheBanksPayables()
        Dim d = NewDesk("61")
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewChequePayH)(102101100100)
            frm.ucTot.Value = 5000000
            Click(frm.btnSaveAndClose)
            ' With only an amount typed, the first check the save reaches is the missing coffer.
            Assert.Equal({"خطا: صندوق را انتخاب کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            TypeChequePaid(frm, d, 0, 5000000)
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed, "the paid-cheque screen stays open after save")
            Dim cheque = IdOf("TR_ChequePayH", "TR_ChequeBookPage_ID = " & d.Pages(0))
            Assert.Equal(5000000D, CDec(F.Scalar("SELECT Tot FROM TR_ChequePayH WHERE RowID = " & cheque)))
            ' A freshly issued cheque has exactly one detail row, its issue.
            Assert.Equal({CLng(Enums.TR_Fix_ChequePayAction.Cheque_Pay)}, PaidActions(cheque))
            ' The person's kind-4 account 614 is debited and the bank's kind-2 account 612 is
            ' credited, each for 5,000,000.
            Assert.Equal({"614:5000000/0", "612:0/5000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_Chequepay, LastPaidDetail(cheque)))

            ' A page is used once: the same page again is refused.
            frm = OpenMenu(Of TR_FrmNewChequePayH)(102101100100)
            TypeChequePaid(frm, d, 1, 750000)
            ' Clearing the page choice makes the save stop at the cheque-number check, leaving the
            ' screen open, so it is closed by hand below.
            frm.cboTR_ChequeBookPage_ID.SelectedIndex = -1
            Click(frm.btnSaveAndClose)
            Assert.Equal({"خطا: شماره چک را انتخاب کنید"}, dlg.Shown)
            frm.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>Shows a list's rows dated in the fixture's year, as the user sets its two dates and searches.</summary>
    Private Shared Sub ListTheYear(ByVal List As Form)
        ' Controls are found by name at any depth, and Single needs exactly one match. Every list
        ' passed here must have these three controls once each.
        CType(List.Controls.Find("UcFarsiDate1", True).Single(), MelriRia.ucFarsiDate).Value = "1404/01/01"
        CType(List.Controls.Find("UcFarsiDate2", True).Single(), MelriRia.ucFarsiDate).Value = "1404/12/29"
        ' The search runs with the full-year range just set.
        CType(List.Controls.Find("ucWhere1", True).Single(), MelriRia.ucWhereBuilder).btnSearch.Press()
        Application.DoEvents()
    End Sub

    Private Shared Function PaidStatus(ByVal Cheque As Long) As Long
        ' The header keeps the action of its latest operation, so this reads the cheque's current
        ' status.
        Return CLng(F.Scalar("SELECT TR_Fix_ChequePayAction_ID FROM TR_ChequePayH WHERE RowID = " & Cheque))
    End Function

    ''' <summary>Opens a paid-cheque operation's screen, selects the cheques in its grid, dates it and saves; returns the message boxes' texts.</summary>
    Private Shared Function Operate(Of T As Form)(ByVal Dlg As Dialogs, ByVal Code As Long, ByVal Cheques As Long(), ByVal Prepare As Action(Of T)) As List(Of String)
        ' T is the operation's screen. Its controls are found by name, so one helper drives every
        ' operation screen that has a GridEX1, a ucFDate and a btnSaveAndNew.
        Dim frm = OpenMenu(Of T)(Code)
        Dim grid = CType(frm.Controls.Find("GridEX1", True).Single(), GridEX)
        SelectRows(grid, Cheques)
        ' The operation is dated later than Day, the cheques' issue date.
        CType(frm.Controls.Find("ucFDate", True).Single(), MelriRia.ucFarsiDate).Value = "1404/05/01"
        ' Prepare sets the fields that only some operations need, such as a target coffer, person
        ' or bank.
        If Prepare IsNot Nothing Then Prepare(frm)
        ' Cleared just before the save, so the returned list holds only this save's messages.
        Dlg.Shown.Clear()
        Click(CType(frm.Controls.Find("btnSaveAndNew", True).Single(), Button))
        Dim shown = Dlg.Shown.ToList()
        ' Cleared again after copying, so the caller's next step starts with no boxes.
        Dlg.Shown.Clear()
        frm.Close()
        Return shown
    End Function

    ''' <summary>Selects the grid's rows of these RowIDs, as control-clicks do.</summary>
    Private Shared Sub SelectRows(ByVal Grid As GridEX, ByVal RowIDs As Long())
        Dim rows = RowIDs.Select(Function(id)
                                     ' A failed Find fails the test with the missing RowID in its
                                     ' message. A successful Find moves the current row, whose
                                     ' index is then taken.
                                     Assert.True(Grid.Find(Grid.CurrentTable.Columns("RowID"), ConditionOperator.Equal, id, -1, 1), "row " & id & " is not in the list")
                                     Return Grid.CurrentRow.RowIndex
                                 End Function).ToList()
        Grid.SelectedItems.Clear()
        rows.ForEach(Sub(r) Grid.SelectedItems.Add(r))
    End Sub

    <Fact>
    Public Sub ChequesPaid_ArePassedRefundedHandedOverAndVoided_EachPostingItsDocument()
        Dim d = NewDesk("62")
        Using dlg As New Dialogs(Main)
            ' Four cheques, of 1,000,000 to 4,000,000, on pages 100 to 103.
            Dim c = IssueCheques(d, 1000000, 2000000, 3000000, 4000000)
            Assert.Empty(dlg.Shown)

            ' Passed: the bank's payables are debited, its balance credited.
            Assert.Equal({"توجه: تعداد 2 چک با موفقیت پاس شد "}, Operate(Of TR_FrmNewChequePayD_1)(dlg, 102101100102, {c(0), c(1)}, Nothing))
            Assert.Equal({2L, 2L}, {PaidStatus(c(0)), PaidStatus(c(1))})
            ' The pass debits the bank's kind-2 account 622 and credits its kind-1 account 621.
            Assert.Equal({"622:1000000/0", "621:0/1000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_ChequePayD_VosoolCheque, LastPaidDetail(c(0))))

            ' Refunded: the issue is reversed.
            Assert.Equal({"توجه: تعداد 2 چک با موفقیت استرداد شد "}, Operate(Of TR_FrmNewChequePayD_2)(dlg, 102101100103, {c(2), c(3)}, Nothing))
            Assert.Equal(4L, PaidStatus(c(2)))
            ' The refund debits 622 and credits the person's kind-4 account 624, each for
            ' 3,000,000.
            Assert.Equal({"622:3000000/0", "624:0/3000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_ChequePayD_OkalatBankGarar, LastPaidDetail(c(2))))

            ' A refunded cheque is handed over to a person again, and another is voided.
            Dim other = NewDesk("63")
            ' The handover goes to desk 63's person, so its line uses that desk's kind-4 account
            ' 634.
            Dim shown = Operate(Of TR_FrmNewChequePayD_3)(dlg, 102101100104, {c(2)}, Sub(f) f.ucfGN_Person.ID = other.Person)
            Assert.Equal(5L, PaidStatus(c(2)))
            Assert.Equal({"634:3000000/0", "622:0/3000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_ChequePayD_EbtalCheque, LastPaidDetail(c(2))))
            shown = Operate(Of TR_FrmNewChequePayD_4)(dlg, 102101100105, {c(3)}, Nothing)
            Assert.Equal({"توجه: تعداد 1 چک با موفقیت ابطال شد "}, shown)
            ' The voided cheque's history: issued (1), refunded (4), voided (6).
            Assert.Equal({1L, 4L, 6L}, PaidActions(c(3)))
            ' The void's detail has no lines under automatic-document kinds 1, 2, 10 or 11.
            Assert.Equal(0L, Count("AC_DocD", "AutoDocID = " & LastPaidDetail(c(3)) & " AND AC_Fix_AutoDoc_ID IN (1, 2, 10, 11)"))
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub ChequesPaidList_ListsEditsAndDeletes_AndUndoesAChequesLastOperation()
        Dim d = NewDesk("64")
        Using dlg As New Dialogs(Main)
            Dim c = IssueCheques(d, 1000000, 2000000)
            ' The pass's messages are not checked here; the filters below show its effect.
            Operate(Of TR_FrmNewChequePayD_1)(dlg, 102101100102, {c(0)}, Nothing)
            Dim list = OpenMenu(Of TR_FrmSelectChequePayH)(102101100101)
            AssertNoErrors()
            list.ucfTR_BankAccount.ID = d.Bank
            ListTheYear(list)
            ' Not passed yet (the list's first filter): the second cheque only, with its one operation.
            Assert.Equal({"101"}, Values(list.GridEX1, "Serial").ToArray())
            SelectRow(list.GridEX1, "RowID", c(1))
            ' The detail grid's DataSource is cleared before Fill_Grid_2 loads the selected
            ' cheque's details; one row means the issue alone.
            list.GridEX2.DataSource = Nothing
            list.Fill_Grid_2()
            Assert.Equal(1, list.GridEX2.RowCount)
            Assert.Equal("پاس نشده", list.GridEX1.CurrentRow.Cells("StatusName").Value)

            ' Edit: a new amount, posted again in place of the old lines.
            Dim frm = OpenedBy(Of TR_FrmNewChequePayH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(2000000D, frm.ucTot.Value)
            frm.ucTot.Value = 2500000
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            ' Only two lines come back, both for 2,500,000, so the edit replaced the issue's old
            ' lines.
            Assert.Equal({"644:2500000/0", "642:0/2500000"}, Posted(Enums.AC_Fix_AutoDoc.TR_Chequepay, LastPaidDetail(c(1))))

            ' The passed cheque: it cannot be deleted while it has an operation; its last one is undone.
            list.cboFilterTR_Fix_ChequePayAction_ID.SelectedIndex = 1
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", c(0))
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "خطا: بر روی چک انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"}, dlg.Shown)
            dlg.Shown.Clear()
            list.Fill_Grid_2()
            ' Two detail rows: the issue and the pass.
            Assert.Equal(2, list.GridEX2.RowCount)
            ' The pass is edited: a new date moves its document's lines to that day's document.
            Dim pass = LastPaidDetail(c(0))
            SelectRow(list.GridEX2, "RowID", pass)
            Dim before = OpenForms(Of TR_FrmEditChequePayD)()
            Click(list.btnEdit_D)
            Dim op = Assert.Single(OpenForms(Of TR_FrmEditChequePayD)().Except(before))
            op.ucFDate.Value = "1404/05/15"
            Click(op.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            Assert.Equal({"642:1000000/0", "641:0/1000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_ChequePayD_VosoolCheque, pass))
            ' Of the pass's document lines, the one with AutoDoc_Recognition = 1 is used to read
            ' its header's date, which must be the new one.
            Assert.Equal("1404/05/15", F.Scalar("SELECT H.FDate FROM AC_DocH H JOIN AC_DocD D ON D.AC_DocH_ID = H.RowID WHERE D.AC_Fix_AutoDoc_ID = 2 AND D.AutoDocID = " & pass & " AND D.AutoDoc_Recognition = 1"))
            Click(list.btnCancelLastOperation)
            ' Only the confirmation box shows; the checks below prove the undo went ahead.
            Assert.Equal({"تائید حذف: آیا از لغو آخرین عملیات انجام گرفته بر روی چک انتخاب شده مطمئن هستید"}, dlg.Shown)
            dlg.Shown.Clear()
            ' The pass is removed, leaving the issue as the only detail and the status back at 1.
            Assert.Equal({1L}, PaidActions(c(0)))
            Assert.Equal(1L, PaidStatus(c(0)))
            ' The subquery covers every detail of the cheque, so no pass line may remain under any
            ' of them.
            Assert.Equal(0L, Count("AC_DocD", "AC_Fix_AutoDoc_ID = " & CLng(Enums.AC_Fix_AutoDoc.TR_ChequePayD_VosoolCheque) & " AND AutoDocID IN (SELECT RowID FROM TR_ChequePayD WHERE TR_ChequePayH_ID = " & c(0) & ")"))

            ' Now it is deleted, with its document's lines.
            list.cboFilterTR_Fix_ChequePayAction_ID.SelectedIndex = 0
            ListTheYear(list)
            ' Taken before the delete, because afterwards no detail row is left for IdOf to find.
            Dim first = LastPaidDetail(c(0))
            SelectRow(list.GridEX1, "RowID", c(0))
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0L, Count("TR_ChequePayH", "RowID = " & c(0)))
            ' The issue's lines went with the cheque.
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_Chequepay, first))
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>Shows a list's year, presses its Edit on the row of RowID and closes it; returns the message boxes' texts.</summary>
    Private Shared Function EditFrom(ByVal Dlg As Dialogs, ByVal List As Form, ByVal Grid As GridEX, ByVal Bar As MelriRia.ucGridToolBar, ByVal Row As Long) As List(Of String)
        ' The list must show the row before it can be selected, which is why the year is set
        ' first.
        ListTheYear(List)
        SelectRow(Grid, "RowID", Row)
        ' Cleared before Edit, so only what Edit raises is returned.
        Dlg.Shown.Clear()
        Bar.btnEdit.Press()
        Application.DoEvents()
        ' The list is closed before returning, so the caller does not have to.
        List.Close()
        Return Dlg.Shown.ToList()
    End Function

    <Fact>
    Public Sub CashReceiptPaidChequeCofferTransferAndBankWithdrawal_AreNotEditedFromTheirLists_WhileTheirDocumentIsOpenForEditing()
        Dim d = NewDesk("66")
        ' A second coffer for the transfer to go into, with only a kind-5 account.
        Dim box = Inserted("TR_Coffer", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Coffer 66b", Enums.AC_Fix_RemainedType.None, 0, "", uid))
        Account("6605", box, 5)
        ' A withdrawal type with a kind-11 account, used by the bank withdrawal below.
        Dim fee = Inserted("TR_BankTransactionType", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_BankTransactionType(tr, cn).Insert_(Enums.TR_Fix_BankTransactionType.Pay, "Fee 66", "", uid))
        Account("6611", fee, 11)
        Using dlg As New Dialogs(Main)
            Dim cheque = IssueCheques(d, 900000)(0)
            Dim cash = OpenMenu(Of TR_FrmNewCash)(102101105100)
            cash.ucfTR_Coffer.ID = d.Coffer
            cash.ucfGN_Person.ID = d.Person
            cash.ucFDate.Value = Day
            cash.ucTot.Value = 400000
            Click(cash.btnSaveAndClose)
            Dim move = OpenMenu(Of TR_FrmNewCofferToCoffer)(102101106104)
            move.ucfTR_Coffer_ID_1.ID = d.Coffer
            move.ucfTR_Coffer_ID_2.ID = box
            move.ucFDate.Value = Day
            move.ucTot.Value = 70000
            Click(move.btnSaveAndClose)
            Dim drawn = OpenMenu(Of TR_FrmNewBankTransaction_2)(102101110102)
            drawn.ucfTR_BankTransactionType.ID = fee
            drawn.ucfTR_BankAccount.ID = d.Bank
            drawn.ucFDate.Value = Day
            drawn.ucFDate2.Value = Day
            drawn.ucTot.Value = 350000
            Click(drawn.btnSaveAndClose)
            ' This one empty check covers the cash receipt, the transfer and the withdrawal saves
            ' above it.
            Assert.Empty(dlg.Shown)
            Dim received = IdOf("TR_Cash", "TR_Coffer_ID = " & d.Coffer)
            Dim moved = IdOf("TR_CofferToCoffer", "TR_Coffer_ID_From = " & d.Coffer)
            Dim withdrawal = IdOf("TR_BankTransaction_2", "TR_BankAccount_ID = " & d.Bank)

            ' The day's automatic document, which all four posted into, is opened for editing from the documents list.
            Dim docs = OpenMenu(Of AC_FrmSelectDocH)(101101101)
            docs.optFDate.Checked = True
            ListTheYear(docs)
            ' The header is found through the cash receipt's line, stored under automatic-document
            ' kind 19.
            SelectRow(docs.GridEX1, "RowID", CLng(F.Scalar("SELECT AC_DocH_ID FROM AC_DocD WHERE AC_Fix_AutoDoc_ID = 19 AND AutoDocID = " & received)))
            Dim doc = OpenedBy(Of AC_FrmNewDocH)(docs.UcGridToolBar1.btnEdit)
            ' Finally closes the document screen even when an assertion fails, so the document is
            ' not left open for editing.
            Try
                ' Every one of the four lists must answer Edit with this same refusal.
                Dim refused = {"خطا: سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"}
                Dim cashes = OpenMenu(Of TR_FrmSelectCash)(102101105101)
                Assert.Equal(refused, EditFrom(dlg, cashes, cashes.GridEX1, cashes.UcGridToolBar1, received))
                Dim cheques = OpenMenu(Of TR_FrmSelectChequePayH)(102101100101)
                cheques.ucfTR_BankAccount.ID = d.Bank
                ' The cheque list needs the bank filter to show the cheque.
                Assert.Equal(refused, EditFrom(dlg, cheques, cheques.GridEX1, cheques.UcGridToolBar1, cheque))
                Dim moves = OpenMenu(Of TR_FrmSelectCofferToCoffer)(102101106105)
                Assert.Equal(refused, EditFrom(dlg, moves, moves.GridEX1, moves.UcGridToolBar1, moved))
                Dim withdrawals = OpenMenu(Of TR_FrmSelectBankTransaction_2)(102101110103)
                Assert.Equal(refused, EditFrom(dlg, withdrawals, withdrawals.GridEX1, withdrawals.UcGridToolBar1, withdrawal))
                ' No edit screen of the four kinds was opened by the refused presses.
                Assert.Equal(0, OpenForms(Of TR_FrmNewCash)().Count + OpenForms(Of TR_FrmNewChequePayH)().Count + OpenForms(Of TR_FrmNewCofferToCoffer)().Count + OpenForms(Of TR_FrmNewBankTransaction_2)().Count)
                ' The cash receipt keeps its amount of 400,000.
                Assert.Equal(400000D, CDec(F.Scalar("SELECT Tot FROM TR_Cash WHERE RowID = " & received)))
            Finally
                doc.Close()
            End Try
            docs.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>Types a cash cheque received from the desk's person into the open received-cheque screen.</summary>
    Private Shared Sub TypeChequeReceived(ByVal Frm As TR_FrmNewChequeRecH, ByVal D As Desk, ByVal Serial As String, ByVal Tot As Decimal)
        Frm.cboTR_Fix_ChequeType.SelectedValue = CLng(Enums.TR_Fix_ChequeType.Pecuniary)
        Frm.ucfTR_Coffer.ID = D.Coffer
        Frm.ucfGN_Person.ID = D.Person
        Frm.txtBankName.Text = "Mellat"
        Frm.txtShobeName.Text = "Central"
        Frm.txtBankAccountNo.Text = "55-1"
        Frm.txtSerial.Text = Serial
        Frm.ucFDate1.Value = Day
        Frm.ucFDate2.Value = "1404/04/20"
        Frm.ucTot.Value = Tot
        Frm.txtBabat.Text = "Sale"
    End Sub

    ''' <summary>Cheques received through the received-cheque screen, as the user types them; returns their RowIDs.</summary>
    Private Shared Function ReceiveCheques(ByVal D As Desk, ParamArray Tots As Decimal()) As Long()
        Dim frm = OpenMenu(Of TR_FrmNewChequeRecH)(102101101100)
        ' Serials are the bank's RowID, a hyphen and the index; for a bank of RowID 57 they are
        ' "57-0", "57-1" and so on, distinct for each desk.
        Dim serials = Tots.Select(Function(t, i) D.Bank & "-" & i).ToArray()
        For i = 0 To Tots.Length - 1
            TypeChequeReceived(frm, D, serials(i), Tots(i))
            Click(frm.btnSaveAndNew)
        Next
        frm.Close()
        ' Each cheque is found again by its serial.
        Return serials.Select(Function(s) IdOf("TR_ChequeRecH", "Serial = N'" & s & "'")).ToArray()
    End Function

    Private Shared Function ReceivedStatus(ByVal Cheque As Long) As Long
        Return CLng(F.Scalar("SELECT TR_Fix_ChequeRecAction_ID FROM TR_ChequeRecH WHERE RowID = " & Cheque))
    End Function

    Private Shared Function LastReceivedDetail(ByVal Cheque As Long) As Long
        Return IdOf("TR_ChequeRecD", "TR_ChequeRecH_ID = " & Cheque)
    End Function

    <Fact>
    Public Sub ChequeReceived_IsTypedOnItsScreen_AndPostsTheCoffersNotesAgainstThePayer()
        Dim d = NewDesk("71")
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewChequeRecH)(102101101100)
            ' An empty serial, so the first save stops on the missing cheque number.
            TypeChequeReceived(frm, d, "", 3000000)
            Click(frm.btnSaveAndClose)
            Assert.Equal({"خطا: شماره چک را وارد کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.txtSerial.Text = "778899"
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed, "the received-cheque screen stays open after save")
            Dim cheque = IdOf("TR_ChequeRecH", "Serial = N'778899'")
            ' The status is 1, and one detail row of action 1 matches it.
            Assert.Equal(1L, ReceivedStatus(cheque))
            Assert.Equal(1L, Count("TR_ChequeRecD", "TR_ChequeRecH_ID = " & cheque & " AND TR_Fix_ChequeRecAction_ID = 1"))
            ' Lines of received cheques are keyed by the header's RowID, not by a detail row. They
            ' debit the coffer's kind-6 account 716 and credit the person's kind-3 account 713.
            Assert.Equal({"716:3000000/0", "713:0/3000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_RecCheque, cheque))
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub ChequesReceived_GoThroughTheirNineOperations_EachPostingItsDocument()
        Dim d = NewDesk("72")
        Dim other = NewDesk("73")
        Using dlg As New Dialogs(Main)
            ' Seven cheques, of 1,000,000 to 7,000,000, so every line's amount shows which cheque
            ' it belongs to.
            Dim c = ReceiveCheques(d, 1000000, 2000000, 3000000, 4000000, 5000000, 6000000, 7000000)
            Assert.Empty(dlg.Shown)
            ' Each operation: its screen's message, the cheque's new status and the document's lines.
            Dim check = Sub(Shown As List(Of String), Message As String, Cheque As Long, Status As Long, Kind As Enums.AC_Fix_AutoDoc, Lines As String())
                            Assert.Equal({"توجه: تعداد " & Message}, Shown)
                            Assert.Equal(Status, ReceivedStatus(Cheque))
                            Assert.Equal(Lines, Posted(Kind, LastReceivedDetail(Cheque)))
                        End Sub
            ' Collection into the coffer: the coffer's kind-5 account 725 is debited and its
            ' kind-6 account 726 is credited.
            check(Operate(Of TR_FrmNewChequeRecD_1)(dlg, 102101101102, {c(0)}, Sub(f) f.ucfTR_Coffer.ID = d.Coffer), "1 چک با موفقیت وصول شد ",
                  c(0), 2, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Transfer, {"725:1000000/0", "726:0/1000000"})
            ' The bounce debits the person's kind-3 account 723 and credits 726.
            check(Operate(Of TR_FrmNewChequeRecD_2)(dlg, 102101101103, {c(1)}, Nothing), "1 چک با موفقیت برگشت زده شد ",
                  c(1), 3, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_ReturnCheque, {"723:2000000/0", "726:0/2000000"})
            ' The handover to desk 73's person uses that desk's kind-4 account 734.
            check(Operate(Of TR_FrmNewChequeRecD_3)(dlg, 102101101104, {c(2)}, Sub(f) f.ucfGN_Person.ID = other.Person), "1 چک با موفقیت واگذار شد ",
                  c(2), 4, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Redemption, {"734:3000000/0", "726:0/3000000"})
            ' Two cheques are deposited together; only the first one's status and lines are
            ' checked here, with the bank's kind-7 account 727 debited.
            check(Operate(Of TR_FrmNewChequeRecD_4)(dlg, 102101101105, {c(3), c(4)}, Sub(f) f.ucfTR_BankAccount.ID = d.Bank), "2 چک با موفقیت به حساب خوابانده شد ",
                  c(3), 5, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_WorkingInCollection, {"727:4000000/0", "726:0/4000000"})
            ' The handed-over cheque comes back, reversing its handover lines: 726 is debited and
            ' 734 credited.
            check(Operate(Of TR_FrmNewChequeRecD_5)(dlg, 102101101106, {c(2)}, Nothing), "1 چک با موفقیت استرداد شد ",
                  c(2), 6, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_AgainSupply, {"726:3000000/0", "734:0/3000000"})
            ' The deposited cheque bounced at the bank reverses its deposit: 726 against 727, with
            ' status 8.
            check(Operate(Of TR_FrmNewChequeRecD_6)(dlg, 102101101107, {c(3)}, Nothing), "1 چک با موفقیت برگشت زده شد ",
                  c(3), 8, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Blocking, {"726:4000000/0", "727:0/4000000"})
            ' The other deposited cheque is collected by the bank: its kind-1 account 721 is
            ' debited and 727 credited.
            check(Operate(Of TR_FrmNewChequeRecD_7)(dlg, 102101101108, {c(4)}, Nothing), "1 چک با موفقیت اعلام وصول شد ",
                  c(4), 7, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_ConvertToCash, {"721:5000000/0", "727:0/5000000"})
            check(Operate(Of TR_FrmNewChequeRecD_8)(dlg, 102101101109, {c(5)}, Nothing), "1 چک با موفقیت عودت داده شد ",
                  c(5), 9, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Reserve, {"723:6000000/0", "726:0/6000000"})
            check(Operate(Of TR_FrmNewChequeRecD_9)(dlg, 102101101110, {c(6)}, Nothing), "1 چک با موفقیت سوخت شد ",
                  c(6), 10, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_2ndAgainSupply, {"724:7000000/0", "726:0/7000000"})

            ' A collected cheque is no longer offered for collection; a bounced one is, but not on a
            ' date that does not exist.
            Dim collect = OpenMenu(Of TR_FrmNewChequeRecD_1)(102101101102)
            ' Values returns strings, so the RowID is compared as text.
            Assert.DoesNotContain(CStr(c(0)), Values(collect.GridEX1, "RowID"))
            SelectRow(collect.GridEX1, "RowID", c(1))
            ' A date whose month and day are out of range.
            collect.ucFDate.Value = "1404/13/40"
            dlg.Shown.Clear()
            Click(collect.btnSaveAndNew)
            ' Exactly one box, an error, and the status below stays at 3, the bounced state.
            Assert.StartsWith("خطا: ", Assert.Single(dlg.Shown))
            Assert.Equal(3L, ReceivedStatus(c(1)))
            collect.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub ChequesReceivedList_ListsEditsAndDeletes_AndUndoesAChequesLastOperation()
        Dim d = NewDesk("74")
        Using dlg As New Dialogs(Main)
            Dim c = ReceiveCheques(d, 1000000, 2000000)
            ' The first cheque is collected into the coffer, so the default filter shows only the
            ' second.
            Operate(Of TR_FrmNewChequeRecD_1)(dlg, 102101101102, {c(0)}, Sub(f) f.ucfTR_Coffer.ID = d.Coffer)
            Dim list = OpenMenu(Of TR_FrmSelectChequeRecH)(102101101101)
            AssertNoErrors()
            list.ucfGN_Person.ID = d.Person
            ListTheYear(list)
            ' Not collected yet (the list's first filter): the second cheque, with its one operation.
            Assert.Equal({CStr(c(1))}, Values(list.GridEX1, "RowID").ToArray())
            Assert.Equal("وصول نشده", list.GridEX1.GetRow(0).Cells("StatusName").Value)
            SelectRow(list.GridEX1, "RowID", c(1))
            ' One detail row, the receipt itself.
            list.Fill_Grid_2()
            Assert.Equal(1, list.GridEX2.RowCount)

            ' Edit: a new amount, posted again in place of the old lines.
            Dim frm = OpenedBy(Of TR_FrmNewChequeRecH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(2000000D, frm.ucTot.Value)
            frm.ucTot.Value = 2200000
            Click(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            ' Only two lines come back, for 2,200,000: the coffer's kind-6 account 746 against the
            ' person's kind-3 account 743.
            Assert.Equal({"746:2200000/0", "743:0/2200000"}, Posted(Enums.AC_Fix_AutoDoc.TR_RecCheque, c(1)))

            ' The collected cheque cannot be deleted while it has an operation; its last one is undone.
            list.cboFilterTR_Fix_ChequeRecAction_ID.SelectedIndex = 1
            ' Index 1 of the filter lists the collected cheques.
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", c(0))
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "خطا: بر روی چک انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"}, dlg.Shown)
            dlg.Shown.Clear()
            ' Taken before the undo removes that detail row.
            Dim collected = LastReceivedDetail(c(0))
            list.Fill_Grid_2()
            ' The receipt and the collection.
            Assert.Equal(2, list.GridEX2.RowCount)
            Click(list.btnCancelLastOperation)
            Assert.Equal({"تائید حذف: آیا از لغو آخرین عملیات انجام گرفته بر روی چک انتخاب شده مطمئن هستید"}, dlg.Shown)
            dlg.Shown.Clear()
            Assert.Equal(1L, ReceivedStatus(c(0)))
            ' The collection's lines went with the undo.
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Transfer, collected))

            ' Now it is deleted, with its document's lines.
            list.cboFilterTR_Fix_ChequeRecAction_ID.SelectedIndex = 0
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", c(0))
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0L, Count("TR_ChequeRecH", "RowID = " & c(0)))
            ' The receipt's lines went with the cheque.
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_RecCheque, c(0)))
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' A desk whose bank paid a cheque of 1,000,000 (passed) and has one of 2,500,000 out, and which
    ''' received cheques of 5,000,000 (deposited and collected in the bank), 700,000 (collected into
    ''' the coffer) and 300,000 (still in the coffer), all from and to its person.
    ''' </summary>
    Private Shared Function Movements(ByVal Dlg As Dialogs, ByVal Tag As String) As Desk
        Dim d = NewDesk(Tag)
        Dim paid = IssueCheques(d, 1000000, 2500000)
        ' The first paid cheque is passed; the second, 2,500,000, stays out.
        Operate(Of TR_FrmNewChequePayD_1)(Dlg, 102101100102, {paid(0)}, Nothing)
        Dim rec = ReceiveCheques(d, 5000000, 700000, 300000)
        ' The 5,000,000 cheque is deposited to the bank and then, on the next line, collected by
        ' it.
        Operate(Of TR_FrmNewChequeRecD_4)(Dlg, 102101101105, {rec(0)}, Sub(f) f.ucfTR_BankAccount.ID = d.Bank)
        Operate(Of TR_FrmNewChequeRecD_7)(Dlg, 102101101108, {rec(0)}, Nothing)
        ' The 700,000 cheque is collected into the coffer; the 300,000 one is left untouched.
        Operate(Of TR_FrmNewChequeRecD_1)(Dlg, 102101101102, {rec(1)}, Sub(f) f.ucfTR_Coffer.ID = d.Coffer)
        Return d
    End Function

    ''' <summary>Each row's Column values, from the first line after the balance brought forward.</summary>
    Private Shared Function Lines(ByVal Grid As GridEX, ByVal Column As String) As String()
        ' Starts at index 1 to skip the balance line, so the grid must have at least that row.
        ' Values are formatted with no separators, for example 5000000.
        Return Enumerable.Range(1, Grid.RowCount - 1).Select(Function(i) Convert.ToDecimal(Grid.GetRow(i).Cells(Column).Value).ToString("0")).ToArray()
    End Function

    ''' <summary>The same, in order of amount (lines of one day come in any order).</summary>
    Private Shared Function Amounts(ByVal Grid As GridEX, ByVal Column As String) As String()
        ' Sorting by decimal value rather than by text puts "700000" before "5000000".
        Return Lines(Grid, Column).OrderBy(Function(a) CDec(a)).ToArray()
    End Function

    <Fact>
    Public Sub BankBalanceReport_RunsThePaidAndCollectedChequesBalance_AndPrintsIt()
        Using dlg As New Dialogs(Main)
            Dim d = Movements(dlg, "81")
            Dim report = OpenMenu(Of TR_FrmReportMojodiBank)(102102100)
            report.ucfTR_BankAccount.ID = d.Bank
            ListTheYear(report)
            ' The bank is debited the 5,000,000 collected from the deposited cheque.
            Assert.Equal({"0", "5000000"}, Amounts(report.GridEX1, "BedTot"))
            ' The bank is credited the 1,000,000 of the passed cheque.
            Assert.Equal({"0", "1000000"}, Amounts(report.GridEX1, "BesTot"))
            ' The closing balance is 5,000,000 - 1,000,000 = 4,000,000, on the debit side, as the
            ' next line checks.
            Assert.Equal("4000000", Lines(report.GridEX1, "Mondeh").Last())
            Assert.Equal("بدهکار", report.GridEX1.GetRow(report.GridEX1.RowCount - 1).Cells("MondehType").Value)
            ' With the cheques still out and in collection: the unpassed cheque of 2,500,000 joins.
            report.chkShow_ChequePay_DarJarianVosol.Checked = True
            ListTheYear(report)
            ' With the checkbox on, the 2,500,000 cheque still out joins the credit column.
            Assert.Contains("2500000", Lines(report.GridEX1, "BesTot"))
            Dim printed = False
            dlg.Screens(GetType(PrintPreviewDialog)) = Sub(f)
                                                           ' printed becomes True only if the preview was given
                                                           ' the grid's print document.
                                                           printed = TypeOf CType(f, PrintPreviewDialog).Document Is GridEXPrintDocument
                                                           f.Close()
                                                       End Sub
            report.UcGridToolBar1.btnPrintGrid.Press()
            Application.DoEvents()
            Assert.True(printed, "the report's grid was not previewed for printing")
            report.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub CofferBalanceReport_RunsTheCollectedCheques_AndThoseNotYetCollectedOnRequest()
        Using dlg As New Dialogs(Main)
            Dim d = Movements(dlg, "82")
            Dim report = OpenMenu(Of TR_FrmReportMojodiCoffer)(102102101)
            report.ucfTR_Coffer.ID = d.Coffer
            ListTheYear(report)
            ' Only the 700,000 cheque collected into the coffer is listed.
            Assert.Equal({"700000"}, Lines(report.GridEX1, "BedTot"))
            Assert.Equal({"700000"}, Lines(report.GridEX1, "Mondeh"))
            report.chkShow_ChequeRec_VosolNashode.Checked = True
            ListTheYear(report)
            ' On request, the 300,000 cheque still in the coffer joins it: 700,000 + 300,000 =
            ' 1,000,000.
            Assert.Equal("1000000", Lines(report.GridEX1, "Mondeh").Last())
            report.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub PersonsBillReport_RunsTheChequesPaidAndReceivedBalance()
        Using dlg As New Dialogs(Main)
            Dim d = Movements(dlg, "83")
            Dim report = OpenMenu(Of TR_FrmReportBillPerson)(102102102)
            report.ucfGN_Person.ID = d.Person
            ListTheYear(report)
            ' The person's debits are the two cheques paid to them, 1,000,000 and 2,500,000.
            Assert.Equal({"0", "0", "0", "1000000", "2500000"}, Amounts(report.GridEX1, "BedTot"))
            ' The person's credits are the three cheques received from them, 5,000,000, 700,000
            ' and 300,000.
            Assert.Equal({"0", "0", "300000", "700000", "5000000"}, Amounts(report.GridEX1, "BesTot"))
            ' 6,000,000 received minus 3,500,000 paid leaves 2,500,000, on the credit side, as the
            ' next line checks.
            Assert.Equal("2500000", Lines(report.GridEX1, "Mondeh").Last())
            Assert.Equal("بستانکار", report.GridEX1.GetRow(report.GridEX1.RowCount - 1).Cells("MondehType").Value)
            report.Close()
        End Using
        AssertNoErrors()
    End Sub
#End Region
End Class
