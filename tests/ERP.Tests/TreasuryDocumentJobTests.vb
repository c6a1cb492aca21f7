' Drives the treasury screens end to end inside the running main window shared through
' MainWindowFixture. Each test first creates its coffers, bank accounts, persons, guaranty types
' and their posting accounts directly through the database layer, then opens entry screens and
' lists by menu id, fills their controls and presses their buttons the way a user would. After
' each step the saved rows are read back with SQL through DatabaseFixture, and the automatic
' accounting lines are compared as "account:debit/credit" strings built by Posted. Messages shown
' on screen are gathered by a Dialogs scope and compared with the expected refusals and notes,
' while exceptions gathered in the fixture's Errors list fail a test through AssertNoErrors. Each
' test uses its own account codes, person codes and serials, so queries filtered by those values
' find only that test's rows.
Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The treasury documents (menu 102101102100 .. 102101113103) behind the licence check: each entry
''' screen and list opened through Do_Functions with the main window up, typed into and saved, the
''' rows and their automatic accounting documents read back from the database and the lists.
''' Coffers, bank accounts, persons and their posting accounts are the input, made through the layer.
''' </summary>
Public Class TreasuryDocumentJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' The main window from the shared fixture; every Dialogs scope in the tests is built on it.
    ''' </summary>
    Private ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' The same list instance the fixture fills, so clearing it here also clears the fixture's
    ''' list.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)
    ''' <summary>A date inside the fixture's financial year (1404), which the postings require.</summary>
    Private Const Day As String = "1404/05/10"

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test but shares one MainWindowFixture
    ''' across them, so the constructor is where each test's error list is reset.
    ''' </summary>
    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' Without this step, an exception raised during an earlier test would make AssertNoErrors
        ' fail in every test that runs after it.
        Errors.Clear()
    End Sub

#Region "A user's steps and the input"
    ''' <summary>
    ''' Joining the collected exceptions with line feeds puts all of them into the failure message,
    ''' not only the first.
    ''' </summary>
    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>
    ''' Each layer Insert_ returns only success or failure, so a fresh GUID string is handed to the
    ''' insert and afterwards used to look the new row's RowID up in the given table. A failed
    ''' insert fails the test right away, with the layer's last error description as the assertion
    ''' message.
    ''' </summary>
    Private Shared Function Inserted(ByVal Table As String, ByVal Insert As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        Dim uid = Guid.NewGuid().ToString()
        ' The insert runs inside a fixture transaction; the RowID lookup on the next line happens
        ' only after InTransaction has returned.
        F.InTransaction(Sub(tr, cn) Assert.True(Insert(tr, cn, uid), PublicVariables.Err_.ErrDesc))
        Return ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(Table, uid)
    End Function

    ''' <summary>An account of the chart, and the posting account of Kind (an AC_Fix_AutoDocAccountType's number) of a coffer, bank account, person or guaranty type on it.</summary>
    Private Shared Function Account(ByVal Code As String, ByVal Owner As Long, ByVal Kind As Integer) As Long
        ' The chart account is named "Account " plus its code, so tests can later find an account
        ' by code alone, as the bank-transaction-type test does with '611'.
        Dim id = Inserted("AC_AccountTree", Function(tr, cn, uid) New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn).Insert_(-1, -1, Code, "Account " & Code, "", uid))
        ' The second insert links owner, kind and account. That link is how the automatic
        ' documents choose the account, as the Posted assertions show. Kind arrives as a plain
        ' Integer, so callers can pass values from several different enums.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn).Insert_(Owner, Kind, id)))
        Return id
    End Function

    Private Shared Function Coffer(ByVal Name As String) As Long
        ' A coffer with no opening balance: remained type None and an amount of 0.
        Return Inserted("TR_Coffer", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_(Name, Enums.AC_Fix_RemainedType.None, 0, "", uid))
    End Function

    Private Shared Function Bank(ByVal Code As String) As Long
        ' A bank account named "Bank " plus its code, also with no opening balance.
        Return Inserted("TR_BankAccount", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_BankAccount(tr, cn).Insert_(Code, "Bank " & Code, Enums.AC_Fix_RemainedType.None, 0, "", uid))
    End Function

    ''' <summary>A guaranty type (Obverse False) or a guaranty obverse type of a category (1 received, 2 paid).</summary>
    Private Shared Function Guaranty(ByVal Obverse As Boolean, ByVal Category As Integer, ByVal Name As String) As Long
        ' Obverse picks the table: the obverse-type table when True, the guaranty-type table
        ' otherwise. Category is passed through unchanged to either table.
        If Obverse Then Return Inserted("TR_GuarantyTypeObverse", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse(tr, cn).Insert_(Category, Name, "", uid))
        Return Inserted("TR_GuarantyType", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_GuarantyType(tr, cn).Insert_(Category, Name, "", uid))
    End Function

    Private Shared Function Person(ByVal Code As String, ByVal Name As String) As Long
        ' The name is passed twice to the insert; the person has no opening balance, and -1 is
        ' passed as a further reference.
        Return Inserted("GN_Person", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, Code, Name, Name, "", Enums.AC_Fix_RemainedType.None, 0, "", -1, uid))
    End Function

    ''' <summary>Shows the list's rows dated in the fixture's year, as the user sets the two dates and searches.</summary>
    Private Shared Sub ListTheYear(ByVal List As Form)
        ' Controls.Find with True also searches nested containers, and Single fails the test
        ' unless the list has exactly one control with that name.
        CType(List.Controls.Find("UcFarsiDate1", True).Single(), MelriRia.ucFarsiDate).Value = "1404/01/01"
        ' The range from 1404/01/01 to 1404/12/29 covers every row the tests date with Day
        ' (1404/05/10) and the bank-bill date 1404/05/11.
        CType(List.Controls.Find("UcFarsiDate2", True).Single(), MelriRia.ucFarsiDate).Value = "1404/12/29"
        CType(List.Controls.Find("ucWhere1", True).Single(), MelriRia.ucWhereBuilder).btnSearch.Press()
        ' DoEvents lets the search's pending window messages run so the grid is filled before the
        ' caller reads it.
        Application.DoEvents()
    End Sub

    Private Shared Function Column(ByVal Grid As GridEX, ByVal Key As String) As List(Of Object)
        ' Reads one cell per grid row, in the grid's current order; callers sort the result
        ' themselves when that order is not part of the check.
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) Grid.GetRow(i).Cells(Key).Value).ToList()
    End Function

    ''' <summary>A coffer's balance at the year's end as its balance report computes it (debit positive).</summary>
    Private Shared Function Balance(ByVal Box As Long) As Decimal
        ' The report runs over the same whole-year range as ListTheYear, so the last row is the
        ' year-end balance.
        Dim t = New ERP_DatabaseLayer.Treasury.TR_Reports().MojodiCoffer_For_One_Coffer(Box, "1404/01/01", "1404/12/29", False, False, "")
        ' The closing balance sits in the last row; an empty report would make this index -1 and
        ' throw.
        Dim last = t.Rows(t.Rows.Count - 1)
        ' A row marked with the credit label is negated, anything else counts as debit. Example:
        ' 900000 received into a coffer and 300000 paid out leaves a debit of 600000, returned as
        ' +600000; a coffer that only sent 70000 away returns -70000.
        Return If(CStr(last("MondehType")) = "بستانکار", -1, 1) * CDec(last("Mondeh"))
    End Function

    ''' <summary>A bank account's balance at the year's end as its balance report computes it (debit positive).</summary>
    Private Shared Function BankBalance(ByVal Account As Long) As Decimal
        ' Same reading as Balance, here for one bank account's year-end report.
        Dim t = New ERP_DatabaseLayer.Treasury.TR_Reports().MojodiBank_For_One_BankAccount(Account, "1404/01/01", "1404/12/29", False, False, "")
        Dim last = t.Rows(t.Rows.Count - 1)
        ' Example: a deposit of 400000 followed by a withdrawal of 150000 leaves a debit of
        ' 250000, returned as +250000.
        Return If(CStr(last("MondehType")) = "بستانکار", -1, 1) * CDec(last("Mondeh"))
    End Function

    ''' <summary>The lines of the automatic document of one kind and record: account, debit, credit, in their order.</summary>
    Private Shared Function Posted(ByVal Kind As Enums.AC_Fix_AutoDoc, ByVal Record As Long) As List(Of String)
        ' Only numbers are concatenated into this SQL. Lines come back ordered by
        ' AutoDoc_Recognition, so tests that compare in order list the expected lines in that
        ' posting order. Amounts are formatted with "0", so 500000.00 reads "500000". A line
        ' debiting account 42 by 500000 becomes "42:500000/0". A deleted or undone document gives
        ' an empty list.
        Return F.Rows("SELECT AC_AccountTree_ID, BedTot, BesTot FROM AC_DocD WHERE AC_Fix_AutoDoc_ID = " & CLng(Kind) & " AND AutoDocID = " & Record & " ORDER BY AutoDoc_Recognition") _
            .Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0)) & ":" & CDec(r(1)).ToString("0") & "/" & CDec(r(2)).ToString("0")).ToList()
    End Function
#End Region

#Region "Cash"
    ''' <summary>Types a cash entry into the open entry screen and saves it with Save and new.</summary>
    Private Shared Sub TypeCash(ByVal Frm As TR_FrmNewCash, ByVal Box As Long, ByVal Who As Long, ByVal Tot As Decimal)
        ' Callers pass -1 as Box or Who for "nothing chosen"; the received-cash test uses -1 as
        ' the coffer to provoke the refusal.
        Frm.ucfTR_Coffer.ID = Box
        Frm.ucfGN_Person.ID = Who
        ' Day lies inside the fixture's financial year, which postings require.
        Frm.ucFDate.Value = Day
        Frm.ucTot.Value = Tot
        Frm.txtBabat.Text = "Rent"
        ' Save and new keeps the screen open and clears it for another entry. The paid-cash test
        ' relies on that when it types a second payment into the same screen.
        Frm.btnSaveAndNew.Press()
        ' Lets the save and any message box finish before the caller checks the database or
        ' dlg.Shown.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CashPaid_IsNumberedSavedAndPosted_ListedEditedAndDeleted()
        ' Every object gets a distinct name or code, so the later queries by coffer or person
        ' match only this test's rows.
        Dim box = Coffer("Cash box 1")
        Dim payee = Person("7001", "Cash payee")
        ' The coffer's cash posting account, credited by a payment.
        Dim cash = Account("111", box, Enums.GN_Fix_AC_AccountTreeType.Machin_Cash)
        ' The payee's payable account, debited by a payment.
        Dim payable = Account("311", payee, Enums.GN_Fix_AC_AccountTreeType.AccountPayable)
        ' The Dialogs scope records each message shown while it is open; dlg.Shown is checked
        ' after each step.
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewCash)(102101104100)
            Assert.Equal("افزودن پرداخت نقدی", frm.Text)
            ' The number the screen offers before the first save; the two saved rows must take
            ' this number and the next one.
            Dim firstNo = CLng(frm.txtDocNo.Text)
            TypeCash(frm, box, payee, 500000)
            ' After Save and new the screen already offers the next document number, one above the
            ' saved one.
            Assert.Equal((firstNo + 1).ToString(), frm.txtDocNo.Text)
            TypeCash(frm, box, payee, 250000)
            frm.Close()
            ' Neither save may show any message at all.
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' Cash type 2 plus this test's coffer narrows the query to the two payments saved
            ' above, oldest first.
            Dim rows = F.Rows("SELECT RowID, DocNo FROM TR_Cash WHERE TR_Fix_CashType_ID = 2 AND TR_Coffer_ID = " & box & " ORDER BY RowID")
            Assert.Equal({firstNo, firstNo + 1}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("DocNo"))))
            Dim first = CLng(rows.Rows(0)("RowID"))
            ' The payment's document debits the payee's payable account and credits the coffer's
            ' cash account, in that order.
            Assert.Equal({payable & ":500000/0", cash & ":0/500000"}, Posted(Enums.AC_Fix_AutoDoc.TR_Cash_2, first))

            Dim list = OpenMenu(Of TR_FrmSelectCash)(102101104101)
            ' Filtering by payee keeps other tests' cash rows out of the grid and its total.
            list.ucfGN_Person.ID = payee
            ListTheYear(list)
            Assert.Equal({firstNo, firstNo + 1}, Column(list.GridEX1, "DocNo").Select(Function(v) CLng(v)))
            ' The total row sums both payments: 500000 + 250000 = 750000.
            Assert.Equal(750000D, CDec(list.GridEX1.GetTotalRow().Cells("Tot").Value))

            SelectRow(list.GridEX1, "RowID", first)
            ' The Edit button of the list opens an entry screen on the selected row.
            Dim edit = OpenedBy(Of TR_FrmNewCash)(list.UcGridToolBar1.btnEdit)
            edit.ucTot.Value = 600000
            edit.btnSaveAndClose.Press()
            Application.DoEvents()
            ' After saving the edit, the same record's document is posted again with the new
            ' amount, not added alongside the old one.
            Assert.Equal({payable & ":600000/0", cash & ":0/600000"}, Posted(Enums.AC_Fix_AutoDoc.TR_Cash_2, first))
            ' The list's total follows the edit: 600000 + 250000 = 850000.
            Assert.Equal(850000D, CDec(list.GridEX1.GetTotalRow().Cells("Tot").Value))

            ' The row is selected again before deleting, because the edit may leave another row
            ' current.
            SelectRow(list.GridEX1, "RowID", first)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Only the second payment remains in the grid.
            Assert.Equal({firstNo + 1}, Column(list.GridEX1, "DocNo").Select(Function(v) CLng(v)))
            ' Deleting the payment removes its document as well.
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_Cash_2, first))
            list.Close()
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub CashReceived_WithoutCofferIsRefused_ThenPostedToTheReceivable_AndTheCofferBalanceFollows()
        ' Setup for the received-cash test: one coffer and one payer.
        Dim box = Coffer("Cash box 2")
        Dim payer = Person("7002", "Cash payer")
        Dim cash = Account("112", box, Enums.GN_Fix_AC_AccountTreeType.Machin_Cash)
        Dim receivable = Account("211", payer, Enums.GN_Fix_AC_AccountTreeType.AccountsReceivable)
        ' The payer also owns a payable account. The document checked below must still credit the
        ' receivable one, so the receipt's choice of account is tested.
        Account("312", payer, Enums.GN_Fix_AC_AccountTreeType.AccountPayable)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewCash)(102101105100)
            Assert.Equal("افزودن دریافت نقدی", frm.Text)
            ' -1 leaves the coffer unchosen, so the save must be refused.
            TypeCash(frm, -1, payer, 900000)
            ' Exactly one message is shown: the refusal that asks for a coffer.
            Assert.Equal({"خطا: صندوق را انتخاب کنید"}, dlg.Shown)
            ' The refusal saves nothing for this payer.
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_Cash WHERE GN_Person_ID = " & payer)))
            ' The same screen is filled again, this time with the coffer, and the save goes
            ' through.
            TypeCash(frm, box, payer, 900000)
            frm.Close()
            ' Received cash is stored with cash type 1.
            Dim received = CLng(F.Scalar("SELECT RowID FROM TR_Cash WHERE TR_Fix_CashType_ID = 1 AND TR_Coffer_ID = " & box))
            ' A receipt reverses the payment's sides: the coffer's cash is debited and the payer's
            ' receivable is credited.
            Assert.Equal({cash & ":900000/0", receivable & ":0/900000"}, Posted(Enums.AC_Fix_AutoDoc.TR_Cash_1, received))

            ' The paid-cash menu is opened on the same coffer, so its balance sees both
            ' directions.
            frm = OpenMenu(Of TR_FrmNewCash)(102101104100)
            TypeCash(frm, box, payer, 300000)
            frm.Close()
            ' 900000 received minus 300000 paid gives a debit balance of 600000.
            Assert.Equal(600000D, Balance(box))

            Dim list = OpenMenu(Of TR_FrmSelectCash)(102101105101)
            ' This menu opens the list of received cash, as its title shows.
            Assert.Equal("دریافتهای نقدی", list.Text)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", received)
            ' The list shows the coffer's name in a column of its own, beside the stored id.
            Assert.Equal("Cash box 2", list.GridEX1.CurrentRow.Cells("TR_Coffer_ID_N").Value)
            list.Close()
            ' Over the whole test, only the coffer refusal was shown.
            Assert.Single(dlg.Shown)
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub CofferBalanceReport_CarriesABalanceAboveTwoBillion()
        ' Setup for the large balance: a coffer, a payer and their posting accounts.
        Dim box = Coffer("Large box")
        Dim payer = Person("7003", "Large payer")
        Account("141", box, Enums.GN_Fix_AC_AccountTreeType.Machin_Cash)
        Account("241", payer, Enums.GN_Fix_AC_AccountTreeType.AccountsReceivable)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewCash)(102101105100)
            ' 3,000,000,000 is above the Int32 maximum of 2,147,483,647, so the save and the
            ' report must carry the amount in a wider type.
            TypeCash(frm, box, payer, 3000000000D)
            frm.Close()
            ' The coffer balance report is opened from the menu and filtered to this coffer.
            Dim report = OpenMenu(Of TR_FrmReportMojodiCoffer)(102102101)
            report.ucfTR_Coffer.ID = box
            ' ListTheYear works here too, because the report has the same date and search
            ' controls.
            ListTheYear(report)
            Dim last = report.GridEX1.GetRow(report.GridEX1.RowCount - 1)
            ' The report's last row holds the full amount, not a wrapped or truncated one.
            Assert.Equal(3000000000D, CDec(last.Cells("Mondeh").Value))
            ' Its balance type is the debit label, since the coffer only received money.
            Assert.Equal("بدهکار", last.Cells("MondehType").Value)
            report.Close()
            Assert.Empty(dlg.Shown)
        End Using
        ' Runs after the Dialogs scope has been disposed, so exceptions raised while it closed are
        ' also caught.
        AssertNoErrors()
    End Sub
#End Region

#Region "Sureties"
    ''' <summary>Types a surety into the open entry screen of its kind and saves it with Save and new.</summary>
    Private Shared Sub TypeSurety(ByVal Frm As TR_FrmNewSafteH, ByVal Kind As Long, ByVal Obverse As Long, ByVal Box As Long, ByVal Who As Long, ByVal Serial As String, ByVal Price As Decimal, ByVal Tot As Decimal)
        ' Kind and Obverse are the guaranty type and obverse type ids; their category should match
        ' the screen's kind of surety, as in the callers.
        Frm.ucfTR_GuarantyType.ID = Kind
        Frm.ucfTR_GuarantyTypeObverse.ID = Obverse
        Frm.ucfTR_Coffer.ID = Box
        Frm.ucfGN_Person.ID = Who
        ' Callers pass an empty serial to provoke the serial refusal.
        Frm.txtSerial.Text = Serial
        Frm.ucFDate1.Value = Day
        ' The due date is fixed at 1404/11/30, after the issue date Day.
        Frm.ucFDate2.Value = "1404/11/30"
        ' Price is the surety's value and Tot its amount; the paid-surety test shows that an
        ' amount above the value is refused.
        Frm.ucPrice.Value = Price
        Frm.ucTot.Value = Tot
        ' Save and new keeps the screen open, so one screen can take several sureties in a row.
        Frm.btnSaveAndNew.Press()
        Application.DoEvents()
    End Sub

    ''' <summary>On a details screen (the return of received or paid sureties) marks the surety's row, types a note and saves.</summary>
    Private Shared Sub ReturnSurety(ByVal Frm As Form, ByVal Surety As Long)
        ' The control is found by name, so one helper serves both details screens and the return
        ' lines opened from receipts and payments.
        Dim grid = CType(Frm.Controls.Find("GridEX1", True).Single(), GridEX)
        ' The surety to return is picked as the grid's current row, and its note cell gets a value
        ' before saving.
        SelectRow(grid, "RowID", Surety)
        grid.CurrentRow.Cells("RowDesc_D").Value = "Settled"
        ' The return is dated 1404/06/01, after the surety's date Day.
        CType(Frm.Controls.Find("ucFDate", True).Single(), MelriRia.ucFarsiDate).Value = "1404/06/01"
        CType(Frm.Controls.Find("btnSaveAndNew", True).Single(), DevComponents.DotNetBar.ButtonX).Press()
        ' DoEvents lets the note message of the save reach dlg.Shown before the caller checks it.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SuretyReceived_IsRefusedWithoutSerial_SavedPosted_Returned_ItsReturnCancelled_AndDeleted()
        ' Setup for the received-surety test: a coffer, a giver, and guaranty types of category 1
        ' (received).
        Dim box = Coffer("Surety box 1")
        Dim payer = Person("7101", "Surety giver")
        Dim kind = Guaranty(False, 1, "Contract surety")
        Dim obverse = Guaranty(True, 1, "Contract party")
        ' The guaranty type's posting account holds the surety; the obverse type's account is its
        ' counterpart.
        Dim held = Account("711", kind, Enums.GN_Fix_OtherParts.Guarantee)
        Dim party = Account("811", obverse, Enums.GN_Fix_OtherParts.SideGuar)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewSafteH)(102101103100)
            Assert.Equal("افزودن سفته دریافتی", frm.Text)
            ' An empty serial must be refused.
            TypeSurety(frm, kind, obverse, box, payer, "", 2000000, 2000000)
            Assert.Equal({"خطا: سریال سفته را وارد کنید"}, dlg.Shown)
            TypeSurety(frm, kind, obverse, box, payer, "1001", 2000000, 2000000)
            ' Here the amount, 1000000, is below the value, 1500000, which is allowed; only an
            ' amount above the value is refused.
            TypeSurety(frm, kind, obverse, box, payer, "1002", 1500000, 1000000)
            frm.Close()
            ' Action 1 and the order by serial make ids(0) the surety with serial 1001.
            Dim ids = F.Rows("SELECT RowID FROM TR_SafteH WHERE GN_Person_ID = " & payer & " AND TR_Fix_SafteAction_ID = 1 ORDER BY Serial").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToList()
            Assert.Equal(2, ids.Count)
            Dim first = ids(0)
            ' Saving a received surety debits the held account and credits the party account with
            ' the surety's amount.
            Assert.Equal({held & ":2000000/0", party & ":0/2000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_SafteH_1, first))

            Dim list = OpenMenu(Of TR_FrmSelectSafteH)(102101103101)
            Assert.Equal("سفته های دریافتی", list.Text)
            list.ucfGN_Person.ID = payer
            ListTheYear(list)
            ' Sorted, because the grid order is not what is checked.
            Assert.Equal({"1001", "1002"}, Column(list.GridEX1, "Serial").Select(Function(v) CStr(v)).OrderBy(Function(v) v))
            ' The total is the sum of the amounts, 2000000 + 1000000 = 3000000, not of the values.
            Assert.Equal(3000000D, CDec(list.GridEX1.GetTotalRow().Cells("Tot").Value))

            ' The details screen returns the first surety to its giver; the return posts its own document.
            Dim details = OpenMenu(Of TR_FrmNewSafteD_2)(102101103102)
            ' Calling Do_Functions again opens a second details screen while the first one is
            ' still open.
            ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(102101103102)
            ' The second screen is the open instance that is not details; it still lists the
            ' surety, because it was filled before the return.
            Dim stale = OpenForms(Of TR_FrmNewSafteD_2)().Single(Function(f) f IsNot details)
            ReturnSurety(details, first)
            details.Close()
            ' Skip(1) drops the serial refusal shown earlier, leaving only the note that one
            ' surety was returned.
            Assert.Equal({"توجه: تعداد 1 سفته دریافتی با موفقیت عودت داده شد "}, dlg.Shown.Skip(1))
            ' A second details screen, opened before the return, still lists the surety: returning it again is refused once.
            dlg.Shown.Clear()
            ReturnSurety(stale, first)
            stale.Close()
            ' The second return of the same surety is refused with one message.
            Assert.Equal({"خطا: سفته انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"}, dlg.Shown)
            ' The surety header now has action 2, set by the first return.
            Assert.Equal(2L, CLng(F.Scalar("SELECT TR_Fix_SafteAction_ID FROM TR_SafteH WHERE RowID = " & first)))
            ' The latest detail row of the surety is the return just saved.
            Dim returned = CLng(F.Scalar("SELECT MAX(RowID) FROM TR_SafteD WHERE TR_SafteH_ID = " & first))
            ' The return reverses the receipt's document: the party account is debited and the
            ' held account credited.
            Assert.Equal({party & ":2000000/0", held & ":0/2000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_SafteD_1, returned))

            ' A surety with an operation on it is not deleted; cancelling the operation undoes the return and its document.
            list.cboFilterTR_Fix_SafteAction_ID.SelectedIndex = 1
            list.ucWhere1.btnSearch.Press()
            SelectRow(list.GridEX1, "RowID", first)
            ' Filling the second grid for the selected surety lists its operations; two rows are
            ' expected.
            list.Fill_Grid_2()
            Assert.Equal(2, list.GridEX2.RowCount)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' A surety with an operation on it cannot be deleted, so the last message is a
            ' refusal.
            Assert.Equal("خطا: بر روی سفته انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد", dlg.Shown.Last())
            ' Cancelling the last operation undoes the return: the header is back to action 1 and
            ' the return's document is gone.
            list.btnCancelLastOperation.Press()
            Application.DoEvents()
            Assert.Equal(1L, CLng(F.Scalar("SELECT TR_Fix_SafteAction_ID FROM TR_SafteH WHERE RowID = " & first)))
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_SafteD_1, returned))

            ' Back to filter index 0 and a fresh search, so the surety, now back at action 1, can
            ' be selected and deleted.
            list.cboFilterTR_Fix_SafteAction_ID.SelectedIndex = 0
            list.ucWhere1.btnSearch.Press()
            SelectRow(list.GridEX1, "RowID", first)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Only the surety with serial 1002 is left in the list.
            Assert.Equal({"1002"}, Column(list.GridEX1, "Serial").Select(Function(v) CStr(v)))
            ' Deleting the surety also removes the document of its receipt.
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_SafteH_1, first))
            list.Close()
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub SuretyPaid_AboveItsValueIsRefused_SavedPostedEdited_AndTakenBack()
        ' Setup for the paid-surety test: guaranty types of category 2 (paid).
        Dim box = Coffer("Surety box 2")
        Dim holder = Person("7102", "Surety holder")
        Dim kind = Guaranty(False, 2, "Loan surety")
        Dim obverse = Guaranty(True, 2, "Loan party")
        Dim given = Account("712", kind, Enums.GN_Fix_OtherParts.Guarantee)
        Dim party = Account("812", obverse, Enums.GN_Fix_OtherParts.SideGuar)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewSafteH)(102101102100)
            Assert.Equal("افزودن سفته پرداختی", frm.Text)
            ' An amount of 1200000 above the value of 1000000 must be refused.
            TypeSurety(frm, kind, obverse, box, holder, "2001", 1000000, 1200000)
            Assert.Equal({"خطا: مبلغ سفته نمیتواند از ارزش سفته بیشتر باشد"}, dlg.Shown)
            ' The same serial is typed again, because the refused save stored nothing.
            TypeSurety(frm, kind, obverse, box, holder, "2001", 1000000, 1000000)
            frm.Close()
            Dim paid = CLng(F.Scalar("SELECT RowID FROM TR_SafteH WHERE GN_Person_ID = " & holder))
            ' A saved paid surety starts at action 3, where a received one starts at 1.
            Assert.Equal(3L, CLng(F.Scalar("SELECT TR_Fix_SafteAction_ID FROM TR_SafteH WHERE RowID = " & paid)))
            ' A paid surety posts the opposite way to a received one: the party account is debited
            ' and the given account credited.
            Assert.Equal({party & ":1000000/0", given & ":0/1000000"}, Posted(Enums.AC_Fix_AutoDoc.TR_SafteH_2, paid))

            Dim list = OpenMenu(Of TR_FrmSelectSafteH)(102101102101)
            Assert.Equal("سفته های پرداختی", list.Text)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", paid)
            ' Editing opens the saved surety; its serial is shown unchanged.
            Dim edit = OpenedBy(Of TR_FrmNewSafteH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("2001", edit.txtSerial.Text)
            edit.ucTot.Value = 800000
            edit.btnSaveAndClose.Press()
            Application.DoEvents()
            ' After the edit the document is posted again with the new amount, 1000000 becoming
            ' 800000.
            Assert.Equal({party & ":800000/0", given & ":0/800000"}, Posted(Enums.AC_Fix_AutoDoc.TR_SafteH_2, paid))

            Dim details = OpenMenu(Of TR_FrmNewSafteD_1)(102101102102)
            ' Taking the surety back goes through the other details screen, with the same
            ' ReturnSurety steps.
            ReturnSurety(details, paid)
            details.Close()
            Assert.Equal("توجه: تعداد 1 سفته پرداختی با موفقیت مسترد شد ", dlg.Shown.Last())
            ' Taking it back moves the header to action 4.
            Assert.Equal(4L, CLng(F.Scalar("SELECT TR_Fix_SafteAction_ID FROM TR_SafteH WHERE RowID = " & paid)))
            Dim back = CLng(F.Scalar("SELECT MAX(RowID) FROM TR_SafteD WHERE TR_SafteH_ID = " & paid))
            ' The take-back posts a document of two lines of its own.
            Assert.Equal(2, Posted(Enums.AC_Fix_AutoDoc.TR_SafteD_2, back).Count)
            list.Close()
            AssertNoErrors()
        End Using
    End Sub
#End Region

#Region "Bank transactions"
    ''' <summary>
    ''' Both dates are set to Day, and the slip number is fixed at "5501"; -1 as BankAccount leaves
    ''' the bank account unchosen.
    ''' </summary>
    Private Shared Sub TypeBankTransaction(ByVal Frm As TR_FrmNewBankTransaction, ByVal Box As Long, ByVal BankAccount As Long, ByVal Tot As Decimal)
        Frm.ucfTR_Coffer.ID = Box
        Frm.ucfTR_BankAccount.ID = BankAccount
        Frm.ucFDate.Value = Day
        Frm.ucFDate2.Value = Day
        Frm.txtFishNo.Text = "5501"
        Frm.ucTot.Value = Tot
        Frm.btnSaveAndNew.Press()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub BankDepositFromCoffer_AndWithdrawalToIt_ArePosted_Listed_Deleted_AndBothBalancesFollow()
        ' Setup for deposit and withdrawal: one coffer and one bank account with their posting
        ' accounts.
        Dim box = Coffer("Bank run box")
        Dim acct = Bank("3101")
        Dim cash = Account("113", box, Enums.GN_Fix_AC_AccountTreeType.Machin_Cash)
        Dim atBank = Account("121", acct, Enums.GN_Fix_AC_AccountTreeType.Machin_Bank)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewBankTransaction)(102101106100)
            ' Without a bank account the save must be refused, with exactly one message.
            TypeBankTransaction(frm, box, -1, 400000)
            Assert.Equal({"خطا: حساب بانکی را انتخاب کنید"}, dlg.Shown)
            TypeBankTransaction(frm, box, acct, 400000)
            frm.Close()
            ' A deposit is stored with transaction type 1 for this bank account.
            Dim deposit = CLng(F.Scalar("SELECT RowID FROM TR_BankTransaction WHERE TR_Fix_BankTransactionType_ID = 1 AND TR_BankAccount_ID = " & acct))
            ' A deposit debits the bank's account and credits the coffer's cash.
            Assert.Equal({atBank & ":400000/0", cash & ":0/400000"}, Posted(Enums.AC_Fix_AutoDoc.TR_BankTransaction_1, deposit))

            ' The withdrawal entry uses a different menu id but the same entry screen type.
            frm = OpenMenu(Of TR_FrmNewBankTransaction)(102101106102)
            TypeBankTransaction(frm, box, acct, 150000)
            frm.Close()
            Dim withdrawal = CLng(F.Scalar("SELECT RowID FROM TR_BankTransaction WHERE TR_Fix_BankTransactionType_ID = 2 AND TR_BankAccount_ID = " & acct))
            ' A withdrawal is the reverse entry: cash debited, bank credited.
            Assert.Equal({cash & ":150000/0", atBank & ":0/150000"}, Posted(Enums.AC_Fix_AutoDoc.TR_BankTransaction_2, withdrawal))
            ' The bank holds 400000 - 150000 = 250000 in debit.
            Assert.Equal(250000D, BankBalance(acct))
            ' The coffer received nothing else, so it sits at -400000 + 150000 = -250000, a credit
            ' balance.
            Assert.Equal(-250000D, Balance(box))

            Dim list = OpenMenu(Of TR_FrmSelectBankTransaction)(102101106103)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", withdrawal)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Deleting the withdrawal removes its document and restores the bank's 400000.
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_BankTransaction_2, withdrawal))
            Assert.Equal(400000D, BankBalance(acct))
            list.Close()
            ' Another list menu is opened and the deposit selected; no new message may appear.
            list = OpenMenu(Of TR_FrmSelectBankTransaction)(102101106101)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", deposit)
            list.Close()
            ' The last message is still the deletion note shown when the withdrawal was deleted.
            Assert.Equal("توجه: تعداد 1 رکورد حذف گردید ", dlg.Shown.Last())
            AssertNoErrors()
        End Using
    End Sub
    ''' <summary>A bank transaction type (a kind of deposit or withdrawal of the second bank transactions) with its posting account.</summary>
    Private Shared Function TransactionType(ByVal Fix As Enums.TR_Fix_BankTransactionType, ByVal Name As String, ByVal Code As String) As Long
        ' Rec picks one account kind and any other type picks the second kind, so income and cost
        ' types post to different kinds of account.
        Dim id = Inserted("TR_BankTransactionType", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_BankTransactionType(tr, cn).Insert_(Fix, Name, "", uid))
        Account(Code, id, If(Fix = Enums.TR_Fix_BankTransactionType.Rec, Enums.AC_Fix_AccountType.TR_BankTransactionType, Enums.AC_Fix_AccountType.TR_BankTransactionType_2))
        ' The type's id is returned, not its account's; callers that need the account look it up
        ' by code.
        Return id
    End Function

    ''' <summary>
    ''' Type -1 leaves the transaction type unchosen, and the slip number is fixed at "7701".
    ''' </summary>
    Private Shared Sub TypeBankTransaction2(ByVal Frm As TR_FrmNewBankTransaction_2, ByVal Type As Long, ByVal BankAccount As Long, ByVal Tot As Decimal)
        Frm.ucfTR_BankTransactionType.ID = Type
        Frm.ucfTR_BankAccount.ID = BankAccount
        Frm.ucFDate.Value = Day
        Frm.ucFDate2.Value = Day
        Frm.txtFishNo.Text = "7701"
        Frm.ucTot.Value = Tot
        Frm.btnSaveAndNew.Press()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub BankTransactionsOfAType_AreRefusedWithoutType_Posted_Listed_Edited_Deleted_AndTheBalanceFollows()
        ' Setup for typed bank transactions: one bank account, an income type and a cost type.
        Dim acct = Bank("3102")
        Dim atBank = Account("122", acct, Enums.AC_Fix_AccountType.TR_Bank)
        Dim interest = TransactionType(Enums.TR_Fix_BankTransactionType.Rec, "Interest", "611")
        Dim fee = TransactionType(Enums.TR_Fix_BankTransactionType.Pay, "Bank fee", "612")
        ' The income type's posting account is looked up by its code, since TransactionType
        ' returns only the type's id.
        Dim interestAccount = CLng(F.Scalar("SELECT RowID FROM AC_AccountTree WHERE RowCode = '611'"))
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewBankTransaction_2)(102101110100)
            ' Without a type the save is refused with one message.
            TypeBankTransaction2(frm, -1, acct, 90000)
            Assert.Equal({"خطا: نوع واریز را انتخاب کنید"}, dlg.Shown)
            TypeBankTransaction2(frm, interest, acct, 90000)
            frm.Close()
            Dim income = CLng(F.Scalar("SELECT RowID FROM TR_BankTransaction_2 WHERE TR_BankAccount_ID = " & acct))
            ' Income debits the bank and credits the income type's account.
            Assert.Equal({atBank & ":90000/0", interestAccount & ":0/90000"}, Posted(Enums.AC_Fix_AutoDoc.TR_BankTransaction_2_1, income))

            frm = OpenMenu(Of TR_FrmNewBankTransaction_2)(102101110102)
            TypeBankTransaction2(frm, fee, acct, 2000)
            frm.Close()
            Dim cost = CLng(F.Scalar("SELECT RowID FROM TR_BankTransaction_2 WHERE TR_BankTransactionType_ID = " & fee))
            ' The cost posts a document of two lines.
            Assert.Equal(2, Posted(Enums.AC_Fix_AutoDoc.TR_BankTransaction_2_2, cost).Count)
            ' 90000 in and 2000 out leave 88000 in the bank.
            Assert.Equal(88000D, BankBalance(acct))

            Dim list = OpenMenu(Of TR_FrmSelectBankTransaction_2)(102101110101)
            Assert.Equal("واریز به حساب بانکی", list.Text)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", income)
            ' The list shows the type's name in its own column.
            Assert.Equal("Interest", list.GridEX1.CurrentRow.Cells("TR_BankTransactionType_ID_N").Value)
            Dim edit = OpenedBy(Of TR_FrmNewBankTransaction_2)(list.UcGridToolBar1.btnEdit)
            edit.ucTot.Value = 95000
            edit.btnSaveAndClose.Press()
            Application.DoEvents()
            ' The edit from 90000 to 95000 reposts the income document with the new amount.
            Assert.Equal({atBank & ":95000/0", interestAccount & ":0/95000"}, Posted(Enums.AC_Fix_AutoDoc.TR_BankTransaction_2_1, income))
            list.Close()

            ' The cost rows are listed under their own menu id.
            list = OpenMenu(Of TR_FrmSelectBankTransaction_2)(102101110103)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", cost)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_BankTransaction_2_2, cost))
            ' With the cost deleted, only the edited income of 95000 remains.
            Assert.Equal(95000D, BankBalance(acct))
            list.Close()
            AssertNoErrors()
        End Using
    End Sub
#End Region

#Region "Transfers and drafts"
    ''' <summary>Clicks Save and close on an entry screen and lets it close.</summary>
    Private Shared Sub SaveAndClose(ByVal Frm As Form)
        ' Found by name, so any entry screen with this button works; closing does not wait for the
        ' caller.
        CType(Frm.Controls.Find("btnSaveAndClose", True).Single(), DevComponents.DotNetBar.ButtonX).Press()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CofferToCoffer_ToItselfIsRefused_PostedAndListed_AndBothCoffersFollow()
        ' Setup for coffer to coffer: two coffers, each with its cash posting account.
        Dim source = Coffer("Transfer from")
        Dim target = Coffer("Transfer to")
        Dim fromCash = Account("114", source, Enums.AC_Fix_AccountType.TR_Coffer)
        Dim toCash = Account("115", target, Enums.AC_Fix_AccountType.TR_Coffer)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewCofferToCoffer)(102101106104)
            frm.ucfTR_Coffer_ID_1.ID = source
            ' Source and target set to the same coffer must be refused.
            frm.ucfTR_Coffer_ID_2.ID = source
            frm.ucFDate.Value = Day
            frm.ucTot.Value = 70000
            SaveAndClose(frm)
            Assert.Equal({"خطا: صندوق مبدا و مقصد نمی توانند یکی باشند"}, dlg.Shown)
            ' The refused screen stays open, so only the target is changed before saving again.
            frm.ucfTR_Coffer_ID_2.ID = target
            SaveAndClose(frm)
            ' A successful Save and close disposes the screen, which this checks.
            Assert.True(frm.IsDisposed)
            Dim move = CLng(F.Scalar("SELECT RowID FROM TR_CofferToCoffer WHERE TR_Coffer_ID_From = " & source))
            ' A transfer debits the target's cash and credits the source's.
            Assert.Equal({toCash & ":70000/0", fromCash & ":0/70000"}, Posted(Enums.AC_Fix_AutoDoc.TR_CofferToCoffer_1, move))
            ' Neither coffer had anything else, so the source sits at -70000 and the target at
            ' 70000.
            Assert.Equal(-70000D, Balance(source))
            Assert.Equal(70000D, Balance(target))

            Dim list = OpenMenu(Of TR_FrmSelectCofferToCoffer)(102101106105)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", move)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_CofferToCoffer_1, move))
            ' After the delete, the target's balance returns to 0.
            Assert.Equal(0D, Balance(target))
            list.Close()
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub BankToBank_IsPostedListedEdited_AndBothBankBalancesFollow()
        ' Setup for bank to bank: two bank accounts, each with its posting account.
        Dim source = Bank("3201")
        Dim target = Bank("3202")
        Dim fromBank = Account("123", source, Enums.AC_Fix_AccountType.TR_Bank)
        Dim toBank = Account("124", target, Enums.AC_Fix_AccountType.TR_Bank)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewBankToBank)(102101106106)
            frm.ucfTR_BankAccount_1.ID = source
            frm.ucfTR_BankAccount_2.ID = target
            frm.ucFDate.Value = Day
            frm.ucTot.Value = 300000
            ' A slip number of 20 digits, as the box takes, is refused with a message.
            Dim slip = frm.txtDocNo.Text
            frm.txtDocNo.Text = "12345678901234567890"
            SaveAndClose(frm)
            Assert.Equal({"خطا: شماره برگه صحیح نمی باشد"}, dlg.Shown)
            ' Cleared so that the later check of error messages covers only what follows.
            dlg.Shown.Clear()
            frm.txtDocNo.Text = slip
            SaveAndClose(frm)
            Dim move = CLng(F.Scalar("SELECT RowID FROM TR_BankToBank WHERE TR_BankAccount_ID_From = " & source))
            ' The transfer debits the target bank's account and credits the source's.
            Assert.Equal({toBank & ":300000/0", fromBank & ":0/300000"}, Posted(Enums.AC_Fix_AutoDoc.TR_BankToBank_1, move))

            Dim list = OpenMenu(Of TR_FrmSelectBankToBank)(102101106107)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", move)
            Dim edit = OpenedBy(Of TR_FrmNewBankToBank)(list.UcGridToolBar1.btnEdit)
            edit.ucTot.Value = 320000
            SaveAndClose(edit)
            Assert.Equal({toBank & ":320000/0", fromBank & ":0/320000"}, Posted(Enums.AC_Fix_AutoDoc.TR_BankToBank_1, move))
            ' After the edit to 320000, the source is at -320000 and the target at 320000.
            Assert.Equal(-320000D, BankBalance(source))
            Assert.Equal(320000D, BankBalance(target))
            SelectRow(list.GridEX1, "RowID", move)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_BankToBank_1, move))
            list.Close()
            ' Only messages starting with the error prefix are checked, because the delete shows a
            ' note.
            Assert.Empty(dlg.Shown.Where(Function(m) m.StartsWith("خطا")))
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub Draft_WithoutPayerIsRefused_PostedToTheBankAndThePayer_ListedAndDeleted()
        ' Setup for the draft: one bank account, one payer and their posting accounts.
        Dim acct = Bank("3301")
        Dim payer = Person("7301", "Draft payer")
        Dim atBank = Account("125", acct, Enums.AC_Fix_AccountType.TR_Bank)
        ' The payer's account is linked with the person account kind; the draft credits it.
        Dim receivable = Account("213", payer, Enums.AC_Fix_AccountType.GN_Person)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewDraft)(102101107100)
            frm.ucfTR_BankAccount.ID = acct
            frm.txtSerial.Text = "D-88"
            frm.ucFDate1.Value = Day
            frm.ucFDate2.Value = Day
            frm.ucTot.Value = 640000
            ' The person is left out on purpose, so the save must be refused.
            SaveAndClose(frm)
            Assert.Equal({"خطا: واریز کننده را انتخاب کنید"}, dlg.Shown)
            ' The refused screen stays open, so only the payer is added before saving again.
            frm.ucfGN_Person.ID = payer
            SaveAndClose(frm)
            Dim draft = CLng(F.Scalar("SELECT RowID FROM TR_Draft WHERE GN_Person_ID = " & payer))
            Assert.Equal({atBank & ":640000/0", receivable & ":0/640000"}, Posted(Enums.AC_Fix_AutoDoc.TR_Draft_1, draft))
            ' The draft raises the bank's balance by its full amount.
            Assert.Equal(640000D, BankBalance(acct))

            Dim list = OpenMenu(Of TR_FrmSelectDraft)(102101107101)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", draft)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Empty(Posted(Enums.AC_Fix_AutoDoc.TR_Draft_1, draft))
            ' The delete removes the draft row itself, not only its document.
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_Draft WHERE GN_Person_ID = " & payer)))
            list.Close()
            AssertNoErrors()
        End Using
    End Sub
#End Region

#Region "Receipts and payments"
    ''' <summary>On the receipt or payment screen: New, the header's kind, coffer, person and date typed, Save.</summary>
    Private Shared Sub NewHeader(ByVal Frm As TR_FrmNewRecPayH, ByVal Kind As Enums.TR_Fix_RecPayHType, ByVal Box As Long, ByVal Who As Long)
        ' New must be pressed before the header fields are typed; Save then stores the header so
        ' lines can be added.
        Frm.btnNewHeader.Press()
        ' SelectedValue is set to the enum value as a Long.
        Frm.cboTR_Fix_RecPayHType.SelectedValue = CLng(Kind)
        Frm.ucfTR_Coffer_ID_From.ID = Box
        ' Who -1 leaves the person unchosen, which the receipt test uses to provoke a refusal.
        Frm.ucfGN_Person_ID_To.ID = Who
        Frm.ucFDate.Value = Day
        Frm.txtBabat.Text = "Settlement"
        Frm.btnSaveHeader.Press()
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a button of a screen and returns the screen of type T that it opened.</summary>
    Private Shared Function Opened(Of T As Form)(ByVal Button As DevComponents.DotNetBar.ButtonX) As T
        ' The forms of type T already open before the click are captured first.
        Dim before = OpenForms(Of T)()
        Button.Press()
        Application.DoEvents()
        ' Except leaves only forms that appeared with the click; Assert.Single fails when none or
        ' more than one opened.
        Return Assert.Single(OpenForms(Of T)().Except(before))
    End Function

    ''' <summary>Picks a kind of line and clicks Add; returns the entry screen that opens for it.</summary>
    Private Shared Function AddLine(Of T As Form)(ByVal Frm As TR_FrmNewRecPayH, ByVal Kind As Enums.TR_Fix_RecPayDType) As T
        ' The line kind must be chosen before Add, since the kind decides which entry screen Add
        ' opens, and T must match it.
        Frm.cboTR_Fix_RecPayDType.SelectedValue = CLng(Kind)
        Return Opened(Of T)(Frm.btnAdd)
    End Function

    <Fact>
    Public Sub Payment_WithLinesOfEachKind_TotalsAndPostsThem_AndALineIsDeleted()
        ' Setup for the payment with lines of each kind: two coffers, two banks, a payee and two
        ' pairs of guaranty types.
        Dim box = Coffer("Payment box")
        Dim other = Coffer("Payment box 2")
        Dim acct = Bank("3401")
        Dim payee = Person("7401", "Payment payee")
        Dim kind = Guaranty(False, 2, "Payment surety")
        Dim obverse = Guaranty(True, 2, "Payment party")
        Dim cash = Account("116", box, Enums.AC_Fix_AccountType.TR_Coffer)
        Dim cash2 = Account("117", other, Enums.AC_Fix_AccountType.TR_Coffer)
        Dim atBank = Account("126", acct, Enums.AC_Fix_AccountType.TR_Bank)
        Dim payable = Account("313", payee, Enums.GN_Fix_AC_AccountTreeType.AccountPayable)
        Dim given = Account("713", kind, Enums.GN_Fix_OtherParts.Guarantee)
        Dim party = Account("813", obverse, Enums.GN_Fix_OtherParts.SideGuar)
        Dim acct2 = Bank("3402")
        Dim atBank2 = Account("127", acct2, Enums.AC_Fix_AccountType.TR_Bank)
        ' A category 1 pair for a surety the payee gave earlier, which a line of this payment
        ' returns.
        Dim heldKind = Guaranty(False, 1, "Payment held surety")
        Dim heldParty = Guaranty(True, 1, "Payment held party")
        Dim held = Account("716", heldKind, Enums.GN_Fix_OtherParts.Guarantee)
        Dim heldAgainst = Account("816", heldParty, Enums.GN_Fix_OtherParts.SideGuar)
        Using dlg As New Dialogs(Main)
            ' A surety the payee gave earlier, which this payment returns.
            Dim received = OpenMenu(Of TR_FrmNewSafteH)(102101103100)
            ' The received surety is saved through its own screen first, so it exists before the
            ' payment returns it.
            TypeSurety(received, heldKind, heldParty, box, payee, "3002", 90000, 90000)
            received.Close()
            Dim heldSurety = CLng(F.Scalar("SELECT RowID FROM TR_SafteH WHERE Serial = '3002'"))
            Dim frm = OpenMenu(Of TR_FrmNewRecPayH)(102101111100)
            ' The payment header pays from this coffer to the payee.
            NewHeader(frm, Enums.TR_Fix_RecPayHType.Coffer_To_Others, box, payee)
            Assert.Empty(dlg.Shown)
            Dim head = CLng(F.Scalar("SELECT RowID FROM TR_RecPayH WHERE GN_Person_ID_To = " & payee))
            ' Saving the header enables the panel where lines are added.
            Assert.True(frm.PanelDetail.Enabled)

            Dim cashLine = AddLine(Of TR_FrmNewCash)(frm, Enums.TR_Fix_RecPayDType.CashPay)
            ' The cash line's screen already has the header's coffer chosen; ReturnId is compared
            ' as a Double.
            Assert.Equal(CDbl(box), cashLine.ucfTR_Coffer.ReturnId)
            cashLine.ucFDate.Value = Day
            cashLine.ucTot.Value = 500000
            SaveAndClose(cashLine)
            Dim suretyLine = AddLine(Of TR_FrmNewSafteH)(frm, Enums.TR_Fix_RecPayDType.SafteRec)
            suretyLine.ucfTR_GuarantyType.ID = kind
            suretyLine.ucfTR_GuarantyTypeObverse.ID = obverse
            suretyLine.txtSerial.Text = "3001"
            suretyLine.ucFDate1.Value = Day
            suretyLine.ucPrice.Value = 200000
            ' The surety line has no person or coffer typed, only its type, serial, date and
            ' value.
            SaveAndClose(suretyLine)
            Dim depositLine = AddLine(Of TR_FrmNewBankTransaction)(frm, Enums.TR_Fix_RecPayDType.bank_dpst)
            depositLine.ucfTR_Coffer.ID = box
            depositLine.ucfTR_BankAccount.ID = acct
            depositLine.ucFDate.Value = Day
            depositLine.ucTot.Value = 100000
            SaveAndClose(depositLine)
            Dim withdrawalLine = AddLine(Of TR_FrmNewBankTransaction)(frm, Enums.TR_Fix_RecPayDType.bank_cwd)
            withdrawalLine.ucfTR_Coffer.ID = box
            withdrawalLine.ucfTR_BankAccount.ID = acct
            withdrawalLine.ucFDate.Value = Day
            withdrawalLine.ucTot.Value = 30000
            SaveAndClose(withdrawalLine)
            Dim transferLine = AddLine(Of TR_FrmNewBankToBank)(frm, Enums.TR_Fix_RecPayDType.BankToBank)
            transferLine.ucfTR_BankAccount_1.ID = acct
            transferLine.ucfTR_BankAccount_2.ID = acct2
            transferLine.ucFDate.Value = Day
            transferLine.ucTot.Value = 20000
            SaveAndClose(transferLine)
            ' The return line opens the details screen for received sureties, and the held surety
            ' is returned through it.
            Dim returnLine = AddLine(Of TR_FrmNewSafteD_2)(frm, Enums.TR_Fix_RecPayDType.SafteRev_IN)
            ReturnSurety(returnLine, heldSurety)
            returnLine.Close()
            Dim moveLine = AddLine(Of TR_FrmNewCofferToCoffer)(frm, Enums.TR_Fix_RecPayDType.CofferToCoffer)
            moveLine.ucfTR_Coffer_ID_1.ID = box
            moveLine.ucfTR_Coffer_ID_2.ID = other
            moveLine.ucFDate.Value = Day
            moveLine.ucTot.Value = 50000
            SaveAndClose(moveLine)
            ' The only message shown while lines were added is the note of the surety return.
            Assert.Equal({"توجه: تعداد 1 سفته دریافتی با موفقیت عودت داده شد "}, dlg.Shown)
            AssertNoErrors()
            ' The grid lists the seven lines in the order they were added, by their kind names.
            Assert.Equal({"پرداخت نقدی", "پرداخت سفته", "واریز به حساب بانکی", "برداشت از حساب بانکی", "انتقال وجه بین حسابهای بانکی", "عودت سفته های دریافتی", "انتقال وجه بین صندوقها"},
                         Column(frm.GridEX1, "TR_Fix_RecPayDType_ID_N"))
            ' Line amounts 500000 + 200000 + 100000 + 30000 + 20000 + 90000 + 50000 = 990000.
            Assert.Equal(990000D, CDec(frm.GridEX1.GetTotalRow().Cells("ItemTot").Value))
            ' One document for the payment, its lines grouped by account.
            Assert.Equal({atBank & ":100000/0", atBank & ":0/50000", cash & ":30000/0", cash & ":0/650000", payable & ":500000/0", cash2 & ":50000/0", given & ":0/200000",
                          party & ":200000/0", atBank2 & ":20000/0", held & ":0/90000", heldAgainst & ":90000/0"}.OrderBy(Function(l) l),
                         Posted(Enums.AC_Fix_AutoDoc.TR_RecPayH_2, head).OrderBy(Function(l) l))

            ' Deleting a line takes its record away and posts the payment again without it.
            SelectRow(frm.GridEX1, "TR_Fix_RecPayDType_ID_N", "انتقال وجه بین صندوقها")
            ' Pressing Delete removes the selected line, here the coffer transfer.
            frm.btnDelete.Press()
            Application.DoEvents()
            ' The total falls by the transfer's 50000, from 990000 to 940000.
            Assert.Equal(940000D, CDec(frm.GridEX1.GetTotalRow().Cells("ItemTot").Value))
            ' Deleting the line also deletes its coffer-to-coffer record.
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_CofferToCoffer WHERE TR_Coffer_ID_To = " & other)))
            ' The document is posted again: the cash credit drops to 650000 - 50000 = 600000 and
            ' the second coffer's debit is gone.
            Assert.Contains(cash & ":0/600000", Posted(Enums.AC_Fix_AutoDoc.TR_RecPayH_2, head))
            Assert.DoesNotContain(cash2 & ":50000/0", Posted(Enums.AC_Fix_AutoDoc.TR_RecPayH_2, head))
            frm.Close()

            ' The cash line is the payment's own: its list shows it and refuses to delete it.
            Dim cashList = OpenMenu(Of TR_FrmSelectCash)(102101104101)
            ListTheYear(cashList)
            ' The cash row is found by the payee's name, since its RowID was never read.
            SelectRow(cashList.GridEX1, "GN_Person_ID_N", "Payment payee")
            cashList.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' A cash line saved through a payment cannot be deleted from the cash list; the
            ' two-line refusal message is the last one shown.
            Assert.Equal("خطا: این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & "امکان حذف از این قسمت وجود ندارد", dlg.Shown.Last())
            cashList.Close()

            Dim list = OpenMenu(Of TR_FrmSelectRecPayH)(102101111101)
            Assert.Equal("اعلامیه های پرداخت", list.Text)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", head)
            ' Six lines remain after one of the seven was deleted.
            Assert.Equal(6L, CLng(list.GridEX1.CurrentRow.Cells("CountDetail").Value))
            Assert.Equal("پرداخت از صندوق به اشخاص", list.GridEX1.CurrentRow.Cells("TR_Fix_RecPayHType_ID_N").Value)
            list.Close()
            AssertNoErrors()
        End Using
    End Sub
    <Fact>
    Public Sub Receipt_WithoutPayerIsRefused_ItsCashSuretyChequeAndSuretyTakenBackLinesArePosted_ALineAndTheHeaderEdited()
        ' Setup for the receipt test: a coffer, a payer, and both a paid and a held pair of
        ' guaranty types.
        Dim box = Coffer("Receipt box")
        Dim payer = Person("7501", "Receipt payer")
        Dim paidKind = Guaranty(False, 2, "Receipt paid surety")
        Dim paidParty = Guaranty(True, 2, "Receipt paid party")
        Dim heldKind = Guaranty(False, 1, "Receipt held surety")
        Dim heldParty = Guaranty(True, 1, "Receipt held party")
        Dim cash = Account("118", box, Enums.AC_Fix_AccountType.TR_Coffer)
        Dim receivable = Account("214", payer, Enums.GN_Fix_AC_AccountTreeType.AccountsReceivable)
        ' The payer also has a payable account, but the receipt must credit the receivable one.
        Account("314", payer, Enums.GN_Fix_AC_AccountTreeType.AccountPayable)
        Dim given = Account("714", paidKind, Enums.GN_Fix_OtherParts.Guarantee)
        Dim givenParty = Account("814", paidParty, Enums.GN_Fix_OtherParts.SideGuar)
        Dim held = Account("715", heldKind, Enums.GN_Fix_OtherParts.Guarantee)
        Dim heldAgainst = Account("815", heldParty, Enums.GN_Fix_OtherParts.SideGuar)
        ' The coffer's account for the cheque line; the cheque's amount is debited to it.
        Dim cheques = Account("119", box, Enums.AC_Fix_AccountTree.اسناد_دریافتنی_نزد_صندوق)
        Using dlg As New Dialogs(Main)
            ' A surety paid to the payer earlier, which this receipt takes back.
            Dim paid = OpenMenu(Of TR_FrmNewSafteH)(102101102100)
            ' A paid surety given to the payer earlier, so the receipt can take it back.
            TypeSurety(paid, paidKind, paidParty, box, payer, "4001", 300000, 300000)
            paid.Close()
            Dim paidSurety = CLng(F.Scalar("SELECT RowID FROM TR_SafteH WHERE Serial = '4001'"))

            Dim frm = OpenMenu(Of TR_FrmNewRecPayH)(102101112100)
            Assert.Equal("افزودن رسید دریافت", frm.Text)
            ' Who -1 leaves the payer out, so saving the header is refused.
            NewHeader(frm, Enums.TR_Fix_RecPayHType.Others_To_Coffer, box, -1)
            Assert.Equal({"خطا: پرداخت کننده را انتخاب کنید"}, dlg.Shown)
            ' After the refused header, lines still cannot be added.
            Assert.False(frm.PanelDetail.Enabled)
            ' The payer is set and the header saved again on the same screen.
            frm.ucfGN_Person_ID_To.ID = payer
            frm.btnSaveHeader.Press()
            Application.DoEvents()
            ' The header is found by its person column, filled here with the payer.
            Dim head = CLng(F.Scalar("SELECT RowID FROM TR_RecPayH WHERE GN_Person_ID_To = " & payer))

            Dim cashLine = AddLine(Of TR_FrmNewCash)(frm, Enums.TR_Fix_RecPayDType.CashRec)
            cashLine.ucFDate.Value = Day
            cashLine.ucTot.Value = 400000
            SaveAndClose(cashLine)
            Dim suretyLine = AddLine(Of TR_FrmNewSafteH)(frm, Enums.TR_Fix_RecPayDType.SafteRev)
            Assert.Equal("افزودن سفته دریافتی", suretyLine.Text)
            suretyLine.ucfTR_GuarantyType.ID = heldKind
            suretyLine.ucfTR_GuarantyTypeObverse.ID = heldParty
            suretyLine.txtSerial.Text = "4002"
            suretyLine.ucFDate1.Value = Day
            suretyLine.ucPrice.Value = 700000
            SaveAndClose(suretyLine)
            Dim chequeLine = AddLine(Of TR_FrmNewChequeRecH)(frm, Enums.TR_Fix_RecPayDType.ChequeRec)
            chequeLine.ucfTR_GuarantyType.ID = heldKind
            chequeLine.ucfTR_GuarantyTypeObverse.ID = heldParty
            ' The first cheque type in the combo is taken.
            chequeLine.cboTR_Fix_ChequeType.SelectedIndex = 0
            chequeLine.txtBankName.Text = "Melli"
            chequeLine.txtShobeName.Text = "Central"
            chequeLine.txtBankAccountNo.Text = "1020"
            chequeLine.txtSerial.Text = "778899"
            chequeLine.ucFDate1.Value = Day
            chequeLine.ucFDate2.Value = "1404/08/01"
            chequeLine.ucTot.Value = 600000
            SaveAndClose(chequeLine)
            Dim backLine = AddLine(Of TR_FrmNewSafteD_1)(frm, Enums.TR_Fix_RecPayDType.SafteFromPerson)
            ' Taking back the paid surety goes through the details screen opened by this line
            ' kind.
            ReturnSurety(backLine, paidSurety)
            backLine.Close()
            Assert.Equal("توجه: تعداد 1 سفته پرداختی با موفقیت مسترد شد ", dlg.Shown.Last())
            Assert.Equal({"دریافت نقدی", "دریافت سفته", "دریافت چک", "استرداد سفته های پرداختی"}, Column(frm.GridEX1, "TR_Fix_RecPayDType_ID_N"))
            ' Line amounts 400000 + 700000 + 600000 + 300000 = 2000000.
            Assert.Equal(2000000D, CDec(frm.GridEX1.GetTotalRow().Cells("ItemTot").Value))
            ' Cash and cheque together credit the receivable by 400000 + 600000 = 1000000. The
            ' received surety posts held against its counterpart, and the take-back reverses the
            ' paid surety's pair. Both sides are sorted.
            Assert.Equal({cash & ":400000/0", cheques & ":600000/0", receivable & ":0/1000000", held & ":700000/0", heldAgainst & ":0/700000", givenParty & ":0/300000", given & ":300000/0"}.OrderBy(Function(l) l),
                         Posted(Enums.AC_Fix_AutoDoc.TR_RecPayH_1, head).OrderBy(Function(l) l))

            ' The cash line's edit screen changes the amount; the receipt is posted again.
            SelectRow(frm.GridEX1, "TR_Fix_RecPayDType_ID_N", "دریافت نقدی")
            ' Opened, not OpenedBy, because the line's Edit button belongs to the receipt screen
            ' itself.
            Dim edit = Opened(Of TR_FrmNewCash)(frm.btnEdit)
            edit.ucTot.Value = 450000
            SaveAndClose(edit)
            ' After the line edit the receipt is posted again, with the cash debit at 450000.
            Assert.Contains(cash & ":450000/0", Posted(Enums.AC_Fix_AutoDoc.TR_RecPayH_1, head))
            frm.Close()

            ' The list opens the receipt for edit; its header is edited and saved.
            Dim list = OpenMenu(Of TR_FrmSelectRecPayH)(102101112101)
            Assert.Equal("رسیدهای دریافت", list.Text)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", head)
            ' The list counts all four lines of the receipt.
            Assert.Equal(4L, CLng(list.GridEX1.CurrentRow.Cells("CountDetail").Value))
            ' Editing from the list opens the receipt with all of its lines loaded.
            Dim again = OpenedBy(Of TR_FrmNewRecPayH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(4, again.GridEX1.RowCount)
            ' The header must be put into edit mode before its text can be changed and saved.
            again.btnEditHeader.Press()
            again.txtBabat.Text = "Settled in full"
            again.btnSaveHeader.Press()
            Application.DoEvents()
            ' The new description is stored on the header row.
            Assert.Equal("Settled in full", F.Scalar("SELECT Babat FROM TR_RecPayH WHERE RowID = " & head))
            again.Close()
            list.Close()
            ' Two messages over the whole test: the missing-payer refusal and the take-back note.
            Assert.Equal(2, dlg.Shown.Count)
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub Payment_ItsPaidChequeAndBankLineScreens_SayWhichPaymentTheyBelongTo()
        ' No accounts are set up; nothing here is saved except the header.
        Dim box = Coffer("Label box")
        Dim payee = Person("7502", "Label payee")
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of TR_FrmNewRecPayH)(102101111100)
            NewHeader(frm, Enums.TR_Fix_RecPayHType.Coffer_To_Others, box, payee)
            ' The expected caption is built from the number the saved header shows.
            Dim label = "مربوط به اعلامیه پرداخت شماره " & frm.txtDocNo.Text
            Dim cheque = AddLine(Of TR_FrmNewChequePayH)(frm, Enums.TR_Fix_RecPayDType.ChequePay)
            ' The paid-cheque line screen names the payment it belongs to.
            Assert.Equal(label, cheque.lblTR_RecPayH_Desc.Text)
            cheque.Close()
            Dim deposit = AddLine(Of TR_FrmNewBankTransaction)(frm, Enums.TR_Fix_RecPayDType.bank_dpst)
            ' The bank deposit line screen carries the same caption.
            Assert.Equal(label, deposit.lblTR_RecPayH_Desc.Text)
            deposit.Close()
            frm.Close()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
        End Using
    End Sub
#End Region

#Region "Refunds of returns"
    ''' <summary>A person of a type (vendor, supplier, customer) with its code, as the type's list adds it.</summary>
    Private Shared Function OfType(ByVal Who As Long, ByVal Type As Enums.GN_Fix_PersonType, ByVal Code As String) As Long
        ' Links a person to a person type under a code and returns the link's row id, which the
        ' return headers take.
        Return Inserted("GN_Person_GN_Fix_PersonType", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType(tr, cn).Insert_(Who, Type, Code, "", uid))
    End Function

    <Fact>
    Public Sub PurchaseReturn_ItsRefundIsAReceipt_WithACashLine_ListedAmongReceiptsAndPosted()
        ' Setup for the purchase return: a coffer, a vendor, their accounts and a return pattern.
        Dim box = Coffer("Refund box")
        Dim vendor = Person("7601", "Refunding vendor")
        Dim cash = Account("131", box, Enums.AC_Fix_AccountType.TR_Coffer)
        Dim receivable = Account("231", vendor, Enums.GN_Fix_AC_AccountTreeType.AccountsReceivable)
        Dim pattern = Inserted("PR_AccDocPatternType_InvoiceReturnH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH(tr, cn).Insert_("Refund returns", "", uid))
        ' The vendor is linked twice, as vendor and as supplier, and both link ids are stored on
        ' the return.
        Dim ret = Inserted("PR_InvoiceReturnH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(tr, cn).Insert_(pattern, OfType(vendor, Enums.GN_Fix_PersonType.Vendor, "7601"), OfType(vendor, Enums.GN_Fix_PersonType.Supplier, "7601"), 9601, Day, "", "", uid))
        Using dlg As New Dialogs(Main)
            Dim returns = OpenMenu(Of PR_FrmSelectInvoiceReturnH)(203101112)
            SelectRow(returns.GridEX1, "RowID", ret)
            Dim back = OpenedBy(Of PR_FrmNewInvoiceReturnH)(returns.UcGridToolBar1.btnEdit)
            ' The return's edit screen has a button that opens a receipt screen.
            Dim frm = Opened(Of TR_FrmNewRecPayH)(back.btnTR_RecPayH)
            Assert.Equal("افزودن رسید دریافت", frm.Text)
            NewHeader(frm, Enums.TR_Fix_RecPayHType.Others_To_Coffer, box, vendor)
            ' Saving the header writes the receipt's id onto the return row, which is how the test
            ' finds it.
            Dim head = CLng(F.Scalar("SELECT TR_RecPayH_ID FROM PR_InvoiceReturnH WHERE RowID = " & ret))
            Dim line = AddLine(Of TR_FrmNewCash)(frm, Enums.TR_Fix_RecPayDType.CashRec)
            line.ucFDate.Value = Day
            line.ucTot.Value = 250000
            SaveAndClose(line)
            frm.Close()
            ' Once the receipt is saved and closed, the return screen shows its number and date.
            Assert.Equal("رسید دریافت شماره " & CStr(F.Scalar("SELECT DocNo FROM TR_RecPayH WHERE RowID = " & head)) & " بتاریخ " & Day, back.lblTR_RecPayH_Info.Text)
            ' The refund posts like any receipt: coffer debited, vendor's receivable credited.
            Assert.Equal({cash & ":250000/0", receivable & ":0/250000"}, Posted(Enums.AC_Fix_AutoDoc.TR_RecPayH_1, head))
            back.Close()
            returns.Close()

            Dim list = OpenMenu(Of TR_FrmSelectRecPayH)(102101112101)
            ListTheYear(list)
            SelectRow(list.GridEX1, "RowID", head)
            ' The refund is listed among ordinary receipts, under the others-to-coffer type.
            Assert.Equal("دریافت از اشخاص به صندوق", list.GridEX1.CurrentRow.Cells("TR_Fix_RecPayHType_ID_N").Value)
            ' The list counts the one cash line.
            Assert.Equal(1L, CLng(list.GridEX1.CurrentRow.Cells("CountDetail").Value))
            list.Close()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub SaleReturn_ItsRefundIsAPayment_ItsCashLinePostedToTheCustomerFromTheCoffer()
        ' Setup for the sale return: a coffer, a customer, their accounts and a return pattern.
        Dim box = Coffer("Sale refund box")
        Dim customer = Person("7602", "Refunded customer")
        Dim cash = Account("132", box, Enums.AC_Fix_AccountType.TR_Coffer)
        ' The customer's account is linked as a payable, and the refund debits it.
        Dim debtors = Account("232", customer, Enums.GN_Fix_AC_AccountTreeType.AccountPayable)
        Dim pattern = Inserted("SL_AccDocPatternType_InvoiceReturnH", Function(tr, cn, uid) New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH(tr, cn).Insert_("Refund returns", "", uid))
        ' Only the customer link is given; the other references are -1.
        Dim ret = Inserted("SL_InvoiceReturnH", Function(tr, cn, uid) New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(tr, cn).Insert_(pattern, OfType(customer, Enums.GN_Fix_PersonType.Customer, "7602"), -1, -1, -1, 9602, Day, "", "", uid))
        Using dlg As New Dialogs(Main)
            Dim returns = OpenMenu(Of SL_FrmSelectInvoiceReturnH)(204101107)
            SelectRow(returns.GridEX1, "RowID", ret)
            Dim back = OpenedBy(Of SL_FrmNewInvoiceReturnH)(returns.UcGridToolBar1.btnEdit)
            Dim frm = Opened(Of TR_FrmNewRecPayH)(back.btnTR_RecPayH)
            ' The return's button opens the payment screen here, where the purchase return opened
            ' a receipt.
            Assert.Equal("افزودن اعلامیه پرداخت", frm.Text)
            NewHeader(frm, Enums.TR_Fix_RecPayHType.Coffer_To_Others, box, customer)
            Dim head = CLng(F.Scalar("SELECT TR_RecPayH_ID FROM SL_InvoiceReturnH WHERE RowID = " & ret))
            Dim line = AddLine(Of TR_FrmNewCash)(frm, Enums.TR_Fix_RecPayDType.CashPay)
            line.ucFDate.Value = Day
            line.ucTot.Value = 18000
            SaveAndClose(line)
            frm.Close()
            ' The refund header is stored with recpay type 2.
            Assert.Equal(2L, CLng(F.Scalar("SELECT TR_Fix_RecPayType_ID FROM TR_RecPayH WHERE RowID = " & head)))
            ' The refund debits the customer's account and credits the coffer.
            Assert.Equal({debtors & ":18000/0", cash & ":0/18000"}, Posted(Enums.AC_Fix_AutoDoc.TR_RecPayH_2, head))
            back.Close()
            returns.Close()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
        End Using
    End Sub
#End Region

#Region "Bank bills"
    ''' <summary>Types a line of the bank's bill into its entry screen and saves it with Save and new.</summary>
    Private Shared Sub TypeBill(ByVal Frm As TR_FrmNewBankBill, ByVal BankAccount As Long, ByVal DocNumber As String, ByVal Debit As Decimal, ByVal Credit As Decimal)
        ' The bill date and document date are fixed at 1404/05/11; exactly one of Debit and Credit
        ' is non-zero in the callers.
        Frm.ucfTR_BankAccount.ID = BankAccount
        Frm.txtBillDate.Text = "1404/05/11"
        Frm.txtDocNumber.Text = DocNumber
        Frm.ucFDate.Value = "1404/05/11"
        ' Debit and Credit are typed into their own boxes.
        Frm.ucBedTot.Value = Debit
        Frm.ucBesTot.Value = Credit
        Frm.btnSaveAndNew.Press()
        Application.DoEvents()
    End Sub

    ''' <summary>A bank account with a deposit from a coffer (a treasury item that raises its balance) and the bank's bill line for it.</summary>
    Private Function DepositAndItsBill(ByVal Code As String, ByVal Tot As Decimal) As Long
        ' The posting account codes are "1" or "2" plus the bank code, so "3601" gives 13601 and
        ' 23601.
        Dim acct = Bank(Code)
        Dim box = Coffer("Bill box " & Code)
        Account("1" & Code, acct, Enums.AC_Fix_AccountType.TR_Bank)
        Account("2" & Code, box, Enums.AC_Fix_AccountType.TR_Coffer)
        ' Saves a deposit of Tot from a new coffer into a new bank account through the deposit
        ' screen; the bank account id is returned.
        Dim frm = OpenMenu(Of TR_FrmNewBankTransaction)(102101106100)
        TypeBankTransaction(frm, box, acct, Tot)
        frm.Close()
        Return acct
    End Function

    <Fact>
    Public Sub BankBill_WithoutAccountIsRefused_ItsLinesAreListedEditedAndDeleted()
        ' The bank account needs no posting account, because bill lines are not posted.
        Dim acct = Bank("3501")
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TR_FrmSelectBankBill)(102101113100)
            ' The bill entry screen is opened from the list's New button.
            Dim frm = OpenedBy(Of TR_FrmNewBankBill)(list.UcGridToolBar1.btnNew)
            ' With -1 as the bank account, the save is refused.
            TypeBill(frm, -1, "901", 250000, 0)
            Assert.Equal({"خطا: حساب بانکی را انتخاب کنید"}, dlg.Shown)
            TypeBill(frm, acct, "901", 250000, 0)
            TypeBill(frm, acct, "902", 0, 12000)
            frm.Close()
            list.ucfTR_BankAccount.ID = acct
            ' Searching by bank account alone brings up this account's two lines.
            list.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            Assert.Equal({"901", "902"}, Column(list.GridEX1, "DocNumber").Select(Function(v) CStr(v)).OrderBy(Function(v) v))

            SelectRow(list.GridEX1, "DocNumber", "902")
            Dim edit = OpenedBy(Of TR_FrmNewBankBill)(list.UcGridToolBar1.btnEdit)
            edit.ucBesTot.Value = 15000
            SaveAndClose(edit)
            ' The edited credit is stored on the bill row with document number 902.
            Assert.Equal(15000D, CDec(F.Scalar("SELECT BesTot FROM TR_BankBill WHERE DocNumber = '902'")))
            SelectRow(list.GridEX1, "DocNumber", "902")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"901"}, Column(list.GridEX1, "DocNumber").Select(Function(v) CStr(v)))
            list.Close()
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub BankBillContrast_MatchesADepositWithItsBillLine_RefusesAnotherAmount_AndTheMatchIsUndoneFromEitherSide()
        ' The deposit of 400000 is the treasury item to be matched.
        Dim acct = DepositAndItsBill("3601", 400000)
        Dim deposit = CLng(F.Scalar("SELECT RowID FROM TR_BankTransaction WHERE TR_BankAccount_ID = " & acct))
        Using dlg As New Dialogs(Main)
            Dim bills = OpenMenu(Of TR_FrmSelectBankBill)(102101113100)
            Dim frm = OpenedBy(Of TR_FrmNewBankBill)(bills.UcGridToolBar1.btnNew)
            TypeBill(frm, acct, "911", 400000, 0)
            TypeBill(frm, acct, "912", 390000, 0)
            frm.Close()
            bills.Close()
            Dim bill = CLng(F.Scalar("SELECT RowID FROM TR_BankBill WHERE DocNumber = '911'"))
            Dim other = CLng(F.Scalar("SELECT RowID FROM TR_BankBill WHERE DocNumber = '912'"))

            Dim match = OpenMenu(Of TR_FrmSelectBankBillContrast)(102101113101)
            match.ucfTR_BankAccount.ID = acct
            match.UcFarsiDate1.Value = "1404/01/01"
            match.UcFarsiDate2.Value = "1404/12/29"
            ' Side A lists treasury items and side B lists bank lines; both are searched.
            match.ucWhere1_A.btnSearch.Press()
            match.ucWhere1_B.btnSearch.Press()
            Application.DoEvents()
            ' Only this account's deposit is listed on the treasury side.
            Assert.Equal({deposit}, Column(match.GridEX1, "RowID").Select(Function(v) CLng(v)))
            Assert.Equal(2, match.GridEX2.RowCount)
            ' Picking the deposit leaves the bank lines of its amount; a line of another amount is refused.
            SelectRow(match.GridEX1, "RowID", deposit)
            match.btnSelectForInsert_A.Press()
            Application.DoEvents()
            ' Picking the deposit narrows the bank side to lines of the same amount, so only 911
            ' remains.
            Assert.Equal({bill}, Column(match.GridEX2, "RowID").Select(Function(v) CLng(v)))
            ' A fresh search brings 912 back onto the bank side, so it can be tried against the
            ' deposit.
            match.ucWhere1_B.btnSearch.Press()
            SelectRow(match.GridEX2, "RowID", other)
            match.btnSave_B.Press()
            Application.DoEvents()
            ' Saving 390000 against 400000 is refused, because the sums differ.
            Assert.Equal("خطا: جمع مبالغ رکوردهای انتخاب شده در سمت بانک با رکورد انتخاب شده در خزانه برابر نمی باشد", dlg.Shown.Last())
            SelectRow(match.GridEX2, "RowID", bill)
            match.btnSave_B.Press()
            Application.DoEvents()
            Assert.Equal("توجه: تعداد 1 رکورد با موفقیت افزوده شد ", dlg.Shown.Last())
            Assert.Equal(bill, CLng(F.Scalar("SELECT TR_BankBill_ID FROM TR_BankBillContrast WHERE TR_BankTransaction_ID = " & deposit)))
            ' Once matched, the deposit leaves the treasury side and only 912 stays on the bank
            ' side.
            Assert.Equal(0, match.GridEX1.RowCount)
            Assert.Equal({other}, Column(match.GridEX2, "RowID").Select(Function(v) CLng(v)))
            match.Close()

            ' The bank side lists the matched line with its treasury item; undoing it there frees both.
            Dim bankSide = OpenMenu(Of TR_FrmSelectBankBillContrast_3)(102101113103)
            bankSide.ucfTR_BankAccount.ID = acct
            bankSide.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            SelectRow(bankSide.GridEX1, "RowID", bill)
            ' Filling the second grid shows the one treasury item matched to this line.
            bankSide.Fill_Grid_2()
            Assert.Equal(1, bankSide.GridEX2.RowCount)
            bankSide.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Deleting from the bank side removes the match row.
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_BankBillContrast WHERE TR_BankBill_ID = " & bill)))
            bankSide.Close()

            ' Matched again, and undone from the treasury side.
            match = OpenMenu(Of TR_FrmSelectBankBillContrast)(102101113101)
            match.ucfTR_BankAccount.ID = acct
            match.UcFarsiDate1.Value = "1404/01/01"
            match.UcFarsiDate2.Value = "1404/12/29"
            match.ucWhere1_A.btnSearch.Press()
            ' Without the B search, selecting the deposit and pressing select is what fills the
            ' bank side.
            SelectRow(match.GridEX1, "RowID", deposit)
            match.btnSelectForInsert_A.Press()
            SelectRow(match.GridEX2, "RowID", bill)
            match.btnSave_B.Press()
            Application.DoEvents()
            match.Close()
            Dim treasurySide = OpenMenu(Of TR_FrmSelectBankBillContrast_2)(102101113102)
            treasurySide.ucfTR_BankAccount.ID = acct
            treasurySide.UcFarsiDate1.Value = "1404/01/01"
            treasurySide.UcFarsiDate2.Value = "1404/12/29"
            treasurySide.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            SelectRow(treasurySide.GridEX1, "RowID", deposit)
            treasurySide.Fill_Grid_2()
            ' The treasury side shows the deposit's matched bill line by its id.
            Assert.Equal({bill}, Column(treasurySide.GridEX2, "TR_BankBill_ID").Select(Function(v) CLng(v)))
            treasurySide.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Undoing the match leaves no match rows at all.
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_BankBillContrast")))
            treasurySide.Close()
            AssertNoErrors()
        End Using
    End Sub
#End Region
End Class
